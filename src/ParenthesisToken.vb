''' <summary>
''' Abstract base for parenthesis tokens whose output depends on context. ToTargetLanguage returns
''' the subclass's GenericTypeToken text when IsAroundGenericType holds, otherwise its ArrayToken
''' text when ForArray is set, and otherwise the plain special-character output from the base class
''' with an empty qualifier.
''' </summary>
Public MustInherit Class ParenthesisToken
  Inherits SpecialCharacterToken

  Protected Sub New()
  End Sub

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
  End Sub

  Private m_ForArray As Boolean = False
  ''' <summary>
  ''' Defaults to False and is read only when IsAroundGenericType is False, because the generic
  ''' check runs first.
  ''' </summary>
  Public Property ForArray() As Boolean
    Get
      Return m_ForArray
    End Get
    Set(ByVal Value As Boolean)
      m_ForArray = value
    End Set
  End Property

  Public MustOverride ReadOnly Property ArrayToken() As String
  Public MustOverride Function IsAroundGenericType() As Boolean
  Public MustOverride Function GenericTypeToken() As String

  Public Overrides Function IsParenthesisToken() As Boolean
    IsParenthesisToken = True
  End Function

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    If IsAroundGenericType() Then
      'Are we within a generic type declaration? ie.surrounding "(Of String)""?
      ToTargetLanguage = GenericTypeToken()
    ElseIf ForArray Then
      ToTargetLanguage = ArrayToken
    Else
      'Otherwise it's just a regular paren.
      ToTargetLanguage = MyBase.ToTargetLanguage("")
    End If

  End Function

End Class 'ParenthesisToken
