''' <summary>
''' Assignment token for "=" that decides at conversion time whether it assigns or compares, writing
''' "=" or "==".
''' </summary>
Public NotInheritable Class EqualsToken
    Inherits AssignmentToken
    Public Overrides Function IsEqualsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "="
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A comparison is chosen inside a boolean line, an argument or an operator line, or after
        ' an earlier assignment token on the same line, since that token already does the
        ' assigning.
        If Me.IsInBooleanLine OrElse HasPreviousAssignmentToken() OrElse Me.IsInArgument OrElse Me.LogicalLine.IsOperatorLine Then
            Return "=="
        End If
        Return "="
    End Function
    ''' <summary>
    ''' Scans from the first logical token up to the one before this token; when this is the first
    ''' token, nothing is scanned. Errors go to HandleException and count as no assignment.
    ''' </summary>
    Private Function HasPreviousAssignmentToken() As Boolean
        Try
            Dim LL As LogicalLine = Me.LogicalLine
            Dim i As Integer
            For i = Me.LogicalLine.FirstLogicalToken.LogicalLineIndex To Me.LogicalLineIndex - 1
                If Me.LogicalLine.Tokens.Token(i).IsAssignmentToken Then Return True
            Next
            Return False
        Catch ex As System.Exception
            HandleException(Me.Project, ex)
            Return False
        End Try

    End Function

End Class
