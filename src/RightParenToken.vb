''' <summary>
''' Closing parenthesis token. It finds its opening partner by scanning backwards and uses that
''' partner to look up the definition of the called or cast-to name. It leaves array and
''' generic-type pairs to the base conversion, and for other pairs it writes any OptionalParameters
''' text before the ")".
''' </summary>
Public NotInheritable Class RightParenToken
    Inherits ParenthesisToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRightParenToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    ''' <summary>
    ''' Extra argument text written just before the closing paren. It is empty by default, which
    ''' leaves the paren on its own.
    ''' </summary>
    Private m_OptionalParameters As String = ""
    Public Property OptionalParameters() As String
        Get
            Return m_OptionalParameters
        End Get
        Set(ByVal Value As String)
            m_OptionalParameters = Value
        End Set
    End Property

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ")"
        End Get
    End Property

    Public Overrides ReadOnly Property ArrayToken() As String
        Get
            Return "]"
        End Get
    End Property

    Public Function MatchingLeftParenToken() As LeftParenToken
        ' Depth starts at -1, so the first unmatched "(" brings it to 0. For f ( a ( b ) ) from
        ' the last ")": the inner ")" makes -2, the inner "(" makes -1, and the outer "(" makes 0
        ' and is returned.
        Dim depth As Integer = -1
        Dim t As Token

        t = Me.PrevLogicalToken
        Do While Not IsNothing(t)
            If t.IsLeftParenToken Then
                depth = depth + 1
                If depth = 0 Then
                    Return CType(t, LeftParenToken)
                End If
            End If
            If t.IsRightParenToken Then
                depth = depth - 1
            End If
            ' Stops when a token is its own predecessor, so the scan cannot loop forever at the
            ' start of the line.
            If t Is t.PrevLogicalToken Then
                Return Nothing
            End If
            t = t.PrevLogicalToken
        Loop
        Return Nothing
    End Function

    Public Function Definition() As IIdentifierDefinition
        Dim lp As LeftParenToken
        Dim beforeParen As Token

        lp = MatchingLeftParenToken()
        If IsNothing(lp) Then Return Nothing
        beforeParen = lp.PrevLogicalToken
        If IsNothing(beforeParen) Then Return Nothing

        ' For CType or DirectCast, the definition comes from the token right before this paren,
        ' which in CType(x, T) is the target type T.
        If beforeParen.IsCTypeToken OrElse beforeParen.IsDirectCastToken Then
            Dim prev As Token
            prev = Me.PrevLogicalToken
            If IsNothing(prev) Then Return Nothing
            If prev.IsIdentifierReferenceToken Then
                CType(prev, IdentifierReferenceToken).ResolveIdentifier(True)
                Return CType(prev, IdentifierReferenceToken).Definition
            End If
        End If

        If beforeParen.IsIdentifierReferenceToken Then
            CType(beforeParen, IdentifierReferenceToken).ResolveIdentifier(True)
            Return CType(beforeParen, IdentifierReferenceToken).Definition
        End If
        Return Nothing
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim prev As Token
        Dim s As String

        If Me.ForArray OrElse Me.IsAroundGenericType Then
            Return MyBase.ToTargetLanguage("")
        End If
        prev = Me.PrevLogicalToken
        s = Me.OptionalParameters & ")"
        ' With OptionalParameters "b", f(a) gets ", b)" and becomes f(a, b). For f(), the previous
        ' token is "(", so it gets "b)" and becomes f(b). With no optional text, only ")" is
        ' written.
        If prev.IsLeftParenToken OrElse prev.IsCommaToken Then
            Return s
        ElseIf s = ")" Then
            Return s
        Else
            Return ", " & s
        End If
    End Function

    Public Overrides Function IsAroundGenericType() As Boolean
        Try
            ' When there is no matching paren, this call fails on Nothing; the handler reports the
            ' exception and the answer is False.
            If MatchingLeftParenToken().IsAroundGenericType Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function GenericTypeToken() As String
        Return ">"
    End Function
End Class
