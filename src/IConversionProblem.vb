''' <summary>
''' Reported problem that adds error text and a suggested action.
''' </summary>
Public Interface IConversionProblem
    Inherits IProblem

    Function SuggestedAction() As String
    Function ErrorText() As String

End Interface
