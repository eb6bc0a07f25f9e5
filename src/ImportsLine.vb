' Logical line for an Imports statement, recognized by Match from its first token. Parse turns the
' tokens after the keyword into an ImportDefinitionCollection, keeps it on the line and also adds
' it to the file's import definitions. The line itself is not converted. InsertVBCodeProblems
' forwards to each definition.
Option Strict On
Option Explicit On

Public NotInheritable Class ImportsLine
    Inherits NonAggregateLogicalLine
    Private m_ImportDefinitions As ImportDefinitionCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Property ImportDefinitions() As ImportDefinitionCollection
        Get
            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As ImportDefinitionCollection)
            m_ImportDefinitions = Value
        End Set
    End Property
    Public Overrides Function IsImportsLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsImportsToken Then Return True
            Return False
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        'Syntax checking is assumed to be performed by the compiler
        Dim lt As Token
        ' At least the keyword and one name are needed.
        If Me.LogicalTokenCount < 2 Then Return False
        lt = Me.LastLogicalToken
        If lt Is Nothing Then Return False
        ' The range runs from the second logical token to the last, which leaves out the Imports
        ' keyword.
        Me.ImportDefinitions = New ImportDefinitionCollection(Me, Me.SecondLogicalToken.LogicalLineIndex, lt.LogicalLineIndex)
        Me.File.ImportDefinitions.Add(Me.ImportDefinitions)
        Return True
    End Function
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ' ImportDefinitions is assigned only in Parse, so Parse must have succeeded before this is
        ' called.
        For Each t As Object In ImportDefinitions.Contents
            DirectCast(t, ImportDefinition).InsertVBCodeProblems()
        Next
    End Sub
End Class
