''' <summary>
''' Recognises a logical line whose first logical token is Throw and renders it as a throw
''' statement. Parse stores the tokens from the second logical token through the last as the thrown
''' expression, leaving Expression as Nothing for a bare Throw. ToTargetLanguage emits throw with
''' that expression in parentheses; a bare Throw becomes a plain rethrow in C#, and for other
''' targets it throws the enclosing catch's variable name when there is one, or e otherwise. Match
''' rejects lines with no logical tokens before checking the first one.
''' </summary>
Public NotInheritable Class ThrowLine
    Inherits NonAggregateLogicalLine

    Private m_Expression As ExceptionTokenCollection

    Public Sub New()
    End Sub


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub


    Public Property Expression() As ExceptionTokenCollection
        Get
            Return m_Expression
        End Get

        Set(ByVal Value As ExceptionTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If

            If u.FirstLogicalToken.IsThrowToken Then
                Return True
            End If

            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing

        If LogicalTokenCount < 2 Then
            Return True
        End If

        Dim lastToken As Token = LastLogicalToken
        If IsNothing(lastToken) Then
            Return False
        End If

        Expression = New ExceptionTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Expression Is Nothing Then
            If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                Return "throw;"
            End If

            Dim cl As CatchLine = ContainingCatchLine

            If Not cl Is Nothing Then
                If Not cl.Name Is Nothing Then
                    Return "throw (" + cl.Name.ToTargetLanguage + ");"
                End If

                Return "throw (e);"
            End If

            Return "throw (e);"
        End If
        Return "throw (" + Expression.ToTargetLanguage + ");"
    End Function
End Class
