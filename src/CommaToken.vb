''' <summary>
''' Token for the comma separator. Its target output is the optional parameter text followed by a
''' comma and space, so other code can slip extra parameter text in front of the separator.
''' </summary>
Public NotInheritable Class CommaToken
    Inherits SpecialCharacterToken

    ''' <summary>
    ''' Starts empty, so an untouched comma converts to just ", ".
    ''' </summary>
    Private m_OptionalParameters As String = ""

    Public Sub New()
        MyBase.New()

    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Optional parameter information associated with a param documentation tag.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Property OptionalParameters() As String
        Get
            Return m_OptionalParameters
        End Get
        Set(ByVal Value As String)
            m_OptionalParameters = Value
        End Set
    End Property

    Public Overrides Function IsCommaToken() As Boolean
        Return True
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)

    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ","
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' With OptionalParameters set to "x", the output is "x, "; with the default empty value it
        ' is ", ".
        Return OptionalParameters + ", "
    End Function
End Class
