Option Explicit On 
Option Strict On

''' <summary>
''' Summary of LabelToken.
''' </summary>
Public NotInheritable Class LabelToken
    Inherits DefiningIdentifierToken

#Region " Fields and Properties "

    Private m_label As LabelToken

#End Region

#Region " Construction "

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

#End Region

#Region "Label keyword test"

    Public Overrides Function IsLabelToken() As Boolean
        Return True
    End Function

#End Region

#Region "Identifier conflict resolution"

    Protected Overrides Sub RenameIfTargetReservedWord()

        ' Value still carries the trailing colon, so the last character is removed before the
        ' reserved-word test. For "case:" the word "case" is checked, and a hit prefixes
        ' TargetSpecialChar to the whole value.
        If IsTargetLanguageReserveWord(Left(Value, Value.Length - 1)) Then
            Value = TargetSpecialChar & Value
        End If

    End Sub

#End Region

#Region "Label name pattern "

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

#End Region

End Class
