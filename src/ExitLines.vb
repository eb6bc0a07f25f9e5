''' <summary>
''' Line types for each VB Exit statement. Routine exits (Function, Sub, Property) become return
''' statements, and Exit Function returns either the generated returnValue variable or a default for
''' the function's converted type. Block exits (For, Select, Do, While, Try) share
''' ExitAggregrateLine. That class emits break;, or a C# goto once GenerateLabelIfNecessary has set
''' GotoLabel to a label placed after the block's closing line. Each subclass supplies the base
''' label text through GeneratedLabel.
''' </summary>
Public NotInheritable Class ExitFunctionLine
    Inherits ExitRoutineLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitFunctionLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim r As RoutineLineAbstract = ContainingRoutineLine()
        If r.IsFunctionLine() Then
            Dim function2 As FunctionLine = CType(r, FunctionLine)
            ' When the function keeps its result in a generated variable, the exit returns that
            ' variable so the value assigned so far is kept; otherwise a default for the return
            ' type is returned.
            If function2.GenerateReturnVariable Then
                Return "return returnValue;"
            Else
                ' The VB type is first converted to target-language text, and DefaultValueForType
                ' picks the value from that text.
                Dim T As String = CType(function2.Type, IVBConverterObject).ToTargetLanguage("")
                Return "return " + DefaultValueForType(T) + ";"
            End If
        Else
            Return "return;"
        End If
    End Function

    Overrides Function GeneratedLabel() As String
        Return "endOfFunction:"
    End Function

    Public Overloads Overrides Sub InsertVBCodeProblems()
        ' Base problems are recorded first, then Exit_Function is flagged against this line;
        ' ExitPropertyLine does the same with Exit_Property.
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.Exit_Function, "")
    End Sub

End Class

Public NotInheritable Class ExitSubLine
    Inherits ExitRoutineLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Overrides Function GeneratedLabel() As String
        Return "endOfSub:"
    End Function

End Class

Public NotInheritable Class ExitPropertyLine
    Inherits ExitRoutineLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Overrides Function GeneratedLabel() As String
        Return "endOfProperty:"
    End Function

    Public Overloads Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.Exit_Property, "")
    End Sub

End Class

Public NotInheritable Class ExitSelectLine
    Inherits ExitAggregrateLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Overrides Function GeneratedLabel() As String
        Return "endOfSelect:"
    End Function

End Class

Public NotInheritable Class ExitDoLine
    Inherits ExitAggregrateLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Overrides Function GeneratedLabel() As String
        Return "endOfDoLoop:"
    End Function

End Class

Public NotInheritable Class ExitWhileLine
    Inherits ExitAggregrateLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Overrides Function GeneratedLabel() As String
        Return "endOfWhileLoop:"
    End Function

End Class

Public NotInheritable Class ExitTryLine
    Inherits ExitAggregrateLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Overrides Function GeneratedLabel() As String
        Return "endOfTry:"
    End Function

End Class

''' <summary>
''' Routine exits convert to a plain return;, which ExitFunctionLine overrides to return a value.
''' </summary>
Public MustInherit Class ExitRoutineLine
    Inherits ExitAggregrateLine

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "return;"
    End Function

    Public Overrides Function IsExitRoutineLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' Skips this exit when the line just before it is already an exit or a return, because
            ' that earlier statement has left the routine and a second return would be
            ' unreachable.
            Dim previousAction As LogicalLine = PreviousLogicalLine
            If IsNothing(previousAction) Then
                Return True
            ElseIf previousAction.IsExitRoutineLine() OrElse previousAction.IsReturnLine() Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
End Class

Public MustInherit Class ExitAggregrateLine
    Inherits LogicalLine

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Sub New()
        MyBase.New()
    End Sub

    Public MustOverride Function GeneratedLabel() As String

    ''' <summary>
    ''' Empty means the exit leaves only its immediately enclosing block; otherwise this is the
    ''' label, without its colon, that the goto targets.
    ''' </summary>
    Private m_GotoLabel As String
    Public Property GotoLabel() As String
        Get
            Return m_GotoLabel
        End Get
        Set(ByVal Value As String)
            m_GotoLabel = Value
        End Set
    End Property


    ''' <summary>
    ''' Exit lines are accepted as the last statement of a Case block.
    ''' </summary>
    Public Overloads Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Public Overrides Function IsExitAggregateLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Fixed at False, so GenerateLabelIfNecessary leaves GotoLabel empty and ToTargetLanguage
    ''' emits break;.
    ''' </summary>
    Public Function IsComplexExit() As Boolean
        Return False
    End Function

    Public Sub GenerateLabelIfNecessary()
        If Not IsComplexExit() Then
            GotoLabel = ""
        Else
            Dim targetGoToLabel As String = GeneratedLabel()

            Dim containingAggregateLine As NamedAggregrateLogicalLine
            Dim l As LogicalLine
            Dim collisions As New Hashtable
            ' Labels already in use are read from the nearest containing named aggregate line. The
            ' table is shared by reference, so labels added below are seen by later exits; without
            ' such a line an empty local table is used.
            For Each l In ContainingLines
                If l.IsNamedAggregateLogicalLine() Then
                    containingAggregateLine = CType(l, NamedAggregrateLogicalLine)
                    collisions = containingAggregateLine.Labels
                    Exit For
                End If
            Next

            Dim offset As Integer = 0
            Dim testLabel As String = targetGoToLabel
            ' A counter replaces the trailing colon until the name is free: if "endOfForLoop:" is
            ' taken, the next tries are "endOfForLoop1:", "endOfForLoop2:" and so on.
            While collisions.ContainsKey(testLabel)
                offset = offset + 1
                testLabel = Left(targetGoToLabel, targetGoToLabel.Length - 1) + offset.ToString() + ":"
            End While

            ' Walks forward to the closing line of a block whose exit type is this class, giving
            ' up at the end of the routine.
            Dim al As LogicalLine = NextLogicalLine
            While Not IsNothing(al)
                If al.IsAggregateClosureLine AndAlso CType(al, AggregateClosureLine).StartingLine.ExitLineType() Is Me.GetType() Then
                    ' An existing label right after the closure is reused. Otherwise a new label
                    ' line is inserted there and registered, so other exits do not take the same
                    ' name.
                    If al.NextSigificantLine().IsLabelLine Then
                        testLabel = CType(CType(al.NextSigificantLine, LabelLine).Name, IdentifierToken).Value
                        Exit While
                    Else
                        al.AddSubsequentLabelLine(testLabel)
                        collisions.Add(testLabel, testLabel)
                        Exit While
                    End If
                Else
                    al = al.NextLogicalLine
                    If al.IsEndRoutineLine Then
                        Exit While
                    End If
                End If
            End While

            'Trim trailing ":"
            GotoLabel = Left(testLabel, testLabel.Length - 1)
        End If
    End Sub


    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' An empty label gives a plain break;. With a label, C# jumps with goto, while other
        ' target languages get break; plus a warning carrying the original VB text, because break
        ' leaves only the innermost block.
        If GotoLabel = "" Then
            Return "break;"
        Else
            If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                Return "goto " + GotoLabel + ";"
            Else
                Return "break; //Warning - can't break out of anything other than immediate enclosing block.  Original line: " + Text
            End If
        End If
    End Function

End Class
