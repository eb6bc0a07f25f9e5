' StringSet is a string set built on Hashtable keys. When CaseSensitive is off, both Add and
' Contains uppercase their argument, so "abc" and "ABC" count as one entry. SpecialCharacterToken
' is the abstract base for keyword tokens that answer True to the special-character test.
Imports System.Web.HttpUtility

Public NotInheritable Class StringSet
    Private m_CaseSensitive As Boolean
    Private m_Collection As Hashtable = New Hashtable

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The parameterless constructor leaves CaseSensitive at False, so that set folds case.
    ''' </summary>
    Public Sub New(ByVal isCaseSensitive As Boolean)
        CaseSensitive = isCaseSensitive
    End Sub

    Property CaseSensitive() As Boolean
        Get
            CaseSensitive = m_CaseSensitive
        End Get
        Set(ByVal Value As Boolean)
            m_CaseSensitive = Value
        End Set
    End Property

    Public Property Collection() As Hashtable
        Get
            Collection = m_Collection
        End Get
        Set(ByVal Value As Hashtable)
            m_Collection = Value
        End Set
    End Property

    Public Sub Add(ByVal str As String)
        Dim modifiedString As String

        modifiedString = str
        If Not CaseSensitive Then
            modifiedString = modifiedString.ToUpper
        End If
        ' Adding a duplicate does nothing. The stored value 1 is never read, because membership
        ' depends only on the key.
        If Not Collection.ContainsKey(modifiedString) Then
            Collection.Add(modifiedString, 1)
        End If
    End Sub

    Public Function Contains(ByVal str As String) As Boolean
        Dim modifiedString As String

        modifiedString = str
        ' Case is folded here the same way as in Add. Keys already stored are not refolded if
        ' CaseSensitive changes later.
        If Not CaseSensitive Then modifiedString = modifiedString.ToUpper
        If Collection.ContainsKey(modifiedString) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public MustInherit Class SpecialCharacterToken
    Inherits KeywordToken
    Protected Sub New()
        MyBase.new()
    End Sub
    Overrides Function IsSpecialCharacterToken() As Boolean
        Return True
    End Function

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
End Class
