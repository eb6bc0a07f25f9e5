''' <summary>
''' Models the := token as an assignment token whose keyword never changes, while its translated
''' text depends on the attribute flag given at construction.
''' </summary>
Public NotInheritable Class ColonEqualsToken
    Inherits AssignmentToken

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)

    End Sub

    ''' <summary>
    ''' Overrides the base check so callers can identify this token without comparing Keyword.
    ''' </summary>
    Public Overrides Function IsColonEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ":="
        End Get
    End Property

    ''' <summary>
    ''' A named-argument assignment becomes = inside an attribute. Elsewhere nothing is written for
    ''' it.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.IsInAttribute Then
            Return "="
        Else
            ' Outside attributes an empty string is returned rather than Nothing; the qualifier
            ' argument is ignored in both branches.
            Return ""
        End If
    End Function
End Class
