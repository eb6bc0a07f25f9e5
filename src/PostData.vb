''' <summary>
''' Sends a string built by CollectData to a report address by HTTP GET or POST. Failures are
''' not caught here: they reach the caller, which swallows them.
''' </summary>
Public Class PostData

    ''' <summary>
    ''' Starts as the "PostCgi" value of the "Settings" section under AppName, read once per
    ''' instance; when that is unset it is empty, and a request to it fails. Callers may set
    ''' another address before sending.
    ''' </summary>
    Public postCgi As String = GetSetting(AppName, "Settings", "PostCgi", "")

    ''' <summary>
    ''' Requests postCgi followed directly by param, which must already hold its "?". The
    ''' response is closed unread.
    ''' </summary>
    Public Sub GetMethod(ByVal param As String)
        Dim request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(postCgi & param), System.Net.HttpWebRequest)
        request.Method = "GET"
        request.GetResponse().Close()
    End Sub

    ''' <summary>
    ''' Posts param as an application/x-www-form-urlencoded body to postCgi. The response is
    ''' closed unread.
    ''' </summary>
    Public Sub PostMethod(ByVal param As String)
        Dim body() As Byte = System.Text.Encoding.ASCII.GetBytes(param)
        Dim request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(postCgi), System.Net.HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        request.ContentLength = body.Length
        Dim requestStream As IO.Stream = request.GetRequestStream()
        Try
            requestStream.Write(body, 0, body.Length)
        Finally
            requestStream.Close()
        End Try
        request.GetResponse().Close()
    End Sub

End Class
