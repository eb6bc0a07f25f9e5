''' <summary>
''' A string literal token. Each assignment to Value rebuilds TargetLanguageString, and
''' ToTargetLanguage returns that cached text. The escaping first doubles backslashes, so the
''' escapes added afterwards are not doubled again. It then turns VB's doubled quote into \" and
''' each apostrophe into \', and finally wraps the result in double quotes. For example, a value of
''' a""b\c becomes "a\"b\\c". ToVB instead wraps the raw Value in quotes. ToCharacterToken builds a
''' CharacterToken at the same position with the same value. Definition always reports the external
''' String type.
''' </summary>
Public Class StringToken
    Inherits LiteralToken

    Private m_TargetLanguageString As String

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, ByVal tokenValue As String, ByVal isInAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, tokenValue, isInAttribute)
    End Sub

    Public Sub New(ByVal s As String)
        Me.new()
        Me.Value = s
    End Sub

    Property TargetLanguageString() As String
        Get
            TargetLanguageString = m_TargetLanguageString
        End Get
        Set(ByVal Value As String)
            m_TargetLanguageString = Value
        End Set
    End Property

    Public Overrides Function IsStringToken() As Boolean
        Return True
    End Function

    Public ReadOnly Property ToCharacterToken() As CharacterToken
        Get
            Dim ct As CharacterToken

            ct = New CharacterToken(LogicalLineTokenCollection, _
                LogicalLineIndex, Value, IsInAttribute)
            Return ct
        End Get
    End Property

    Private Sub StoreTargetLanguageString()
        Dim s As String

        s = Replace(Value, "\", "\\")
        s = Replace(s, """""", "\""")
        s = Replace(s, "'", "\'")
        TargetLanguageString = """" & s & """"
    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return TargetLanguageString
    End Function

    Public Overrides ReadOnly Property ToVB() As String
        Get
            Return """" & Value & """"
        End Get
    End Property

    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(String))
    End Function

    Public Overrides Property Value() As String
        Get
            Value = MyBase.Value
        End Get
        Set(ByVal v As String)
            MyBase.Value = v

            ' Create the TargetLanguageText.

            StoreTargetLanguageString()
        End Set
    End Property
End Class
