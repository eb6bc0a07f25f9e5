' Indexes each identifier token under its upper-cased fully qualified name and, when that differs,
' also under the name without its module part.
Option Strict On

Public NotInheritable Class FullyQualifiedIdentifierIndexedCollection
    Inherits IdentifierIndexedCollection

    Sub New()
    End Sub

    Public Overrides Overloads Sub Add(ByVal t As IdentifierToken)
        Dim key As String
        key = t.FullyQualifiedName.ToUpper
        Add(key, t)
        If t.FullyQualifiedNameWithoutModule.ToUpper <> key Then
            Add(t.FullyQualifiedNameWithoutModule.ToUpper, t)
        End If
    End Sub


End Class
