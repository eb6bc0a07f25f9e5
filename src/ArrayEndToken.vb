' Closing-brace token of an array initializer; because IsArrayEndToken returns True, an opening
' brace's MatchingEndArrayToken counts it when balancing nested braces.
Option Strict On
Option Explicit On 

Public NotInheritable Class ArrayEndToken
    Inherits ArrayToken

    Public Sub New()
    End Sub

    Public Overrides Function IsArrayEndToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "}"
        End Get
    End Property

End Class
