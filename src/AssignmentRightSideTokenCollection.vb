''' <summary>
''' Holds the tokens to the right of an assignment operator. When it is built with the left-side
''' collection, ToTargetLanguage renders the expression through ConvertToType using the left side's
''' Type, so the value is converted to the type of its target.
''' </summary>
Public NotInheritable Class AssignmentRightSideTokenCollection
    Inherits StatementTokenCollection
    'Assignment: int = 0

    Private _leftSide As AssignmentLeftSideTokenCollection

    Public Sub New()
        'Nothing
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer, _
                   ByVal leftSide As AssignmentLeftSideTokenCollection)

        MyBase.New(tokenCollection, startIndex, endIndex)
        _leftSide = leftSide
    End Sub

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ConvertToType(_leftSide.Type)
    End Function

End Class
