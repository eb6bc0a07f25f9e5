''' <summary>
''' Abstract base of every On Error statement line. Match returns True when the first two logical
''' tokens are On and Error. The count check comes first so that reading the second token stays in
''' range; a one-token line returns False.
''' </summary>
Public MustInherit Class OnErrorLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"
    Protected Sub New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Class Attributes"

    ''' <summary>Returns true for a statement of the form 
    ''' On Error ...</summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            If u.FirstLogicalToken.IsOnToken AndAlso _
               u.SecondLogicalToken.IsErrorToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

End Class
