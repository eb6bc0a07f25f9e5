''' <summary>
''' Holds the bound list of a VB array declaration and writes it as target-language brackets. Bounds
''' are dropped and only the rank is kept, so "(3, 4)" becomes "[,]".
''' </summary>
Public NotInheritable Class ArrayDefinitionTokenCollection
    Inherits TokenCollection

    Public Sub New()
    End Sub
    Public Sub New(ByVal tokenCollection As tokenCollection, ByVal startIndex As Int32, ByVal endIndex As Int32)
        MyBase.New(tokenCollection, startIndex, endIndex) ' we could put initval here
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim Result As String
        Dim sb As New System.Text.StringBuilder
        Dim i As Int32
        Dim s, s1 As Token
        Dim accum As String
        Dim depth As Integer = 0
        For i = 0 To ContentsCount - 1
            ' check for a _ to_ _ patern
            s = Me.Token(i)
            s1 = s.NextLogicalToken
            ' VB allows an explicit "0 To" lower bound. The "0" is skipped here and i is bumped
            ' past the To token, which leaves only the upper bound. This relies on To being the
            ' very next item in Contents.
            If s1 IsNot Nothing AndAlso s1.IsToToken() AndAlso s.Value.Trim = "0" Then
                i += 1
            Else
                accum = s.ToTargetLanguage()

                ' Only punctuation is copied. Names and numbers fall through with no case, so the
                ' bounds themselves never appear in this output.
                ' Only the outer parentheses and their commas give the rank. Those of a call or
                ' index inside a bound are left out.
                Select Case accum
                    Case ", "
                        If depth = 1 Then sb.Append(accum)
                    Case "(", "["
                        depth += 1
                        If depth = 1 Then sb.Append("[")
                    Case ")", "]"
                        depth -= 1
                        If depth = 0 Then sb.Append("]")
                    Case " "
                        sb.Append(" ")
                End Select
            End If

        Next i

        ' This must run before the "[ " and " ]" replacements. Otherwise "[ ]" would be turned
        ' into "[]" piecemeal and the order of edits would matter.
        sb.Replace("[ ]", "[]") ' should occur if a ++ appears at the end
        sb.Replace("[ ", "[")
        sb.Replace(" ]", "]")
        sb.Replace(", ", ",")
        sb.Replace("[[]", "[")
        sb.Replace("[[]", "[")

        Result = sb.ToString.TrimEnd("")
        Return Result
    End Function

    ''' <summary>
    ''' Returns True as soon as any token other than ", ", "(" or ")" appears, meaning some bound
    ''' was given. An empty list or bare parentheses gives False.
    ''' </summary>
    Public Function ShouldGenerateInitialValue() As Boolean
        Dim vToken As Token
        Dim accum As String
        For Each vToken In Me.Contents
            accum = vToken.ToTargetLanguage
            Select Case accum
                Case ", "
                    ' OK find another
                Case "("   ' continue only if we have something following
                    ' continue
                Case ")"
                    'continue may not occur
                Case Else
                    'must be a variable
                    Return True ' it returns the dimensions
            End Select

        Next
        Return False
    End Function
    ''' <summary>
    ''' Builds the sizes for the initial value. VB gives upper bounds and the target gives lengths,
    ''' so "(3, n)" becomes "[4, n + 1]".
    ''' </summary>
    Public Function InitialValueArrayDefinition() As String
        Dim Result As String
        Dim parenCount As Integer
        Dim vToken As Token
        Dim i As Integer
        Dim aToken As Token
        Dim tokenValue As String
        Dim accum As String
        Result = "["
        '  Initial value
        accum = ""
        parenCount = 0
        ' Starts at 1 and stops at Count - 2 to leave out the enclosing parentheses.
        For i = 1 To Me.Contents.Count - 2
            vToken = CType(Me.Contents(i), Token)
            aToken = vToken.NextLogicalToken
            If aToken IsNot Nothing AndAlso aToken.IsToToken AndAlso vToken.Value.Trim = "0" Then
                i += 1
            Else
                tokenValue = vToken.ToTargetLanguage
                Select Case tokenValue
                    Case ", "
                        ' Brackets and parentheses change parenCount. A comma inside them stays
                        ' part of the current dimension instead of ending it.
                        If parenCount = 0 Then
                            Result += AddOneToDef(accum)
                            ' in this case we are done with a dimension
                            Result += tokenValue
                            accum = ""
                        Else
                            accum += tokenValue
                        End If
                    Case "("   ' a call's parenthesis; an array index already comes as "["
                        parenCount += 1
                        accum += tokenValue
                    Case ")"
                        parenCount -= 1
                        accum += tokenValue
                    Case "["
                        parenCount += 1
                        accum += tokenValue
                    Case "]"
                        parenCount -= 1
                        accum += tokenValue
                    Case Else
                        accum += tokenValue
                End Select
            End If

        Next i

        Result += AddOneToDef(accum)

        Result += "]"

        ' Strips redundant outer bracket pairs, so "[[4]]" becomes "[4]". Mid drops the first and
        ' last character.
        While Result.Length >= 4 AndAlso Left(Result, 2) = "[[" AndAlso Right(Result, 2) = "]]"
            Result = Mid(Result, 2, Result.Length - 2)
        End While
        Return Result
    End Function
    ''' <summary>
    ''' An empty string stays empty. Text ending in "[" is left as is. A number is incremented, so
    ''' "3" becomes "4". Anything else gets " + 1" appended.
    ''' </summary>
    Private Function AddOneToDef(ByVal def As String) As String
        If def = "" Then
            Return ""
        ElseIf Right(def, 1) = "[" Then
            Return def
        ElseIf IsNumeric(def) AndAlso Left(def, 1) <> "(" Then
            Return (CInt(def) + 1).ToString
        Else : Return def + " + 1"
        End If
    End Function
End Class
