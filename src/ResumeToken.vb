Option Explicit On
Option Strict On


''' <summary>
''' Keyword token for Resume: the IsResumeToken override answers True and Keyword gives the fixed
''' text.
''' </summary>
Public NotInheritable Class ResumeToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub
    Public Overrides Function IsResumeToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Resume"
        End Get
    End Property
End Class
