' Represents one variable in a ReDim statement: its name token plus the bounds that follow it. It
' converts them into a target-language assignment that builds a new array, and it reads the
' Preserve flag from the ReDim line that owns the name token.
Option Explicit On
Option Strict On


Public NotInheritable Class ReDimVariable
    Inherits VBConverterObject

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' The token at startIndex must be an IdentifierReferenceToken or the cast throws. The bounds
    ''' collection covers startIndex + 1 through endIndex, the parenthesised part after the name.
    ''' </summary>
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)


        Me.Name = CType(line.Tokens.Token(startIndex), IdentifierReferenceToken)
        Me.ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, startIndex + 1, endIndex)

    End Sub

    Private m_Name As IdentifierReferenceToken
    Public Property Name() As IdentifierReferenceToken
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            Me.m_Name = Value
        End Set
    End Property
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            ArrayDefinition = Me.m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            Me.m_ArrayDefinition = Value
        End Set
    End Property

    Public Function PreserveSpecified() As Boolean
        Return Me.ReDimLine.PreserveSpecified
    End Function

    ''' <summary>
    ''' The name token's logical line must be a ReDimLine or the cast throws, and PreserveSpecified
    ''' depends on this.
    ''' </summary>
    Public Function ReDimLine() As ReDimLine
        Return CType(Me.Name.LogicalLine, ReDimLine)
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Universal: VBtoTargetLanguage: Dim i%(1,2) -> int[,] i=new int[2,3]
        ' universal:  ReDim i%(0 To 1, 2 To 4) -> i=Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(new int[,] {{},{},{}},new int[2,3])
        Dim s As String
        Dim vbt As String
        Dim typeName As String

        ' Falls back to TargetObjectClass when the name has no definition or its definition has no
        ' type, so an unresolved array is still given an element type.
        If IsNothing(Me.Name.Definition) Then            ' converted line
            typeName = TargetObjectClass
        ElseIf Not IsNothing(Me.Name.Definition.Type) Then  ' if type is known
            typeName = CType(Me.Name.Definition.Type, IVBConverterObject).ToTargetLanguage

        Else
            typeName = TargetObjectClass
        End If

        ' With Preserve, the old array is passed to CopyArray together with a freshly sized one,
        ' and the result is cast back to the array type. Without it, only a new array is assigned
        ' and the old contents are dropped.
        If Me.PreserveSpecified Then
            s = Me.Name.ToTargetLanguage & " = " & _
                "(" & typeName & Me.ArrayDefinition.ToTargetLanguage & ")" & _
                " Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(" & _
                "(Array) " & Me.Name.ToTargetLanguage & ", " & _
                "new " & typeName & Me.ArrayDefinition.InitialValueArrayDefinition & ");"
        Else
            s = Me.Name.ToTargetLanguage & " = " & _
                "new " & typeName & Me.ArrayDefinition.InitialValueArrayDefinition & ";"
        End If
        vbt = s
        Return vbt
    End Function
End Class
