''' <summary>
''' Option Compare line, derived directly from OptionLine. Match requires Option then Compare as the
''' first two tokens, with a two-token minimum guarding the reads. The inherited Parse stores the
''' third token as Value, and OptionLine suppresses conversion.
''' </summary>
Public NotInheritable Class OptionCompareLine
    Inherits OptionLine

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
    ''' Option Compare ...</summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOptionToken AndAlso u.SecondLogicalToken.IsCompareToken Then
                Return True
            Else
                Return False
            End If

        End Get
    End Property
#End Region

End Class
