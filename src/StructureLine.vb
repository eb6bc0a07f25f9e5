''' <summary>
''' Handles a line that opens a Structure. Match accepts any line containing a Structure token,
''' unless the line also holds an End token, so "End Structure" lines are left to other line types.
''' The modifier-collection and name-token factories hand the TypeLine base structure-specific
''' kinds. ToTargetLanguage appends to the base text, in order: the modifiers plus a space (only
''' when they are non-empty), the target structure keyword, a space, the translated name, and the
''' generic type definitions when present.
''' </summary>
Public Class StructureLine
    Inherits TypeLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub
    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(StructureToken)
        End Get
    End Property
    Public Overrides Function IsStructureLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New StructureModifierTokenCollection(tokens, startIndex, endIndex)
    End Function
    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New StructureNameToken(t)
    End Function

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Only looks for the first token. Diminishes the need to test for all
            ' enclosed statements. Filters will occur through execution.

            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(StructureToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then Return True
            Return False
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim typeDefinitions As GenericTypeDefinitionCollection
        Dim modifierText As String
        Dim s As String

        s = MyBase.ToTargetLanguage
        modifierText = Me.Modifiers.ToTargetLanguage
        If modifierText.Length > 0 Then s = s & modifierText & " "
        s = s & TargetStructureKeyword & " " & Name.ToTargetLanguage
        typeDefinitions = Me.GenericTypeDefinitions
        If Not typeDefinitions Is Nothing Then s &= typeDefinitions.ToTargetLanguage
        Return s
    End Function

End Class
