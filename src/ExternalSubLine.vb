''' <summary>
''' Handles a Declare statement for an external Sub. Match accepts the line, NameToken finds the
''' name after the Sub keyword, and the target-language return type is void because a Sub returns
''' nothing.
''' </summary>
Public NotInheritable Class ExternalSubLine
    Inherits ExternalMethodLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overloads Overrides ReadOnly Property IsSub() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            ' A Declare token and a Sub token must both occur somewhere in the line; their order
            ' is not checked.
            If Not u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then Return False
            If u.Tokens.AnyTokenIs(GetType(SubToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
        Get
            ' The name is taken to be the token right after the first Sub token.
            Dim nameTokenIndex As Integer = Me(GetType(SubToken), 0) + 1
            If nameTokenIndex = -1 Then Return Nothing
            Return New ExternalSubNameToken(CType(Tokens.Contents(nameTokenIndex), Token))
        End Get
    End Property

    Protected Overrides Function TargetLanguageReturnType() As String
        Return "void"
    End Function


End Class
