''' <summary>
''' Abstract base for shift operator tokens; each subclass answers True to IsShiftToken.
''' </summary>
Public MustInherit Class ShiftToken
    Inherits OperatorToken

#Region " IsShiftToken() "
    Public Overrides Function IsShiftToken() As Boolean
        Return True
    End Function
#End Region

End Class
