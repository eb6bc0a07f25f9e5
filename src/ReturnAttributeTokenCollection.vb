' Attribute list for a routine's return value: it reuses the base attribute text and adds the
' return: target.
Option Explicit On
Option Strict On


Public NotInheritable Class ReturnAttributeTokenCollection
    Inherits AttributeTokenCollection
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex%, ByVal endIndex%)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        s = MyBase.ToTargetLanguage
        If s = "" Then
            Return ""
        End If
        ' The target is inserted after the first character, so base text "[X]" becomes "[return:
        ' X]". An empty base result stays empty.
        s = Left(s, 1) & "return: " & Mid(s, 2)
        Return s
    End Function
End Class
