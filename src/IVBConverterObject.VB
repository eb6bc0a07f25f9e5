Public Interface IVBConverterObject

    Function IsIdentifierToken() As Boolean
    Function IsTypeLine() As Boolean
    Function IsClassLine() As Boolean
    Function ToTargetLanguage(Optional ByVal _
            qualifier As String = "") As String

End Interface
