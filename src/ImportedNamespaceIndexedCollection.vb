' Indexed set of namespace names keyed by the name itself; Add skips a name already present, so
' each name is stored once.
Option Strict On
Option Explicit On

Public NotInheritable Class ImportedNamespaceIndexedCollection
    Inherits VBConverterIndexedObjectCollection

    Public Overloads Sub Add(ByVal nameSpaceName As String)
        If Me.Contains(nameSpaceName) Then Return
        Me.Add(nameSpaceName, nameSpaceName)
    End Sub
End Class
