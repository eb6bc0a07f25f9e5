''' <summary>
''' A sealed LineCollection subtype that adds no members; all its behavior comes from the base.
''' </summary>
Public NotInheritable Class PhysicalLineCollection
    Inherits LineCollection
End Class
