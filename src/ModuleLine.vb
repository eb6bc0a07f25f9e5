''' <summary>
''' Represents a `Module` declaration line and turns it into a sealed (C#) or final class header.
''' The base `NamedAggregrateLogicalLine` parses the line using the three hooks overridden here: the
''' identifying `ModuleToken` type, the modifier collection, and the name token. The constructor
''' then registers the line with its namespace's module list.
''' </summary>
Public Class ModuleLine : Inherits NamedAggregrateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
        ' The line joins `NamespaceDefinition.Modules` only when both the namespace and its list
        ' exist; otherwise nothing is registered.
        If Not IsNothing(Me.NamespaceDefinition) AndAlso Not IsNothing(Me.NamespaceDefinition.Modules) Then
            Me.NamespaceDefinition.Modules.Add(Me)
        End If
    End Sub
    Public Overrides Function IsModuleLine() As Boolean
        Return True
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(ModuleToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModuleModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New ModuleNameToken(t)
    End Function


    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no logical tokens can't hold the `Module` keyword.
            If u.LogicalTokenCount < 1 Then Return False
            ' Any `End` token rules the line out, so `End Module` is never taken for a
            ' declaration.
            If u.Tokens.AnyTokenIs(GetType(ModuleToken)) AndAlso
              Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The header is built as modifiers, a space, `sealed` or `final`, then ` class ` and the name.
    ''' For example, if the modifiers render as "public" and the name as "Utils", C# gets "public
    ''' sealed class Utils".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim modifiers As String
        Dim s As String

        s = ""

        ' modifiers (optionally specified)
        modifiers = Me.Modifiers.ToTargetLanguage
        ' An empty modifier text adds no leading space, so the header then starts directly with
        ' `sealed` or `final`.
        If modifiers.Length > 0 Then
            s = s & modifiers & " "
        End If

        If TargetLanguage = TargetLanguageType.CSharp Then
            s = s & "sealed"
        Else
            s = s & "final"
        End If

        s = s & " class "

        ' The name is read as an `IdentifierToken` so its own target-language form is used.
        s = s & CType(Me.Name, IdentifierToken).ToTargetLanguage

        Return s

    End Function

End Class
