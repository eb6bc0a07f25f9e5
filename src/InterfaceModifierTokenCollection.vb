Option Strict On
''' <summary>
''' Modifier collection for Interface statements, created by InterfaceLine.CreateModifierCollection.
''' All of its behaviour comes from ModifierTokenCollection.
''' </summary>
Public NotInheritable Class InterfaceModifierTokenCollection
    Inherits ModifierTokenCollection

#Region " Construction "

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

#End Region

End Class
