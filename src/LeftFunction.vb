Option Explicit On 
Option Strict On

''' <summary>
''' Summary of LeftFunction. 
''' </summary>
Public Class LeftFunction
	Inherits BuiltInStatement

#Region "Left function  Pattern "

  Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
    
    Try

      AllTokens = tc
      Me.StartPos = startPos

      If Not IsStatementNamed("Left") Then
        Return False
      End If

      If Not NbrCallingArguments() = 2 Then
        Return False
      End If

      ' Only Left(s, n) whose first argument starts with a string-typed token matches. Any
      ' exception means no match.
      If Not CallingArgument(0).Token(0).IsStringType Then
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

        ' The length is clamped with Math.Min, so Left("abc", 5) yields "abc" rather than asking
        ' for more characters than exist. The first argument is rendered twice in the output.
        Return CallingArgument(0).ToTargetLanguage & ".Substring(0, System.Math.Min(" & CallingArgument(0).ToTargetLanguage & ".Length, " & CallingArgument(1).ToTargetLanguage & "))"

    End Function

 
End Class
