' Opening-brace token of an array initializer that can find the closing brace balancing it by
' walking forward through the chain of logical tokens.
Option Strict On
Option Explicit On 

Public NotInheritable Class ArrayStartToken
    Inherits ArrayToken

    Public Sub New()
    End Sub


    Public Overrides Function IsArrayStartToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "{"
        End Get
    End Property


    Public Function MatchingEndArrayToken() As ArrayEndToken
        ' Depth starts at 1 for this brace; each nested opening brace raises it, each closing
        ' brace lowers it, and the closing brace that brings it to 0 is the match. For { {a} }
        ' from the outer brace: the inner { makes 2, the first } makes 1, the last } makes 0 and
        ' is returned.
        Dim tokenCount As Integer = 1
        Dim currentToken As Token = NextLogicalToken
        Do While Not currentToken Is Nothing
            If currentToken.IsArrayStartToken() Then tokenCount += 1
            If currentToken.IsArrayEndToken() Then
                tokenCount -= 1
                If tokenCount = 0 Then
                    Return CType(currentToken, ArrayEndToken)
                End If
            End If
            currentToken = currentToken.NextLogicalToken
        Loop
        ' The end of the chain was reached with depth still above 0, so no balanced closing brace
        ' exists.
        Return Nothing
    End Function

End Class
