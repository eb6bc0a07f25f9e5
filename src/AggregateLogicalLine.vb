''' <summary>
''' Base class for logical lines that open a block and hold child lines. It owns the list of child
''' lines, a per-block identifier collection and the closed flag that AggregateClosureLine sets when
''' it pairs a closing line with this opener. AllLogicalLines and AllTokensOfType walk the tree by
''' taking the base result for this line and then the recursive results of each child, in child
''' order. LogicalLines and Identifiers are created on first read.
''' </summary>
Public MustInherit Class AggregateLogicalLine
    Inherits LogicalLine

    ''' <summary>
    ''' Child lines of this block, created empty by the LogicalLines getter on first access unless a
    ''' collection has been assigned.
    ''' </summary>
    Private m_LogicalLines As LogicalLineCollection

    ' states if this Aggregate line has already been closed off
    Private m_IsClosed As Boolean

    ''' <summary>
    ''' Names declared in this block; ResolveTerm answers by looking the term up here.
    ''' </summary>
    Private m_Identifiers As IdentifierIndexedCollection

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Nothing means no exit statement targets this block; subclasses that can be exited return the
    ''' matching exit line type.
    ''' </summary>
    Public Overridable Function ExitLineType() As Type
        Return Nothing
    End Function

    Public Overridable Function ShouldContainIdentifiers() As Boolean
        ' if this is an Interface line, it contains only Methods and Properties,
        ' which will be saved in the AggregateNameToken.Identifiers member
        ' otherwise, this is a FieldDeclaration line, which what usually
        ' accounts for the Identifiers member collection
        If (IsInterfaceMemberLine) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Looks the term up only in this block's own Identifiers; identifier and includeProtected are
    ''' not used at this level.
    ''' </summary>
    Public Overridable Default ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Return Me.Identifiers(term)
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim llc As New LogicalLineCollection
            ' The base class's lines for this line come first, then each child's full subtree, so
            ' an opener always precedes the lines it contains.
            llc.Add(MyBase.AllLogicalLines)

            Dim line As LogicalLine
            For Each line In Me.LogicalLines.Contents
                llc.Add(line.AllLogicalLines)
            Next line

            Return llc
        End Get
    End Property

    ''' <summary>
    ''' Children's tokens of the requested type are appended after this line's own tokens.
    ''' </summary>
    Public NotOverridable Overrides ReadOnly Property AllTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            ' The base result is the collection this property returns; matching tokens from every
            ' child are appended to it.
            Dim tc As TokenCollection = MyBase.AllTokensOfType(type)
            Dim line As LogicalLine
            Dim it As Token
            For Each line In LogicalLines.Contents
                ' Each child answers through its own AllTokensOfType, so a nested block adds its
                ' opener's tokens before those of its children.
                For Each it In line.AllTokensOfType(type).Contents
                    tc.Add(it)
                Next
            Next line
            Return tc
        End Get
    End Property

    Public ReadOnly Property Identifiers() As IdentifierIndexedCollection
        Get
            If (m_Identifiers Is Nothing) Then
                m_Identifiers = New IdentifierIndexedCollection
            End If
            Return m_Identifiers
        End Get
    End Property

    Public Overrides Function IsAggregateLogicalLine() As Boolean
        Return True
    End Function

    Public Property LogicalLines() As LogicalLineCollection
        Get
            If (m_LogicalLines Is Nothing) Then
                m_LogicalLines = New LogicalLineCollection
            End If
            Return m_LogicalLines
        End Get
        Set(ByVal Value As LogicalLineCollection)
            m_LogicalLines = Value
        End Set
    End Property

    ''' <summary>
    ''' Set to True by a closing line when it pairs with this block; once set, later closing lines
    ''' skip this block and keep searching its parents.
    ''' </summary>
    Public Property IsClosed() As Boolean
        Get
            Return m_IsClosed
        End Get
        Set(ByVal Value As Boolean)
            m_IsClosed = Value
        End Set
    End Property

    ''' <summary>
    ''' Every block opener is followed by an opening brace in the target language.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable Function IsExitableLine() As Boolean
        Return False
    End Function

End Class
