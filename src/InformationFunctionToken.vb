' Abstract base that marks every information function keyword token through
' IsInformationFunctionToken.
Option Strict On
Option Explicit On

Public MustInherit Class InformationFunctionToken
    Inherits KeywordToken
    Protected Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsInformationFunctionToken() As Boolean
        Return True
    End Function
End Class
