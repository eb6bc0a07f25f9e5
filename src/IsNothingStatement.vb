Option Explicit On 
Option Strict On


''' <summary>
''' Summary of IsNothingStatement.
''' </summary>
Public NotInheritable Class IsNothingStatement
	Inherits BuiltInStatement

#Region " IsNothing Pattern "

  ''' <summary>
  ''' Recognizes "IsNothing( expr )" starting at startPos and records the inner tokens in
  ''' Expression.
  ''' </summary>
  Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

    If Not CType(tc.Contents(startPos), Token).IsIsNothingToken Then
      Return False
    End If

    ' At least startPos + 2 tokens are needed so that index startPos + 1 exists for the
    ' parenthesis check.
    If tc.ContentsCount < startPos + 2 Then
      Return False
    End If

    ' ignore unadorned reference to the function
    If Not CType(tc.Contents(startPos + 1), Token).IsLeftParenToken Then
      Return False
    End If

    Dim i As Integer

    Dim parenthesisLevel As Integer = 0

    Expression = New StatementTokenCollection

    ' Nesting is counted from 0 after the opening parenthesis, and the right parenthesis that
    ' drops the level to -1 closes the call. For IsNothing(a(1)) the level goes 1, 0, -1, which
    ' leaves Expression as a(1).
    For i = startPos + 2 To tc.ContentsCount - 1

      Dim t As Token = CType(tc.Contents(i), Token)

      If t.IsLeftParenToken Then
        parenthesisLevel += 1
      End If

      If t.IsRightParenToken Then
        parenthesisLevel -= 1
      End If

      If t.IsRightParenToken AndAlso parenthesisLevel = -1 Then
        Exit For
      End If

      Expression.Add(t)

    Next

    ' IsNothing() with nothing inside is not matched.
    If Expression.ContentsCount = 0 Then
      Return False
    End If

    ' EndingPos is the index of the closing parenthesis. If none is found, the For loop ends with
    ' i one past the last index.
    EndingPos = i

    Return True

  End Function

#End Region

#Region " ToTargetLanguage "

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

    ' Example: IsNothing(obj) becomes "(obj == null)".
    Return "(" & Expression.ToTargetLanguage & " == null)"

  End Function

#End Region

End Class
