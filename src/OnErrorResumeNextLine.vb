''' <summary>
''' Handles Resume Next. Match accepts either Resume Next as the first two tokens or On Error Resume
''' Next as the first four. A line with fewer than two tokens fails at once. One that is not Resume
''' Next and has fewer than four fails before the third and fourth tokens are read. For example,
''' Resume Next (two tokens) takes the first branch. The statement is not converted:
''' ToTargetLanguage raises WarningOnErrorResumeNext and returns it as a // comment with a warning
''' naming TargetLanguageName. IsSignificant is always False, and InsertVBCodeProblems adds
''' On_Error_Resume_Next.
''' </summary>
Public NotInheritable Class OnErrorResumeNextLine
    Inherits OnErrorLine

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
    ''' On Error Resume Next</summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            If u.FirstLogicalToken.IsResumeToken AndAlso u.SecondLogicalToken.IsNextToken Then
                Return True
            ElseIf u.LogicalTokenCount < 4 Then
                Return False
            ElseIf u.FirstLogicalToken.IsOnToken AndAlso _
                   u.SecondLogicalToken.IsErrorToken AndAlso _
                   u.ThirdLogicalToken.IsResumeToken AndAlso _
                   u.FourthLogicalToken.IsNextToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.WarningOnErrorResumeNext)

        Return "//On Error Resume Next" & " LorneRex Warning: " & "On Error Resume Next not supported in " & TargetLanguageName

    End Function

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.On_Error_Resume_Next)

    End Sub
#End Region
End Class
