' Represents one clause of an Imports statement, built from a token range of its ImportsLine:
' either a plain name or an Alias = Type pair. The constructor classifies the clause by the length
' of the range, records the type name string and registers it in the project's imported
' namespaces. InsertVBCodeProblems flags clauses that have an alias. ToTargetLanguage emits a C#
' using directive, or a wildcard import for any other target.
Option Strict On
Option Explicit On

Public NotInheritable Class ImportDefinition
    Inherits VBConverterObject
    Private m_AliasName As ImportAliasNameToken 'Alias name
    Private m_TypeName As ImportTypeNameToken
    Private m_Line As ImportsLine
    Private m_TypeNameString As String

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New()
        AliasName = Nothing
        TypeName = Nothing
        Me.Line = line
        ' A single token is a plain import, for example the range 1..1 for Imports System.
        If startIndex = endIndex Then
            Me.TypeName = New ImportTypeNameToken(DirectCast(line.Tokens.Contents(startIndex), Token))
        ElseIf startIndex + 2 = endIndex Then
            AliasName = New ImportAliasNameToken(DirectCast(line.Tokens.Contents(startIndex), Token))
            TypeName = New ImportTypeNameToken(DirectCast(line.Tokens.Contents(endIndex), Token))
        Else
            ' Any other length marks the line as a parse error and leaves before TypeNameString is
            ' set or the namespace is registered, so TypeName stays Nothing.
            line.ParseError = True
            Exit Sub
        End If
        Me.TypeNameString = TypeName.Value
        Me.Line.File.Project.AllImportedNamespaces.Add(TypeName.Value)
    End Sub
    Public Property TypeNameString() As String
        Get
            Return Me.m_TypeNameString
        End Get
        Set(ByVal Value As String)
            Me.m_TypeNameString = Value
        End Set
    End Property
    Public Property Line() As ImportsLine
        Get
            Return Me.m_Line
        End Get
        Set(ByVal myValue As ImportsLine)
            Me.m_Line = myValue
        End Set
    End Property
    Public Property AliasName() As ImportAliasNameToken
        Get
            Return Me.m_AliasName
        End Get
        Set(ByVal myValue As ImportAliasNameToken)
            Me.m_AliasName = myValue
        End Set
    End Property
    Public Property TypeName() As ImportTypeNameToken
        Get
            Return Me.m_TypeName
        End Get
        Set(ByVal myValue As ImportTypeNameToken)
            Me.m_TypeName = myValue
        End Set
    End Property
    Public Function Project() As VBProjectFile
        Project = Me.Line.Project
    End Function
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        If Me.AliasName IsNot Nothing Then
            ' Each alias adds one Import_Alias problem for the line, with the alias name
            ' substituted into the long description.
            ModDatabase.InsertLineProblem(Me.Line, ModProblemTypes.ProblemTypes.Import_Alias, ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Import_Alias, DirectCast(Me.AliasName, IdentifierToken).Value))
        End If
    End Sub
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            ' In C# the alias is emitted only when the framework 2.0 flag is set; otherwise it is
            ' dropped and only the type is imported.
            If ModMain.IsDotNetFramework20 Then
                If Me.AliasName Is Nothing Then
                    Return "using " & Me.TypeName.ToTargetLanguage & ";"
                Else
                    Return "using " & DirectCast(AliasName, IdentifierToken).ToTargetLanguage & " = " & Me.TypeName.ToTargetLanguage & ";"
                End If
            Else
                Return "using " & Me.TypeName.ToTargetLanguage & ";"
            End If
        Else
            ' Any target other than C# gets a wildcard import of the whole name, for example
            ' import System.IO.*;
            Return "import " & Me.TypeName.ToTargetLanguage & ".*;"
        End If
    End Function
End Class
