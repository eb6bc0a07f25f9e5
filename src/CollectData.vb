''' <summary>
''' Gathers the fields of a usage, registration or conversion report into one URL-encoded
''' string that PostData sends.
''' </summary>
Public Class CollectData

    ''' <summary>
    ''' The string is appended to the address of an HTTP GET, so it starts with "?".
    ''' </summary>
    Public Const GET_ As String = "GET"

    ''' <summary>
    ''' The string is the form-encoded body of an HTTP POST, without a leading "?".
    ''' </summary>
    Public Const POST As String = "POST"

    ''' <summary>
    ''' Every value is URL-encoded, and each pair is joined to the last with "&amp;". With a
    ''' project, its file name, line counts and conversion time are added; with Nothing they are
    ''' left out. The final flag is sent as "True" or "False".
    ''' </summary>
    Public Function GetParameterString(ByVal method As String, ByVal publisherCode As String, ByVal publisherPassword As String, _
      ByVal cmdAction As String, ByVal pgm As String, ByVal pgmVersion As String, ByVal registrationCode As String, _
      ByVal regEmail As String, ByVal proj As VBProjectFile, ByVal final As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        AddParameter(sb, "publisher", publisherCode)
        AddParameter(sb, "password", publisherPassword)
        AddParameter(sb, "action", cmdAction)
        AddParameter(sb, "program", pgm)
        AddParameter(sb, "version", pgmVersion)
        AddParameter(sb, "regcode", registrationCode)
        AddParameter(sb, "email", regEmail)
        If Not (proj Is Nothing) Then
            AddParameter(sb, "project", proj.FileNameWithoutDirectory())
            AddParameter(sb, "vblines", proj.NbrPhysicalLines.ToString)
            AddParameter(sb, "targetlines", proj.NbrTargetLines().ToString)
            AddParameter(sb, "errorlines", proj.NbrTargetLinesInError().ToString)
            AddParameter(sb, "seconds", proj.ElapsedTime.ToString(Globalization.CultureInfo.InvariantCulture))
        End If
        AddParameter(sb, "final", final.ToString)
        If (method = GET_) Then
            Return "?" & sb.ToString
        Else
            Return sb.ToString
        End If
    End Function

    Private Sub AddParameter(ByVal sb As System.Text.StringBuilder, ByVal name As String, ByVal value As String)
        If (sb.Length > 0) Then sb.Append("&")
        sb.Append(System.Web.HttpUtility.UrlEncode(name))
        sb.Append("=")
        sb.Append(System.Web.HttpUtility.UrlEncode(value))
    End Sub

End Class
