Option Explicit On 
Option Strict On


''' <summary>
''' Summary of LenFunction.
''' </summary>
Public Class LenFunction
	Inherits BuiltInStatement


#Region "Len function  Pattern "

  Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

    Try

      AllTokens = tc
      Me.StartPos = startPos

      If Not IsStatementNamed("Len") Then
        Return False
      End If

      ' Len matches only with exactly one string argument. Any exception while checking means no
      ' match.
      If Not HasOneStringArgument() Then
        Return False
      End If

      ParseExpression()

      ParseEndingPos()

      Return True

    Catch ' whatever problem -- no match

      Return False

    End Try

  End Function

#End Region

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

    ' Len(s) becomes "s.Length", a property read on the rendered expression.
    Return Expression.ToTargetLanguage() + ".Length"

  End Function

End Class
