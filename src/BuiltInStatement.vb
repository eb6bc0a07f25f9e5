' Base class of the built-in statements that are recognised in a collection of tokens.
Public MustInherit Class BuiltInStatement : Inherits VBConverterObject

    ''' <summary>
    ''' The tokens inside the parentheses after the statement name, or an empty collection when
    ''' there are none.
    ''' </summary>
    Private m_Expression As StatementTokenCollection
    Private m_EndingPos As Integer
    Private m_AllTokens As TokenCollection
    Private m_StartPos As Integer
    Private _FirstTokenValue As String = ""

    ''' <summary>
    ''' Implemented by each statement to decide whether it starts at startPos in tc.
    ''' </summary>
    Public MustOverride Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

    Protected Sub New()
    End Sub

    Protected Property AllTokens() As TokenCollection
        Get
            Return m_AllTokens
        End Get
        Set(ByVal Value As TokenCollection)
            m_AllTokens = Value
        End Set
    End Property

    Protected Property StartPos() As Integer
        Get
            Return m_StartPos
        End Get
        Set(ByVal Value As Integer)
            m_StartPos = Value
        End Set
    End Property

    Public Property Expression() As StatementTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Property EndingPos() As Integer
        Get
            Return m_EndingPos
        End Get
        Set(ByVal Value As Integer)
            m_EndingPos = Value
        End Set
    End Property

    ' Takes the tokens between the parentheses that follow the statement name as the expression.
    Protected Sub ParseExpression()
        Dim first As Token = Me.FirstToken()
        If first.NextLogicalToken.IsLeftParenToken Then
            Dim leftParen As LeftParenToken = CType(first.NextLogicalToken, LeftParenToken)
            Dim rightParen As RightParenToken = leftParen.MatchingRightParenToken()
            If rightParen IsNot Nothing Then
                ' Skips the name and "(" and maps the right parenthesis's logical-line index to a
                ' position in AllTokens. With StartPos 10, the name at index 3 and ")" at index 7,
                ' the expression spans positions 12 to 13.
                Me.Expression = New StatementTokenCollection(Me.AllTokens, Me.StartPos + 2, Me.StartPos + rightParen.LogicalLineIndex - 1 - first.LogicalLineIndex)
                Exit Sub
            End If
        End If
        ' Without a left parenthesis, or without its match, the expression is empty instead of
        ' Nothing.
        Me.Expression = New StatementTokenCollection
    End Sub

    Protected Function FirstToken() As Token
        Return Me.AllTokens.Token(Me.StartPos)
    End Function

    Protected Function IsStatementNamed(ByVal name As String) As Boolean
        ' The third argument True makes the comparison ignore letter case.
        If String.Compare(Me.FirstToken().Value, name, True) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function HasOneStringArgument() As Boolean
        Return Me.FirstToken().HasOneStringArgument()
    End Function

    Protected Function HasOneArgument() As Boolean
        Return Me.FirstToken().HasOneArgument()
    End Function

    Protected Sub ParseEndingPos()
        Dim first As Token = Me.FirstToken()
        ' Needs the next token to be "(" with a matching ")"; otherwise the cast or the call
        ' fails. With StartPos 10, the name at index 3 and ")" at index 7, EndingPos is 14.
        Me.EndingPos = Me.StartPos + CType(first.NextLogicalToken, LeftParenToken).MatchingRightParenToken().LogicalLineIndex - first.LogicalLineIndex
    End Sub

    Protected Function NbrCallingArguments() As Integer
        ' When the first token is not an IdentifierReferenceToken, the failed cast is caught and
        ' the count is 0.
        Try
            Dim t As IdentifierReferenceToken = CType(Me.FirstToken(), IdentifierReferenceToken)
            Return t.CallingArgumentsCount()
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Protected Function CallingArgument(ByVal i As Integer) As CallingArgumentTokenCollection
        ' Any exception, including a failed cast, gives Nothing.
        Try
            Dim t As IdentifierReferenceToken = CType(Me.FirstToken(), IdentifierReferenceToken)
            Return CType(t.CallingArguments(i), CallingArgumentTokenCollection)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
