''' <summary>
''' Handles a With block header. Parse takes the expression after With and gives the line a number
''' within its containing routine. ToTargetLanguage declares a temporary variable, named from that
''' number, that holds the expression. ShouldCreateTemporaryVariable decides whether that variable
''' is made, using the shape of the expression and flags in ApplicationSettings. That decision
''' controls both whether the line is converted at all and what Prefix returns.
''' </summary>
Public NotInheritable Class WithLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Private m_WithNbr As Integer
    Public Overloads Property WithNbr() As Integer
        Get
            Return m_WithNbr
        End Get
        Set(ByVal Value As Integer)
            m_WithNbr = Value
        End Set
    End Property

    Private m_Expression As WithTokenCollection
    Public Property Expression() As WithTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As WithTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Overrides Function IsWithLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsWithToken() Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' A With header needs the keyword plus at least one expression token.
        If LogicalTokenCount < 2 Then
            Return False
        End If
        Dim lastTok As Token = LastLogicalToken()
        If IsNothing(lastTok) Then Return False
        ' The expression spans the second logical token through the last.
        Expression = New WithTokenCollection(CType(Tokens, TokenCollection), SecondLogicalToken.LogicalLineIndex, lastTok.LogicalLineIndex)
        ' The routine's WithCount is incremented before it is read, so With lines are numbered 1,
        ' 2, 3 in parse order; e.g. the second With in a routine gets WithNbr 2 and the variable
        ' with_2.
        With ContainingRoutineLine()
            .WithCount = .WithCount + 1
            WithNbr = .WithCount
        End With
        Return True
    End Function

    Public Function WithVariableName() As String
        Return "with_" & WithNbr.ToString
    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim typename As String = CType(Expression().TypeDefinition, IVBConverterObject).ToTargetLanguage()
        ' Only String and Int32 are mapped to C# keywords; any other type name is written as
        ' TypeDefinition converts it.
        Select Case typename
            Case "System.String"
                typename = "string"
            Case "System.Int32"
                typename = "int"
        End Select
        ' For example, a String expression s in the third With of a routine becomes string with_3
        ' = s;
        Return String.Concat(typename, " ", WithVariableName(), " = ", Expression().ToTargetLanguage(), ";")
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' No brace follows, because the header becomes a single declaration statement rather
            ' than a block opener.
            Return False
        End Get
    End Property

    Public Function ShouldCreateTemporaryVariable() As Boolean
        Try
            ' Any expression of more than one token gets a variable; a lone literal never does.
            If Expression().ContentsCount > 1 Then Return True
            If Expression().FirstToken.IsLiteralToken Then Return False
            Dim aToken As Token
            ' Identifiers are resolved first so that the last token's Definition can be read
            ' below.
            For Each aToken In Expression().Contents
                If aToken.IsIdentifierReferenceToken Then
                    DirectCast(aToken, IdentifierReferenceToken).ResolveIdentifier(True)
                End If
            Next
            aToken = Expression().LastLogicalToken
            If aToken.IsIdentifierReferenceToken Then
                Dim id As IIdentifierDefinition = DirectCast(aToken, IdentifierReferenceToken).Definition
                ' For a single identifier, the kind of its definition selects which
                ' ApplicationSettings flag decides; an unresolved or unrecognised kind falls back
                ' to WithUnknownTempVar.
                If id Is Nothing Then Return ApplicationSettings.WithUnknownTempVar
                If id.IsMethod Then Return ApplicationSettings.WithMethodTempVar
                If id.IsProperty Then Return ApplicationSettings.WithPropertyTempVar
                If id.IsVariable Then Return ApplicationSettings.WithVariableTempVar
                Return ApplicationSettings.WithUnknownTempVar
            End If
            Return ApplicationSettings.WithUnknownTempVar
        Catch ex As Exception
            ' On any failure the setting for unknown kinds decides.
            ModMain.HandleException(ex)
            If ApplicationSettings.WithUnknownTempVar Then Return True
            Return False
        End Try
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' Without a temporary variable the With line produces no output of its own.
            Return ShouldCreateTemporaryVariable()
        End Get
    End Property

    Public Function Prefix() As String
        ' Gives the text that members in the block are qualified with: the variable name, e.g.
        ' with_2, when one is made, or else the value of the expression's first token.
        If ShouldCreateTemporaryVariable() Then
            Return WithVariableName
        Else
            Return Expression.FirstLogicalToken.Value
        End If
    End Function

End Class
