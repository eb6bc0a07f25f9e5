''' <summary>
''' Handles On Error Goto -1, where the minus is a separate subtraction token followed by a token
''' valued 1. Match needs at least five tokens, so reading the fifth is in range, and it does not
''' check for tokens after the fifth. Conversion always emits ProjectData.ClearProjectError(); and
''' sets the file's NeedsCompilerServices flag, because the emitted call uses ProjectData. Problem
''' insertion adds On_Error_Goto_1 after the base problems.
''' </summary>
Public NotInheritable Class OnErrorGotoMinusOneLine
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
    ''' On Error Goto -1</summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 5 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOnToken AndAlso _
               u.SecondLogicalToken.IsErrorToken AndAlso _
               u.ThirdLogicalToken.IsGotoToken AndAlso _
               u.FourthLogicalToken.IsSubtractionToken AndAlso _
               u.FifthLogicalToken.Value = "1" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "Interface Functions"

    ''' <summary>Return actuall Reset Line Error</summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        File.NeedsCompilerServices = True

        Return "ProjectData.ClearProjectError();"
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.On_Error_Goto_1)

    End Sub
#End Region

End Class
