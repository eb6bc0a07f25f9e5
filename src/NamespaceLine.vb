''' <summary>
''' Namespace declaration line. For J# it writes nothing. For C#, a dotted name that is nested is
''' expanded into one namespace block per part.
''' </summary>
Public Class NamespaceLine
    Inherits TypeLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region "Interface Functions"

    Public Overrides Function IsNamespaceLine() As Boolean
        Return True
    End Function

#End Region

#Region "Properties"
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(NamespaceToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, _
                    ByVal startIndex As Integer, _
                    ByVal endIndex As Integer) As ModifierTokenCollection
        Return New NamespaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New NamespaceNameToken(t)
    End Function

#End Region

#Region "Class Attributes"
    ''' <summary>Returns true for a statement of the form 
    ''' Namespace <identifier>
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An empty line cannot be read for its first token.
            If u.LogicalTokenCount = 0 Then
                Return False
            End If

            If u.FirstLogicalToken.IsNamespaceToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "Parse Functions"
    Protected Overrides Function Parse() As Boolean
        ' If the base parse fails, the name is not registered.
        If Not MyBase.Parse Then Return False

        'Fill the namespace name collection
        Dim namespaceName As String

        'In case we process nested namespaces, we will add the namespacename of this namespace to the PROJECT namespace collection
        namespaceName = CurrentNamespace
        ' The line is registered under its full dotted name, so Inner inside Outer is added as
        ' Outer.Inner. At top level it is added under the bare name.
        If namespaceName = "" Then
            Project.Namespaces.Add(Me.Name.Value, Me)
        Else
            Project.Namespaces.Add(namespaceName & "." & Me.Name.Value, Me)
        End If

        Return True
    End Function
#End Region

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If IsQualifiedNamespace() AndAlso IsNestedNamespace() Then
            'Start with writing out the current namespace name
            Dim str As String = ""

            'Then write out the qualified name, expanding it out
            Dim i As Integer
            ' Writes one namespace line and opening brace per part, so A.B gives namespace A with
            ' its brace, then namespace B with its brace.
            For i = 0 To Me.Name.Terms.ContentsCount - 1
                str = str & "namespace " & Me.Name.Terms(i).ToTargetLanguage & vbCrLf & "{" & vbCrLf
            Next i

            Return str
        Else
            ' A single-part or non-nested name is written on one line, and its brace comes from
            ' ShouldHaveBraceAfterLine.
            Return "namespace " & Me.Name.ToTargetLanguage
        End If
    End Function

    Public Function IsQualifiedNamespace() As Boolean
        ' A dotted name such as A.B has two terms and so counts as qualified.
        If Me.Name.Terms.ContentsCount > 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsNestedNamespace() As Boolean
        ' A non-empty project root namespace counts as nesting even at the top level of the file.
        If Me.ContainingNamespaces.Count > 0 OrElse Project.RootNamespace <> "" Then
            'If the configuration file root namespace is something, then it is nested by definition
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            'If we're in a Qualified Nested namespace, the braces are already written out
            'with the expanded namespace names, so no brace is needed after this line.
            If IsQualifiedNamespace() AndAlso IsNestedNamespace() Then
                ' Returning True here would add a second brace after the expanded per-part braces.
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' The problem is recorded on exactly the same condition under which the name is expanded.
        If IsNestedNamespace() AndAlso IsQualifiedNamespace() Then
            ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Qualified_Nested_Namespace)

        End If

    End Sub

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' J# output drops Namespace lines entirely.
            If TargetLanguage = TargetLanguageType.JSharp Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

End Class
