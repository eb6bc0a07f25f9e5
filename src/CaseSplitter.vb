' Splits a line such as "Case 1 : x = 2" into the Case part and the statement after the colon.
Public NotInheritable Class CaseSplitter : Inherits LineSplitter

    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub

    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean
        ' Leading whitespace is ignored, and the first four letters must spell "case" in any
        ' letter case.
        Dim trimmed As String = LTrim(s)
        If trimmed.Length < 4 Then
            Return False
        ElseIf Left(trimmed, 4).ToUpper() <> "CASE" Then
            Return False
        Else
            Return True
        End If
    End Function

    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList
        Dim secondPart, firstPart As String
        Dim chars() As Char = s.ToCharArray()
        Dim inString As Boolean = False
        ' Used unchanged when no separating colon is found.
        firstPart = Trim(s)
        secondPart = ""

        Dim i As Integer
        For i = 0 To UBound(chars)
            Dim c As Char = chars(i)
            If c = ":"c Then
                If Not inString Then
                    ' A colon right after a word (such as in "name:=") does not separate statements.
                    If i > 0 AndAlso chars(i - 1) <> " "c AndAlso chars(i - 1) <> vbTab.Chars(0) Then
                        Continue For
                    End If
                    ' The first part keeps the colon: for "Case 1 : x = 2" the colon is at index
                    ' 7, giving "Case 1 :" and "x = 2".
                    firstPart = Trim(Left(s, i + 1))
                    secondPart = Trim(Right(s, s.Length - i - 1))
                    Exit For
                End If
            ElseIf c = """"c Then
                If inString Then
                    ' A doubled quote inside a string is an escaped quote, so both are skipped and
                    ' the string stays open.
                    If i < UBound(chars) AndAlso chars(i + 1) = """" Then
                        i = i + 1
                    Else
                        inString = False
                    End If
                Else
                    inString = True
                End If
            End If
        Next

        Dim result As New ArrayList
        ' The line stays whole when nothing follows the colon or only a comment follows it.
        If secondPart = "" OrElse Me.IsCommentLine(secondPart) Then
            result.Add(s)
        Else
            result.Add(firstPart)
            result.Add(secondPart)
        End If
        Return result
    End Function

    Private Function IsCommentLine(ByVal s As String) As Boolean
        Dim trimmed As String = Trim(s)
        If Left(trimmed, 1) = "'" Then
            ' REM counts only when whitespace or the end of the text follows it, so a word such as
            ' "Remove" is not taken as a comment.
            Return True
        ElseIf trimmed.Length > 2 AndAlso Left(trimmed, 3).ToUpper() = "REM" AndAlso (trimmed.Length = 3 OrElse Char.IsWhiteSpace(trimmed.Chars(3))) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
