Option Explicit On 
Option Strict On


Public Class CallingArgumentTokenCollection : Inherits StatementTokenCollection
#Region " Constructors and Init "
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The argument name is taken from the first token. An empty range leaves ArgumentName as
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
        If Me.ContentsCount > 0 Then
            Me.ArgumentName = Me.FirstToken.ArgumentName
        End If
    End Sub

    Private m_ArgumentName As String
    Public Property ArgumentName() As String
        Get
            Return m_ArgumentName
        End Get
        Set(ByVal Value As String)
            m_ArgumentName = Value
        End Set
    End Property


    ''' <summary>
    ''' The result is computed on the first call and reused, so later changes to the tokens are
    ''' not reflected. Because Nothing marks "not computed", a base result of Nothing is
    ''' recomputed on every call.
    ''' </summary>
    Private _typeToTargetType As String = Nothing
    Public Overrides Function TypeToTargetType() As String
        If _typeToTargetType Is Nothing Then
            _typeToTargetType = MyBase.TypeToTargetType
        End If
        Return _typeToTargetType
    End Function
#End Region


    ''' <summary>
    ''' A single integer literal is replaced by the next integer, e.g. 5 becomes 6. Any other expression
    ''' gets "+ 1" appended, e.g. n becomes n + 1.
    ''' </summary>
    Public Sub AddOne()
        If Me.ContentsCount = 1 AndAlso Me.Token(0).IsIntegerToken Then
            ' The line's token is replaced, not changed, so converting the line again does not
            ' add one more. CInt throws an OverflowException when the incremented value leaves
            ' the Integer range.
            Me.Contents(0) = New IntegerToken(CInt(Me.Token(0).Value) + 1)
        Else
            Me.Add(New AdditionToken)
            Me.Add(New IntegerToken(1))
        End If
    End Sub

    ' Returns the System.Type of this calling argument
    Public Function SystemType() As System.Type
        ' An argument whose type cannot be resolved is treated as Object.
        Dim idd As IIdentifierDefinition = Me.Type
        If idd Is Nothing Then
            Return GetType(Object)
        End If
        Return idd.SystemType
    End Function

    ' Returns the target language for this calling argument.
    Public Function ArgDefToTargetLanguage(Optional ByVal argDef As ArgumentDefinition = Nothing) As String
        If argDef Is Nothing Then
            Return Me.ToTargetLanguage("")
        Else
            ' We cannot assume that the type of the variable we are passing to the procedure is correct.
            Return Me.ConvertToType(argDef.Type)
        End If
    End Function

    ' The public ToTargetLanguage method.  This method will convert a JSharp "foo = bar" comparison into a String comparison.
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' C# needs no rewriting, so the base output is used directly.
        If TargetLanguage = TargetLanguageType.CSharp Then
            Return MyBase.ToTargetLanguage("")
        End If

        ' Only Boolean-typed arguments can hold a comparison that needs rewriting. When
        ' nothing is converted, the base output is used.
        If Me.TypeToTargetType = TargetBooleanType Then
            Dim converted As Boolean
            Dim s1 As String = Me.ConvertJSharpStringComparison(converted)
            If converted Then
                Return s1
            End If
        End If

        Return MyBase.ToTargetLanguage("")
    End Function

End Class

' The expression of a Case statement.  "Is = something" is written as just "something".
Public NotInheritable Class CaseTokenCollection : Inherits TokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Only the exact three-token form "Is = x" is shortened. Other forms such as "Is > 5"
        ' go through the base conversion.
        If Me.ContentsCount = 3 AndAlso Me.FirstToken.IsIsToken AndAlso Me.SecondToken.IsEqualsToken Then
            Return Me.ThirdToken.ToTargetLanguage("")
        Else
            Return MyBase.ToTargetLanguage("")
        End If
    End Function
End Class

' All the comma separated expressions of a Case line.  Each expression becomes its own line.
Public NotInheritable Class CaseExpressionCollection : Inherits VBConverterObjectCollection

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Expressions are joined with vbCrLf and no trailing break. CaseLine splits this text on
    ''' vbCrLf, so each expression must render on a single line.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim count As Integer
        Dim sb As New System.Text.StringBuilder
        count = 0
        Dim expression As CaseExpression
        For Each expression In Me.Contents
            If count > 0 Then
                sb.Append(vbCrLf)
            End If
            sb.Append(expression.ToTargetLanguage(""))
            count = count + 1
        Next
        Return sb.ToString()
    End Function
End Class

' A single expression of a Case line, written as "case something:" or "default:".
Public NotInheritable Class CaseExpression : Inherits TokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        ' A lone Else token is the Case Else branch.
        If Me.ContentsCount = 1 Then
            If Me.FirstToken.IsElseToken Then
                Return "default:"
            Else
                Return "case " & Me.FirstToken.ToTargetLanguage("") & ":"
            End If
        End If

        s = ""
        If Me.ContentsCount = 3 AndAlso Me.FirstToken.IsIsToken AndAlso Me.SecondToken.IsEqualsToken Then
            Return "case " & Me.ThirdToken.ToTargetLanguage("") & ":"
        End If

        ' The colon is appended before the loop, so the stripping only affects the start of
        ' the text. The check is case-insensitive and repeats until neither prefix remains.
        s = MyBase.ToTargetLanguage("").TrimStart() & ":"
        Do
            If Left(s, 3).ToUpper() = "IS " Then
                s = Right(s, s.Length - 3)
            ElseIf Left(s, 2).ToUpper() = "= " Then
                s = Right(s, s.Length - 2)
            Else
                Exit Do
            End If
        Loop
        Return "case " & s
    End Function
End Class
