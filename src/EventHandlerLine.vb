' Abstract base for lines made of a keyword, an event and a handler. Parse splits what follows the
' first token at its first top-level comma into event name tokens and delegate tokens.
' TargetLanguageEventHandler turns the delegate part into a handler expression and reads
' DelegateTokens, which Parse sets only when it succeeds.
Imports System.text

Public MustInherit Class EventHandlerLine
    Inherits NonAggregateLogicalLine
    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Private m_EventNameTokens As EventNameTokenCollection
    Public Property EventNameTokens() As EventNameTokenCollection
        Get
            Return m_EventNameTokens
        End Get
        Set(ByVal Value As EventNameTokenCollection)
            m_EventNameTokens = Value
        End Set
    End Property
    Private m_DelegateTokens As DelegateTokenCollection
    Public Property DelegateTokens() As DelegateTokenCollection
        Get
            Return m_DelegateTokens
        End Get
        Set(ByVal Value As DelegateTokenCollection)
            m_DelegateTokens = Value
        End Set
    End Property
    ''' <summary>
    ''' Paren depth keeps commas inside calls from splitting, so in "E, New H(a, b)" only the first
    ''' comma counts. A commaIndex of 0 means no comma was found; this works because the scan starts
    ''' after the first token. With no top-level comma, the whole tail becomes the event name and
    ''' Parse fails.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Dim parenLevel As Integer = 0
        Dim commaIndex As Integer = 0
        Dim t As Token = Me.LastLogicalToken
        If IsNothing(t) Then Return False
        Dim i As Integer
        Dim u As Token
        For i = Me.SecondLogicalToken.LogicalLineIndex To t.LogicalLineIndex
            u = CType(Me.Tokens.Item(i), Token)
            If u.IsLeftParenToken Then
                parenLevel = parenLevel + 1
            End If
            If u.IsRightParenToken Then
                parenLevel = parenLevel - 1
            End If
            If u.IsCommaToken AndAlso parenLevel = 0 Then
                commaIndex = i
                Exit For
            End If
        Next
        If commaIndex = 0 Then
            Me.EventNameTokens = New EventNameTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
            Return False
        End If
        Me.EventNameTokens = New EventNameTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, commaIndex - 1)
        Me.DelegateTokens = New DelegateTokenCollection(Me.Tokens, commaIndex + 1, t.LogicalLineIndex)
        Return True
    End Function
    ''' <summary>
    ''' A single identifier reference that is not a sub name, and whose definition's type is a token
    ''' ending in EventHandler, is already a handler, so its text is used as is. Otherwise the
    ''' event's definition builds the expression; with no definition, the text is wrapped as new
    ''' System.EventHandler(...).
    ''' </summary>
    Protected Function TargetLanguageEventHandler() As String
        If Me.DelegateTokens.ContentsCount = 1 Then
            Dim t As Token = Me.DelegateTokens.Token(0)
            If Not t.IsSubNameToken() AndAlso t.IsIdentifierReferenceToken() Then
                Dim r As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                If r.Definition IsNot Nothing AndAlso r.Definition.Type IsNot Nothing Then
                    Dim d As IIdentifierDefinition = r.Definition.Type
                    If d.IsTokenDefinition() AndAlso CType(d, Token).Value Like "*EventHandler" Then
                        Return Me.DelegateTokens.ToTargetLanguage("")
                    End If
                End If
            End If
        End If
        Dim eventDef As IIdentifierDefinition
        eventDef = EventNameTokens.Definition()
        If Not IsNothing(eventDef) Then
            Return eventDef.TargetLanguageEventHandler(Me.DelegateTokens, "")
        Else
            Return "new System.EventHandler(" & Me.DelegateTokens.ToTargetLanguage("") & ")"
        End If


    End Function

End Class
