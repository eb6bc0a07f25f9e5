''' <summary>
''' Holds the tokens on the left of an assignment and prepares them for output. MidArguments handles
''' a left side starting with Mid or Mid$: it returns the target as a single token, the start
''' expression found by scanning to the first comma outside nested parentheses, and, unless an
''' unmatched closing parenthesis ends the start first, the length expression up to the final
''' closing parenthesis. For Mid(s, 2, 3) that gives s, 2 and 3; any other left side gives an empty
''' list. ToTargetLanguage drops a trailing () so Foo() becomes Foo, and swaps a leading MyBase. for
''' the target base keyword.
''' </summary>
Public NotInheritable Class AssignmentLeftSideTokenCollection
    Inherits StatementTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Function MidArguments() As ArrayList
        'returns a array of actual parameters in the 
        'correct order for the built-in alternative
        'METHOD If there is such method
        'Note: the parameters need to be already resolved.
        Dim arguments As New ArrayList
        If FirstLogicalToken.Value.ToUpper() = "MID" OrElse _
            FirstLogicalToken.Value.ToUpper() = "MID$" Then
            arguments.Add(New TokenCollection(Me, 2, 2))
            Dim leftSideParamsCount As Integer = 0
            Dim currentToken As Token = FifthLogicalToken
            Dim parenCount As Integer = If(currentToken.IsLeftParenToken(), 1, 0)
            Dim isReferenceAssignment As Boolean = False
            Do While parenCount <> 0 OrElse Not currentToken.IsCommaToken()
                leftSideParamsCount = leftSideParamsCount + 1
                currentToken = currentToken.NextLogicalToken
                If currentToken Is Nothing Then Exit Do
                If currentToken.IsLeftParenToken() Then parenCount += 1
                If currentToken.IsRightParenToken() Then
                    parenCount -= 1
                    If parenCount = -1 Then
                        isReferenceAssignment = True
                        Exit Do
                    End If
                End If
            Loop
            arguments.Add(New TokenCollection(Me, 4, 3 + leftSideParamsCount))
            If isReferenceAssignment Then Return arguments


            Dim startPos As Integer = leftSideParamsCount + 5
            'now find the end
            leftSideParamsCount = startPos
            currentToken = Me.Contents(startPos)
            parenCount = If(currentToken.IsLeftParenToken(), 1, 0)
            Do While parenCount <> -1 OrElse Not currentToken.IsRightParenToken
                leftSideParamsCount += 1
                currentToken = currentToken.NextLogicalToken
                If currentToken Is Nothing Then Exit Do
                If currentToken.IsLeftParenToken() Then parenCount += 1
                If currentToken.IsRightParenToken() Then parenCount -= 1
            Loop
            arguments.Add(New TokenCollection(Me, startPos, leftSideParamsCount - 1))
        End If
        Return arguments
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim str As String = MyBase.ToTargetLanguage()
        If Trim(str).Length > 2 AndAlso Right(str, 2) = "()" Then str = Left(str, str.Length - 2)
        If str Like "MyBase.*" Then
            str = TargetMyBaseKeyword & "." & Mid(str, 8)
        End If
        Return str
    End Function

End Class
