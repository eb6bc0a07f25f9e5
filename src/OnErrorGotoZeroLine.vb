''' <summary>
''' Handles On Error Goto 0. Match needs exactly four tokens with a fourth token valued 0;
''' OnErrorGotoLabelLine rejects that value, which keeps the two forms apart. Conversion emits the
''' same ProjectData.ClearProjectError(); call as the -1 form and sets File.NeedsCompilerServices.
''' InsertVBCodeProblems adds On_Error_Goto_0 after the base problems.
''' </summary>
Public NotInheritable Class OnErrorGotoZeroLine
    Inherits OnErrorGotoLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Class Attributes"
    ''' <summary>Returns true for a statement of the form 
    ''' On Error Goto 0 </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount <> 4 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOnToken AndAlso _
               u.SecondLogicalToken.IsErrorToken AndAlso _
               u.ThirdLogicalToken.IsGotoToken AndAlso _
               u.FourthLogicalToken.Value = "0" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        File.NeedsCompilerServices = True

        Return "ProjectData.ClearProjectError();"
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.On_Error_Goto_0)

    End Sub
#End Region

End Class
