''' <summary>
''' Stores an integer count behind a property that accepts any value, and Describe turns 1 into
''' "one", 2 into "two" and every other integer, zero and negatives included, into "many".
''' </summary>
Public Class Counter
    Private m_Count As Integer

    Public Property Count() As Integer
        Get
            Return m_Count
        End Get
        Set(ByVal Value As Integer)
            m_Count = Value
        End Set
    End Property

    Public Function Describe(ByVal kind As Integer) As String
        Select Case kind
            Case 1
                Return "one"
            Case 2
                Return "two"
            Case Else
                Return "many"
        End Select
    End Function
End Class
