''' <summary>
''' Holds a logical condition as a slice of another token collection, taken between a start index
''' and an end index. Conversion uses the base collection's output, except for the JSharp target,
''' where a dedicated string-comparison form is tried first.
''' </summary>
Public Class LogicalTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, _
            ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") _
                As String

        Dim targetExpression As String
        Dim stringComparison As String
        Dim isStringComparison As Boolean
        If TargetLanguage = TargetLanguageType.JSharp Then
            stringComparison = ConvertJSharpStringComparison(isStringComparison)
            ' ConvertJSharpStringComparison reports through its ByRef flag whether it recognised a
            ' string comparison. Its text is used only when the flag is set; otherwise the plain
            ' base conversion is returned.
            If isStringComparison Then Return stringComparison
            Return MyBase.ToTargetLanguage()
        End If
        targetExpression = MyBase.ToTargetLanguage()
        Return targetExpression

    End Function

End Class
