''' <summary>
''' Parses one enum member line into a name and an optional constant expression. It writes the
''' member as a J# static final int or as a plain enum member. For J#, the shared Value counter
''' carries numbering from member to member, so members must be converted in source order.
''' </summary>
Public NotInheritable Class EnumMemberLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    ''' <summary>
    ''' Shared across every enum and instance. It holds the last J# value of the current enum, so
    ''' implicit members continue the count. "A = 5" then "B" gives B = 6. End Enum sets it back
    ''' to -1.
    ''' </summary>
    Public Shared Value As Integer = -1
    Public Overrides Function IsEnumMemberLine() As Boolean
        Return True
    End Function

    Private m_Name As EnumMemberNameToken
    Public Property Name() As EnumMemberNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EnumMemberNameToken)
            m_Name = Value
        End Set
    End Property
    Private m_Expression As ConstantExpressionTokenCollection
    Public Property Expression() As ConstantExpressionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ConstantExpressionTokenCollection)
            m_Expression = Value
        End Set
    End Property

    ''' <summary>
    ''' Name and Expression are cleared first, so a re-parse keeps nothing from an earlier one. A
    ''' lone name succeeds with no expression; otherwise the second token must be "=", and the
    ''' expression runs from the third logical token to the last.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Me.Name = Nothing
        Me.Expression = Nothing
        Me.Name = New EnumMemberNameToken(Me.FirstLogicalToken)
        If LogicalTokenCount <= 1 Then Return True
        If Not Me.SecondLogicalToken.IsEqualsToken Then Return False
        Dim LastLogicalToken As Token = Me.LastLogicalToken
        If IsNothing(LastLogicalToken) Then Return False
        Me.Expression = New ConstantExpressionTokenCollection(Me.Tokens, Me.ThirdLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
        Return True

    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' With the counter at -1: "A" writes "public static final int A = 0;", then "B = 5" sets
        ' the counter to 5, and "C" gets 6.
        If TargetLanguage = TargetLanguageType.JSharp Then
            Dim s As String = "public static final int " & Name.ToTargetLanguage("") & " = "
            If Not Me.Expression Is Nothing Then
                Dim v As String
                v = Me.Expression.ToTargetLanguage("")
                s += v & ";"
                ' Only numeric text moves the counter, and an explicit value sets it.
                ' Symbolic expressions leave it unchanged.
                If IsNumeric(v) Then
                    ' CInt rounds ties to the even integer, so the text 2.5 sets the counter to 2.
                    Dim i As Integer = CInt(v)
                    Value = i
                End If
            Else
                Value += 1
                s += Value.ToString() + ";"
            End If
            Return s
        Else
            ' A comma is added only when the next significant line is another enum member, so the
            ' last member has none; "Red = 1" followed by "Green" gives "Red = 1,".
            Dim s As String = Name.ToTargetLanguage("")
            If Not Me.Expression Is Nothing Then s += " = " & Me.Expression.ToTargetLanguage("")
            If Me.NextSigificantLine.IsEnumMemberLine Then s += ","
            Return s
        End If
    End Function
End Class
