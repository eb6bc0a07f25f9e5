''' <summary>
''' Recognises and parses a Declare line for an external function. Match accepts a line only if it
''' holds both a Declare token and a Function token. After parsing, the name is the token that
''' follows Function, and the return type is the token that follows the last As. When there is no As
''' clause, the generated return type falls back to TargetObjectClass.
''' </summary>
Public NotInheritable Class ExternalFunctionLine
    Inherits ExternalMethodLine

    Private m_ReturnType As TypeNameToken

    '''/ <summary>
    '''/ Construct a new external function line.
    '''/ </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    '''/ <summary>
    '''/ Construct a new external function line from an existing line.
    '''/ </summary>
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Shadows the base TestFunction so that this line type always reports True.
    ''' </summary>
    Public Shared Shadows Function TestFunction() As Boolean
        Return True
    End Function

    Public Property ReturnType() As TypeNameToken
        Get
            Return Me.m_ReturnType
        End Get
        Set(ByVal Value As TypeNameToken)
            Me.m_ReturnType = Value
        End Set
    End Property

    Public Overrides ReadOnly Property IsFunction() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Checks for the tokens anywhere in the line, not in a fixed order. For example, "Declare
    ''' Function F Lib "x" ()" matches, while "Declare Sub S Lib "x" ()" fails at the Function
    ''' check.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            If u.Tokens.AnyTokenIs(GetType(DeclareToken)) = False Then
                Return False
            End If
            If u.Tokens.AnyTokenIs(GetType(FunctionToken)) = True Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Takes the token just after the first Function keyword as the name. In "Declare Function
    ''' GetTick Lib ...", that token is GetTick.
    ''' </summary>
    Public Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
        Get
            Dim i As Integer
            '/ Find the Function token.
            i = Me(GetType(FunctionToken), 0) + 1
            If i = -1 Then
                Return Nothing
            End If
            '/ Create a name token from the token found.
            Return New ExternalFunctionNameToken(CType(Me.Tokens.Contents(i), Token))
        End Get
    End Property

    ''' <summary>
    ''' The base parse must succeed first. ReturnType is reset so that a re-parse without an As
    ''' clause doesn't keep an old type.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Dim iAs As Integer
        If MyBase.Parse() = False Then
            Return False
        End If
        Me.ReturnType = Nothing

        ' Parameters carry their own As clauses, such as "ByVal x As Integer", so only the last As
        ' can give the function's type.
        iAs = IndexOfLastTokenType(GetType(AsToken))
        If iAs = -1 Then
            Return True
        End If
        If iAs = Me.Tokens.ContentsCount - 1 Then
            '/ As can not be the last char.
            Return False
        End If
        Me.ReturnType = New TypeNameToken(CType(Me.Tokens.Contents(iAs + 1), Token))
        Return True
    End Function
    ''' <summary>
    ''' A function with no As clause is emitted with TargetObjectClass as its return type.
    ''' </summary>
    Protected Overrides Function TargetLanguageReturnType() As String
        If Me.ReturnType Is Nothing Then Return TargetObjectClass
        TargetLanguageReturnType = Me.ReturnType.ToTargetLanguage("")
    End Function

End Class
