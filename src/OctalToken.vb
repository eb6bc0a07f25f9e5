''' <summary>
''' Octal literal token. VB writes it with the &amp;O prefix, and the target writes it with a
''' leading 0, so &amp;O17 becomes 017.
''' </summary>
Public NotInheritable Class OctalToken
    Inherits IntegerTypeToken

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
#End Region

#Region "Class Attributes"

    ''' <summary>Identifies the Token as a Octal Token</summary>
    Public Overrides Function IsOctalToken() As Boolean
        Return True
    End Function

    ''' <summary>Returns true if the passed token contains a valid Octal value</summary>
    Public Shadows ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' The shortest accepted value is three characters, the prefix plus one digit, such as
            ' &O7.
            If token.Length < 3 Then
                Return False
            End If

            Dim l1 As String
            ' When a sign is present, the prefix starts at the second character, so -&O7 is tested
            ' as &O.
            If HasLeadingSign(token) Then
                l1 = Mid(token, 2, 2)
            Else
                l1 = Left(token, 2)
            End If

            If l1 = "&O" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Drops any sign and the two prefix characters. For &O17 that leaves 17, which is returned as 017.
        Dim strSign As String = ""
        If HasLeadingSign(Me.Value) Then strSign = Strings.Left(Me.Value, 1)
        Dim strValue As String = Strings.Right(Me.Value, Me.Value.Length - 2 - strSign.Length)

        Return strSign & "0" & strValue
    End Function
#End Region

End Class
