' Holds the details of a failed name resolution: the term that failed, the term before it and how
' that term was resolved, the source line, the file and the kind of failure. Each Set…Error method
' records one kind of failure and fills only the fields it has data for. Equals compares every
' field, so two records match only when all of them agree.
Option Explicit On
Option Strict On

Public NotInheritable Class ResolutionError
    Inherits VBConverterObject
    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Unlike the other setters, this one reads term and its logical line without checking for
    ''' Nothing, so both must be present.
    ''' </summary>
    Public Sub SetFirstTermError(ByVal term As Term)
        ErrorType = ResolutionErrorType.FirstTerm
        Me.Term = term.Term
        LineNumber = term.LogicalLine.LineNumber
        LineText = term.LogicalLine.Text
    End Sub
    ''' <summary>
    ''' Set the error type as TermFromDefinition with term being the
    ''' term that had the problem.
    ''' </summary>
    Public Sub SetTermFromDefinitionError(ByVal term As Term)
        ' The error type is set before the Nothing check. A call with no term therefore still
        ' yields a TermFromDefinition record, with every other field left unchanged.
        ErrorType = ResolutionErrorType.TermFromDefinition
        If term Is Nothing Then Exit Sub
        Me.Term = term.Term
        If Not term.PreviousTerm Is Nothing Then
            PrevTerm = term.PreviousTerm.Term
            PrevTermResolutionType = term.PreviousTerm.ResolutionType
            ' PrevTermDef is filled only here; the namespace variant never sets it.
            If Not term.PreviousTerm.Definition Is Nothing Then
                PrevTermDef = term.PreviousTerm.Definition.FullName
            End If
        End If
        If Not term.LogicalLine Is Nothing Then
            LineNumber = term.LogicalLine.LineNumber
            LineText = term.LogicalLine.Text
        End If

    End Sub

    Public Sub SetTermFromNamespaceError(ByVal term As Term, ByVal identifier As String)
        ErrorType = ResolutionErrorType.TermFromNamespace
        ' The identifier that was not found is kept even when term is Nothing, because it is
        ' assigned before the early exit.
        Me.Identifier = identifier
        If term Is Nothing Then Exit Sub
        Me.Term = term.Term
        If Not term.PreviousTerm Is Nothing Then
            PrevTerm = term.PreviousTerm.Term
            PrevTermResolutionType = term.PreviousTerm.ResolutionType
        End If
        If Not term.LogicalLine Is Nothing Then
            LineNumber = term.LogicalLine.LineNumber
            LineText = term.LogicalLine.Text
        End If
    End Sub

    ''' <summary>
    ''' None of the Set…Error methods assign this, and Equals compares it by reference.
    ''' </summary>
    Private m_FileInfo As VBFileInfo
    Public Property FileInfo() As VBFileInfo
        Get
            FileInfo = m_FileInfo
        End Get
        Set(ByVal Value As VBFileInfo)
            Me.m_FileInfo = Value
        End Set
    End Property
    Private m_PrevTermResolutionType As ModResolutionTypes.ResolutionType
    Public Property PrevTermResolutionType() As ModResolutionTypes.ResolutionType
        Get
            Return Me.m_PrevTermResolutionType
        End Get
        Set(ByVal Value As ModResolutionTypes.ResolutionType)
            Me.m_PrevTermResolutionType = Value
        End Set
    End Property

    Private m_ErrorType As ModMain.ResolutionErrorType
    Public Property ErrorType() As ModMain.ResolutionErrorType
        Get
            Return Me.m_ErrorType
        End Get
        Set(ByVal Value As ModMain.ResolutionErrorType)
            Me.m_ErrorType = Value
        End Set
    End Property
    Private m_Term As String
    Public Property Term() As String
        Get
            Return Me.m_Term
        End Get
        Set(ByVal Value As String)
            Me.m_Term = Value
        End Set
    End Property
    Private m_PrevTerm As String
    Public Property PrevTerm() As String
        Get
            PrevTerm = Me.m_PrevTerm
        End Get
        Set(ByVal Value As String)
            Me.m_PrevTerm = Value
        End Set
    End Property
    Private m_PrevTermDef As String
    Public Property PrevTermDef() As String
        Get
            PrevTermDef = Me.m_PrevTermDef
        End Get
        Set(ByVal Value As String)
            Me.m_PrevTermDef = Value
        End Set
    End Property
    Private m_LineText As String
    Public Property LineText() As String
        Get
            Return Me.m_LineText
        End Get
        Set(ByVal Value As String)
            Me.m_LineText = Value
        End Set
    End Property
    Private m_LineNumber As Integer
    Public Property LineNumber() As Integer
        Get
            Return Me.m_LineNumber
        End Get
        Set(ByVal Value As Integer)
            Me.m_LineNumber = Value
        End Set
    End Property
    Private m_Identifier As String
    Public Property Identifier() As String
        Get
            Return Me.m_Identifier
        End Get
        Set(ByVal Value As String)
            Me.m_Identifier = Value
        End Set
    End Property
    ''' <summary>
    ''' This overloads Object.Equals rather than overriding it, so it runs only when the argument is
    ''' statically typed ResolutionError, and r must not be Nothing. String fields use VB string
    ''' comparison, under which Nothing equals "", so an unset Term matches an empty one. FileInfo
    ''' must be the very same object.
    ''' </summary>
    Public Function Equals(ByVal r As ResolutionError) As Boolean
        If Me.Term <> r.Term Then Return False
        If Me.PrevTermDef <> r.PrevTermDef Then Return False
        If Me.PrevTerm <> r.PrevTerm Then Return False
        If Me.Identifier <> r.Identifier Then Return False
        If Me.PrevTermResolutionType <> r.PrevTermResolutionType Then Return False
        If Me.LineText <> r.LineText Then Return False
        If Me.LineNumber <> r.LineNumber Then Return False
        If Me.FileInfo IsNot r.FileInfo Then Return False
        If Me.ErrorType <> r.ErrorType Then Return False
        Return True
    End Function
End Class
