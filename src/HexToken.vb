''' <summary>
''' Integer literal token in hex form. Match recognizes strings that begin with "&amp;H", optionally
''' after a leading sign, and ToTargetLanguage rewrites the literal with a "0x" prefix.
''' </summary>
Public NotInheritable Class HexToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub
    Public Overloads Overrides Function IsHexToken() As Boolean
        Return True
    End Function
    'Does the string match a hex token type
    Default Public Overloads ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            Dim mystart As String

            ' Strings shorter than three characters are rejected before slicing, so "&H" alone
            ' never matches.
            If token.Length() < 3 Then
                Return False
            End If
            If HasLeadingSign(token) Then
                mystart = Mid(token, 2, 2)
            Else
                mystart = Left(token, 2)
            End If
            If mystart = "&H" Then
                Return True
            End If
            Return False
        End Get
    End Property
    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Strips the &H or &h prefix, any leftover "&", and the L, S and % type letters in either
        ' case. For example, "&HFFL" becomes "FF" and then "0xFF".
        Dim s As String = Replace(Me.Value, "&H", "")
        s = Replace(s, "&h", "")
        s = Replace(s, "&", "")
        s = Replace(s, "L", "")
        s = Replace(s, "S", "")
        s = Replace(s, "l", "")
        s = Replace(s, "s", "")
        s = Replace(s, "%", "")
        ' When HasLeadingSign reports a sign, the first character stays ahead of "0x", so "-&H1F"
        ' becomes "-0x1F".
        If HasLeadingSign(s) Then
            Return Left(s, 1) & "0x" & Mid(s, 2)
        End If
        Return "0x" & s
    End Function

End Class
