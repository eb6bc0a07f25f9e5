Option Strict On
Public NotInheritable Class LeftParenToken
    Inherits ParenthesisToken

#Region " Construction "

    Public Sub New()

        MyBase.New()

    End Sub

#End Region

    Public Overrides Function IsLeftParenToken() As Boolean

        Return True

    End Function

#Region " Left Paren Pattern "

    'No need to generate, it is not a word

#End Region

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)

    End Sub

#Region " ToTargetLanguage "

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "("
        End Get
    End Property

    ''' <summary>
    ''' Alternative rendering "[" for this parenthesis, offered alongside Keyword "(".
    ''' </summary>
    Public Overrides ReadOnly Property ArrayToken() As String
        Get
            Return "["
        End Get
    End Property

#End Region

#Region "Paren aggregate parsing "

    ''' <summary>
    ''' Walks forward over logical tokens from the one after this token, with the depth starting at
    ''' 1. It returns the right parenthesis that brings the depth to 0. For "( a ( b ) )" the depth
    ''' goes 2, 1, 0, and the last ")" is returned.
    ''' </summary>
    Public Function MatchingRightParenToken() As RightParenToken

        Dim match As RightParenToken
        Dim nestingLevel As Integer = 1

        Dim t As Token = NextLogicalToken

        While Not IsNothing(t)

            If t.IsLeftParenToken() Then
                nestingLevel += 1
            End If
            If t.IsRightParenToken() Then
                nestingLevel -= 1
                If nestingLevel = 0 Then
                    match = CType(t, RightParenToken)
                    Return match
                End If
            End If

            ' The walk ends with Nothing if a token's next token is itself or if the tokens run
            ' out.
            If t Is t.NextLogicalToken Then
                Return Nothing
            End If

            t = t.NextLogicalToken

        End While

        Return Nothing

    End Function

#End Region

#Region "Generic type usage"

    Public Overrides Function IsAroundGenericType() As Boolean

        Try

            ' True for "(Of T)", where the next token is Of. If there is no next token, the
            ' exception is reported and the answer is False.
            If NextLogicalToken.IsOfToken Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            HandleException(ex)

            Return False

        End Try

    End Function

 
    ''' <summary>
    ''' A generic "(Of" opening renders as "&lt;".
    ''' </summary>
    Public Overrides Function GenericTypeToken() As String
        Return "<"
    End Function

#End Region


End Class
