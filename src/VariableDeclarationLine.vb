' Declaration line for variables, built from DimToken-style definitions, whose entries are
' VariableDefinition objects. ToTargetLanguage emits one statement per definition, each prefixed
' with the same converted modifiers. InsertVBCodeProblems adds an untyped-variable problem for
' each definition without an explicit type.
Option Strict Off
Option Explicit On
Public Class VariableDeclarationLine
    Inherits VariableConstantDeclarationLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property DefiningToken() As System.Type
        Get
            DefiningToken = GetType(DimToken)
        End Get
    End Property


    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        CreateModifierCollection = New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
        CreateDefinitionCollection = New VariableDefinitionCollection(line, startIndex, endIndex)
    End Function

    Public NotOverridable Overloads Overrides Function IsVariableDeclarationLine() As Boolean
        IsVariableDeclarationLine = True
    End Function

    ''' <summary>
    ''' Any line whose first logical token is a modifier matches, whatever follows it.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.FirstLogicalToken().IsModifierToken() Then
                Match = True
            Else
                Match = False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' if the variable is static, don't process it at this stage
            If IsStatic() Then
                ShouldConvertToTargetLanguage = False
            Else
                ShouldConvertToTargetLanguage = True
            End If
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As New System.Text.StringBuilder
        Dim i As Integer = 0

        ' A declaration directly in a module, outside any routine, class or structure, is forced
        ' shared before its modifiers are converted.
        If ContainingRoutineLine Is Nothing AndAlso Not IsNothing(ContainingModuleLine) AndAlso IsNothing(ContainingClassLine) AndAlso IsNothing(ContainingStructureLine) Then
            Modifiers.ForceShared()
        End If

        Dim mods As String = Modifiers.ToTargetLanguage()
        ' Adds the separating space only when there is modifier text, so an empty result does not
        ' leave a leading space.
        If mods <> "" Then
            mods = mods & " "
        End If


        Dim definition As VariableDefinition
        ' With two definitions, such as a and b on one line, the result is two statements on
        ' separate lines, each starting with the same modifier text.
        For Each definition In Definitions.Contents
            i = i + 1

            If i > 1 Then
                sb.Append(vbCrLf)
            End If

            sb.Append(mods)
            sb.Append(definition.ToTargetLanguage())
        Next

        ToTargetLanguage = sb.ToString
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        Dim definition As VariableDefinition
        For Each definition In Me.Definitions.Contents
            ' Both a missing As clause and an inferred type produce the problem, with the
            ' variable's name substituted into its description.
            If definition.IsUntyped Or definition.IsInferredType Then
                InsertLineProblem(Me, ProblemTypes.Untyped_Variable, SubstituteLongDescription(ProblemTypes.Untyped_Variable, CType(definition.Name, IdentifierToken).Value))
            End If
        Next
    End Sub

End Class
