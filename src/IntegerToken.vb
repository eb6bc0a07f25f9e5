Option Strict On
Option Explicit On 

Imports System.Text.RegularExpressions
Imports EnvDTE

''' <summary>
''' Integer literal token. Match decides whether a piece of source text is an integer literal, and
''' ToTargetLanguage strips any type suffix from its Value.
''' </summary>
Public NotInheritable Class IntegerToken
    Inherits IntegerTypeToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

    Public Sub New(ByVal t As Token)

        MyBase.New(t)

    End Sub

    ''' <summary>
    ''' Builds a literal from a number, so New IntegerToken(42) holds the Value "42".
    ''' </summary>
    Public Sub New(ByVal i As Integer)

        Me.New()

        Value = CType(i, String)

    End Sub

#End Region

    Public Overrides Function IsIntegerToken() As Boolean

        Return True

    End Function

#Region "Integer Pattern "

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub


    Default Public ReadOnly Property Match(ByVal token As String) As Boolean
        Get

            Dim numberToken As String

            ' A lone sign such as "-" is not a number. Otherwise the sign is dropped, so "-42" is
            ' tested as "42".
            If HasLeadingSign(token) Then
                If token.Length() = 1 Then
                    Return False
                Else
                    numberToken = Right$(token, token.Length() - 1)
                End If
            Else
                numberToken = token
            End If

            ' The unsigned text must start with a digit. Any "E" or "." anywhere in the token
            ' marks a floating or exponent form, so "42" matches while "1.5" and "1E3" do not.
            If IsDigit(Left$(numberToken, 1)) Then
                If token.IndexOfAny("E.".ToCharArray()) >= 0 Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If

        End Get
    End Property

#End Region

#Region " ToTargetLanguage "

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim result As String

        ' Spaces and every suffix character are removed in turn, so "12S" becomes "12", "7&"
        ' becomes "7" and "3%" becomes "3".
        result = Replace(Value, " ", "")
        result = Replace(result, "S", "")
        result = Replace(result, "I", "")
        result = Replace(result, "L", "")
        result = Replace(result, "R", "")
        result = Replace(result, "%", "")
        result = Replace(result, "!", "")
        result = Replace(result, "#", "")
        result = Replace(result, "&", "")

        Return result

    End Function

#End Region

End Class
