''' <summary>
''' Abstract base of the On Error Goto lines. Match needs at least four tokens and checks only On,
''' Error and Goto, never the target. It therefore also accepts every form the subclasses take: a
''' label (exactly four tokens), 0 (exactly four), and -1, which is five tokens because the minus
''' sign is its own token.
''' </summary>
Public MustInherit Class OnErrorGotoLine
    Inherits OnErrorLine

#Region "Constructors"
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region "Class Attributes"

    ''' <summary>Returns true for a statement of the form 
    ''' On Error Goto X</summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 4 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOnToken AndAlso _
               u.SecondLogicalToken.IsErrorToken AndAlso _
               u.ThirdLogicalToken.IsGotoToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

End Class
