''' <summary>
''' A ReDim statement. Each variable in it becomes one output statement in the target language.
''' </summary>
Public NotInheritable Class ReDimLine
    Inherits NonAggregateLogicalLine

    Private m_PreserveSpecified As Boolean

    Private m_Variables As ReDimVariableCollection

    '---------------------------------------
    '--- factory
    '---------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Variables() As ReDimVariableCollection
        Get
            Return Me.m_Variables
        End Get
        Set(Value As ReDimVariableCollection)
            Me.m_Variables = Value
        End Set
    End Property

    Public Property PreserveSpecified() As Boolean
        Get
            Return Me.m_PreserveSpecified
        End Get
        Set(Value As Boolean)
            Me.m_PreserveSpecified = Value
        End Set
    End Property


    ''' <summary>
    ''' Matches only when ReDim is the first logical token. A line with no tokens never matches.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If

            If u.FirstLogicalToken.IsReDimToken Then
                Return True
            End If

            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        'ex: ReDim Preserve x(1)
        'ex: ReDim Preserve x(y * 46 / 3 - 1, z + jk)
        'ex: ReDim foo.x(y, z)
        'ex: ReDim Preserve foo.x(2400, 1400), bar.y(1263)
        'ex: ReDim Preserve arr(UBound(arr) + 1)
        'ex: ReDim Preserve Query(UBound(Query) + 1)
        'ex: ReDim x(y * 46 / 3 - 1, z + jk)
        '
        '<ReDimElement> ::= <Identifier> [ "." <Identifier>... ] [ <ArrayDimList> ] [ <ObjectCreationExpression> ]
        'note: the optional Preserve token comes right after the ReDim token, and before all of the ReDimElements
        '::= "ReDim" [ "Preserve" ] <ReDimElement> [ "," <ReDimElement>]...

        Dim startIndex As Integer
        Dim lastToken As Token = Nothing
        Dim nextLogicalToken As Token

        ' Preserve can only come right after ReDim, so only the second token is tested for it.
        If Me.TokenCount > 1 Then
            'look for Preserve token
            If Me.SecondLogicalToken.IsPreserveToken Then
                'ex: ReDim Preserve .....
                Me.PreserveSpecified = True
                ' Marks the whole file, not just this line, as needing compiler services.
                Me.File.NeedsCompilerServices = True
                lastToken = Me.SecondLogicalToken
            Else
                'ex: ReDim varName(.....
                Me.PreserveSpecified = False
                lastToken = Me.FirstLogicalToken
            End If
        End If
        'get all variables
        nextLogicalToken = lastToken.NextLogicalToken
        ' Variables run from the token after ReDim or Preserve to the last logical token. For
        ' example, ReDim Preserve x(1), y(2) starts at x.
        startIndex = nextLogicalToken.LogicalLineIndex
        Me.Variables = New ReDimVariableCollection(Me, startIndex, Me.LastLogicalTokenIndex)
        Return True
    End Function

    '---------------------------------------
    '--- conversion
    '---------------------------------------
    'VB
    'VB.NET
    'C#
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim ret As String = ""
        ' Statements are joined by line breaks, one per variable, with no trailing break.
        For Each redimVariable As ReDimVariable In Me.Variables.Contents
            If ret = "" Then
                ret = redimVariable.ToTargetLanguage
            Else
                ret = ret + vbCrLf + redimVariable.ToTargetLanguage
            End If
        Next

        Return ret
    End Function

    '---------------------------------------
    '--- code problems
    '---------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' Every ReDim is recorded as a problem, whether or not Preserve is given.
        InsertLineProblem(Me, ProblemTypes.ReDim, "")
    End Sub


End Class
