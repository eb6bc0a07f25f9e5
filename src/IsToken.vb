Option Strict On
Option Explicit On 
Public NotInheritable Class IsToken
    Inherits KeywordToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

#End Region

    Public Overrides Function IsIsToken() As Boolean

        Return True

    End Function

#Region " Is Pattern "

    'No need to generate, it is matched using the keyword "Is"

#End Region


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Is"
        End Get
    End Property


#Region " ToTargetLanguage "

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        'deal with "typeof x is y" in identifying new type
        Dim t As Token
        ' In "TypeOf x Is T" the token two back is TypeOf, so this Is is rendered as a type test.
        t = PrevSecondLogicalToken()
        If Not IsNothing(t) Then
            If t.IsTypeOfToken Then
                Return TargetIs
            End If
        End If

        ' In "TypeOf (x) Is T" the token four back is TypeOf, with the operand in parentheses. Any
        ' other shape that has four preceding tokens falls through to ordinary handling.
        t = PrevFourthLogicalToken()
        If Not IsNothing(t) Then
            If Not PrevSecondLogicalToken().IsTypeOfToken Then
                'deal with TypeOf(sender) is(or isnot)
                If Not (t.IsTypeOfToken AndAlso PrevLogicalToken.IsRightParenToken _
                      AndAlso PrevThirdLogicalToken.IsLeftParenToken) Then
                    GoTo ordinary_processing
                End If
            End If
            Return TargetIs
        End If

ordinary_processing:
        ' In a Case line such as "Case Is > 5" the Is is dropped. Elsewhere it is an ordinary
        ' comparison rendered as TargetEquals.
        If LogicalLine.IsCaseLine Then
            Return ""
        End If

        Return TargetEquals

    End Function

#End Region

End Class
