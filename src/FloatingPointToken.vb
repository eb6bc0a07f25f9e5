''' <summary>
''' A literal floating-point number
''' </summary>
Public NotInheritable Class FloatingPointToken
    Inherits NumericToken


    '==========================================================================
    ' Construction
    '==========================================================================
    ' Constructs an empty FloatingPointToken
    Public Sub New()
        MyBase.New()
    End Sub

    ' Constructs a FloatingPointToken from the given Token
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overloads Overrides Function IsFloatingPointToken() As Boolean
        Return True
    End Function
    ' Constructs a FloatingPointToken from the given double
    Public Sub New(ByVal d As Double)
        Me.New()
        Value = d.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    ' Constructs a FloatingPointToken
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub


    '==========================================================================
    ' Operations
    '==========================================================================
    ' Returns true if the given token string appears to be a floating point number.  
    ' Note that this must handle cases where the number is preceeded by a 
    ' unary minus, unary plus sign, or grouping less-than character
    Default Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            ' A lone "+" or "-" is not a number. The sign is stripped only for the leading-digit
            ' test; the suffix scan below still looks at the whole token. For example, "-1.5"
            ' gives "1.5", which starts with a digit and contains ".", so it matches.
            Dim neg As String
            If HasLeadingSign(token) Then
                If token.Length = 1 Then Return False
                neg = Right(token, token.Length - 1)
            Else
                neg = token
            End If
            If IsDigit(Left(neg, 1)) Then
                ' A digit string with no "E" and no "." (for example "12") is left for the integer
                ' token. Only uppercase "E" is tested here.
                If token.IndexOfAny("E.".ToCharArray()) >= 0 Then
                    ' We can't have any left over characters except for the allowed suffix letters
                    Dim c As Char
                    For Each c In token.ToCharArray()
                        ' Non-letters such as "!", "#", "%", "+", "-" pass this scan. Only letters
                        ' outside D, E, F, I, L, R, S reject the token.
                        If Char.IsLetter(c) Then
                            If c <> "D"c AndAlso c <> "E"c AndAlso c <> "F"c AndAlso c <> "I"c AndAlso c <> "L"c AndAlso c <> "R"c AndAlso c <> "S"c Then
                                Return False
                            End If
                        End If
                    Next
                    Return True
                Else
                    Return False
                End If
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Some literal suffixes are not recognized in C#, so strip them here
        Dim result As String = Replace(Value, " ", "")
        result = Replace(result, "R", "")
        result = Replace(result, "D", "")
        result = Replace(result, "I", "")
        result = Replace(result, "L", "")
        result = Replace(result, "S", "")
        result = Replace(result, "!", "")
        result = Replace(result, "#", "")
        result = Replace(result, "%", "")

        ' If the selfToken is the second argument of a Font constructor and
        ' it's not a String literal, add the suffix F (floating-point number)
        If IsSecondArgOfFontConstructor() AndAlso Not result Like "*F" Then
            result += "F"
        End If
        Return result
    End Function


    ''' <summary>
    ''' Walks backward from this token and requires exactly: New, Font or System.Drawing.Font, "(",
    ''' a string literal, ",". Running off the start of the line at any step yields False.
    ''' </summary>
    Private Function IsSecondArgOfFontConstructor() As Boolean
        Dim fontToken As Token = PrevLogicalToken
        If fontToken Is Nothing Then Return False
        If Not (fontToken.IsCommaToken()) Then
            Return False
        End If

        fontToken = fontToken.PrevLogicalToken
        If fontToken Is Nothing Then Return False
        If Not (fontToken.IsStringToken()) Then
            Return False
        End If

        fontToken = fontToken.PrevLogicalToken
        If fontToken Is Nothing Then Return False
        If Not (fontToken.IsLeftParenToken()) Then
            Return False
        End If

        fontToken = fontToken.PrevLogicalToken
        If fontToken Is Nothing Then Return False
        If Not (fontToken.IsIdentifierReferenceToken()) Then
            Return False
        End If

        If fontToken.Value <> "System.Drawing.Font" AndAlso fontToken.Value <> "Font" Then
            Return False
        End If

        fontToken = fontToken.PrevLogicalToken
        If fontToken Is Nothing Then Return False
        If Not (fontToken.IsNewToken()) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Always reports Double, whatever suffix the literal carried.
    ''' </summary>
    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Double))
    End Function

End Class
