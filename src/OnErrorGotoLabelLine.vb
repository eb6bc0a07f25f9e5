''' <summary>
''' On Error Goto with a label target. It becomes an opening try block only when
''' CanConvertToTargetLanguage holds. Otherwise it is written as a warning comment.
''' </summary>
Public NotInheritable Class OnErrorGotoLabelLine
    Inherits OnErrorGotoLine

#Region "Member Variables"
    Private m_Label As IdentifierReferenceToken
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Properties"
    Public Property Label() As IdentifierReferenceToken
        Get
            Return m_Label
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Label = Value
        End Set
    End Property

#End Region

#Region "Interface Functions"
    Public Overrides Function IsOnErrorGotoLabelLine() As Boolean
        Return True
    End Function

#End Region

#Region "Class Attributes"
    ''' <summary>Returns true for a statement of the form 
    ''' On Error Goto X where the X is not 0 and not -1</summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A fourth token of 0 or -1 is excluded, so those forms are left to their own line
            ' classes.
            If u.LogicalTokenCount <> 4 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOnToken AndAlso _
               u.SecondLogicalToken.IsErrorToken AndAlso _
               u.ThirdLogicalToken.IsGotoToken AndAlso _
               u.FourthLogicalToken.Value <> "0" AndAlso _
               u.FourthLogicalToken.Value <> "-1" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "Parse Functions"
    Protected Overrides Function Parse() As Boolean
        'When we get an OnErrorGotoLabelLine we will fill it with the label we are going to.
        Label = New IdentifierReferenceToken(FourthLogicalToken)

        Return True
    End Function
#End Region

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            ' Significance is recomputed on every read, and the check also marks the target label
            ' line.
            If CanConvertToTargetLanguage() Then
                Return True
            End If

            Return False
        End Get
    End Property

    Private Function CanConvertToTargetLanguage() As Boolean
        ' Precondition: the line must be inside a routine, because the result is used without a
        ' Nothing check.
        Dim routineLine As RoutineLineAbstract = ContainingRoutineLine()
        Dim onErrorGotoLabelLines As ArrayList = routineLine.OnErrorGotoLabelLines()

        'Now we can only convert the "On error goto label" if there is only one "On error goto label" in the routine
        If onErrorGotoLabelLines.Count <> 1 Then
            Return False
        End If

        'Can only convert if have the target label
        'and the label is prior to our textual seq# (if we go backwards, we have a while/do loop
        ' where the code detects the error in one iteration and returns early in the next.
        ' this is the wait to wait for input technique)
        ' and the label is in the same lexical block (ie the Try{...}catch{...} statement
        ' is placed in the same lexical block as the label).
        Dim myLabelLine As LabelLine = Nothing
        Dim candidateLine As LabelLine
        Dim labelLines As ArrayList = routineLine.LabelLines()
        For Each candidateLine In labelLines
            ' Label names are stored with their trailing colon, so a colon is appended and the
            ' comparison ignores case. For example, label ErrH matches a line named errh:.
            If candidateLine.Name.Value.ToUpper = Label.Value.ToUpper & ":" Then
                myLabelLine = candidateLine
                Exit For
            End If
        Next

        If IsNothing(myLabelLine) Then
            Return False
        ElseIf LineNumber > myLabelLine.LineNumber Then
            Return False
        ElseIf Parent IsNot myLabelLine.Parent Then
            Return False
        Else
            ' Side effect: the label line is flagged every time this check succeeds, whether it is
            ' called from IsSignificant, ToTargetLanguage or both.
            myLabelLine.TargetOfOnErrorGoto = True
            Return True
        End If
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If CanConvertToTargetLanguage() Then
            ' Only the try keyword and its opening brace are written here.
            Return "try" & vbCrLf & "{"
        Else
            ' The warning event is raised on each conversion that fails the check.
            Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.WarningOnErrorGoto)

            Return "//On Error Goto " & Label.ToTargetLanguage & " LorneRex Warning: " & "On Error Goto not supported in " & TargetLanguageName
        End If
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' The problem's long description is filled in with the label text.
        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.On_Error_Goto_Label, ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.On_Error_Goto_Label, Label.Value))
    End Sub
End Class
