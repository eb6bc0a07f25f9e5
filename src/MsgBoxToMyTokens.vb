' Keyword and operator tokens, plus a matcher for one-argument `MsgBox` calls. Each token class
' answers its own type test and gives its source keyword, and some also override their
' target-language text. `MsgBoxFunction.Match` must succeed, which fills its tokens, expression
' and end position, before `ToTargetLanguage` can read its calling argument.
Option Strict On
Option Explicit On 

Public Class MyConverter : Inherits VBConverterObject
    Public Sub New()
        MyBase.New()
    End Sub
    Public Shared Function Convert(ByVal tc As TermCollection) As String
    End Function
End Class
Public NotInheritable Class MyClassToken : Inherits KeywordToken
    Public Overrides Function IsMyClassToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MyClass"
        End Get
    End Property
End Class

Public NotInheritable Class MyBaseToken : Inherits KeywordToken
    Public Overrides Function IsMyBaseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MyBase"
        End Get
    End Property

    ''' <summary>
    ''' The target spelling comes from `TargetMyBaseKeyword`, not from a fixed string.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetMyBaseKeyword
    End Function
End Class
Public NotInheritable Class MustOverrideToken : Inherits KeywordToken
    Public Overrides Function IsMustOverrideToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MustOverride"
        End Get
    End Property


    ''' <summary>
    ''' `MustOverride` members and `MustInherit` classes both render as `abstract`.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "abstract"
    End Function
End Class
Public NotInheritable Class MustInheritToken : Inherits KeywordToken
    Public Overrides Function IsMustInheritToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MustInherit"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "abstract"
    End Function
End Class
Public NotInheritable Class MultiplicationToken : Inherits MathematicalOperatorToken
    Public Overrides Function IsMultiplicationToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*"
        End Get
    End Property

End Class
Public NotInheritable Class MultiplicationEqualsToken : Inherits AssignmentToken
    Public Overrides Function IsMultiplicationEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*="
        End Get
    End Property

End Class
Public Class MsgBoxFunction : Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            ' `AllTokens` and `StartPos` must be set first, because the name and argument checks
            ' below read from them.
            Me.AllTokens = tc
            Me.StartPos = startPos
            If Not Me.IsStatementNamed("MsgBox") Then
                Return False
            End If
            ' The call must start the logical line; a `MsgBox` found further in, for example on
            ' the right of an assignment, is rejected.
            If Me.FirstToken.LogicalLineIndex > 0 Then Return False
            ' Only the single-argument form matches, so a call with a title or button style is
            ' left to other handling.
            If Me.NbrCallingArguments <> 1 Then
                Return False
            End If
            Me.ParseExpression()
            Me.ParseEndingPos()
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        ' For example, `MsgBox(x)` becomes `MessageBox.Show(` followed by `x`'s target form and
        ' `)`; only argument 0 exists, because `Match` required exactly one.
        s = "MessageBox.Show(" & Me.CallingArgument(0).ToTargetLanguage & ")"
        Return s
    End Function

End Class
