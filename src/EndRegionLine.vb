''' <summary>
''' Recognises the pound-End Region directive and writes the C#-style #endregion in its place;
''' ClosesLine pairs it with RegionLine.
''' </summary>
Public NotInheritable Class EndRegionLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(RegionLine)
        End Get
    End Property
    ''' <summary>
    ''' Needs at least two logical tokens: a pound-End token followed by a Region token. Anything
    ''' else fails, including a lone pound-End.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsPoundEndToken AndAlso u.SecondLogicalToken.IsRegionToken Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The qualifier and the line's tokens are not used; the output is always the fixed text
    ''' #endregion.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        s = "#endregion"
        Return s
    End Function
End Class
