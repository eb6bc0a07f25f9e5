' Models one logical line of parsed Visual Basic source and turns it into C#-style target text, as
' an abstract base that concrete line kinds extend by overriding Parse, ToTargetLanguage and the
' query flags. Lines form a doubly linked list through NextLogicalLine and PreviousLogicalLine,
' and a tree through Parent, which points at the enclosing aggregate line. Every Containing* and
' namespace query walks that Parent chain outward, nearest ancestor first. The UndefinedLine
' constructor captures attributes and the comment, then calls Parse, then splices the new object
' into its neighbours' links. ToTargetLanguageComplete builds the final output from braces,
' attributes, ToTargetLanguage, trailing tokens and cleanups, and comments out lines that
' MarkNextLinesAsDead has flagged.
#Region " Imports "

Imports System.Collections
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text

#End Region

''' <summary>
''' Subclasses supply the behaviour: Parse reads their own tokens, ToTargetLanguage produces their
''' text, and flags such as IsSignificant, ShouldHaveBraceBeforeLine and ShouldHaveBraceAfterLine
''' steer the shared walks and the output assembly below.
''' </summary>
Public MustInherit Class LogicalLine
    Inherits LineAbstract

#Region " Member Variables "

    ''' <summary>
    ''' The enclosing aggregate line, or Nothing at top level; every ancestor walk in this class
    ''' stops when it reaches Nothing here.
    ''' </summary>
    Private m_Parent As AggregateLogicalLine
    ''' <summary>
    ''' Filled from the result of Parse in the UndefinedLine constructor, or passed in directly by
    ''' the parent-taking constructor.
    ''' </summary>
    Private m_ParseError As Boolean

    ''' <summary>
    ''' Neighbour links in the file's line list; they are rewired by hand in the UndefinedLine
    ''' constructor and in the AddSubsequent* methods.
    ''' </summary>
    Private m_NextLogicalLine As LogicalLine
    Private m_PreviousLogicalLine As LogicalLine

#End Region

#Region " Construction "

    ' Default constructor
    Protected Sub New()

    End Sub

    ' Contructor for files that have not previously been opened.
    Protected Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)

        MyBase.New(vbFile)

        Try
            ' The line number is copied at once, so Description and OriginalLineNumber work before
            ' any parsing happens.
            LineNumber = physicalLine.LineNumber

            Me.PhysicalLine = physicalLine
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ' Constructor for files that have previously been opened.
    Protected Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection, ByVal physicalLine As PhysicalLine)

        MyBase.New(vbFile, tokens)

        Try
            LineNumber = physicalLine.LineNumber

            Me.PhysicalLine = physicalLine

            ' Points each supplied token's collection back at this line, so lookups that start
            ' from a token reach this object.
            For Each lineToken As Token In Me.Tokens.Contents
                lineToken.LogicalLineTokenCollection.Line = Me
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lines built this way get no physical line, so Text is rebuilt from their tokens.
    ''' </summary>
    Protected Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection, ByVal parent As AggregateLogicalLine, ByVal parseError As Boolean)

        MyBase.New(vbFile, tokens)

        Try
            Me.Parent = parent
            Me.ParseError = parseError
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a generic UndefinedLine into this concrete kind, taking over its tokens, file, parent,
    ''' number and list position.
    ''' </summary>
    Protected Sub New(ByVal ul As vbtojs2003.UndefinedLine)

        ' The chained constructor already sets tokens, number and physical line and repoints the
        ' tokens' back-references to this object.
        Me.New(ul.File, ul.Tokens, ul.PhysicalLine)

        Try
            Me.Parent = ul.Parent
            LineNumber = ul.LineNumber

            PhysicalLine = ul.PhysicalLine

            ' Attributes and the comment are captured before Parse runs, so a subclass's Parse can
            ' read Attributes and Comment.
            ParseAttributes()
            ParseComment()

            ' An exception from Parse is reported as a ParseError event, and construction
            ' continues, so the line is still linked in.
            Try
                ParseError = Not Parse()
            Catch ex As Exception
                HandleException(Project, ex)

                Project.RaiseConversionEvent(ConversionEventType.ParseError, Me, Nothing, "Parse Error on: " & Text)
            End Try

            ' Both links are taken from the UndefinedLine. The neighbouring lines' links are
            ' redirected so that walks in either direction reach this line in place of the
            ' undefined one.
            PreviousLogicalLine = ul.PreviousLogicalLine
            ' Example: with A <-> U <-> B, this line copies U's links and the two checks below
            ' repoint A.Next and B.Previous, giving A <-> this <-> B.
            NextLogicalLine = ul.NextLogicalLine

            If Not IsNothing(PreviousLogicalLine) Then
                PreviousLogicalLine.NextLogicalLine = Me
            End If

            If Not IsNothing(NextLogicalLine) Then
                NextLogicalLine.PreviousLogicalLine = Me
            End If

            ' A parse that returns False raises an event and also records a ParseError in the
            ' project's problem list.
            If ParseError Then
                Project.RaiseConversionEvent(ConversionEventType.ParseError, Me, Nothing, "Parse Error on: " & Text)

                AddConversionProblem(New ParseError(Me))
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Modifier tokens"
    ''' <summary>
    ''' The base has no modifiers: the getter returns Nothing and the setter discards the value, so
    ''' only overriding kinds keep modifiers.
    ''' </summary>
    Overridable Property Modifiers() As ModifierTokenCollection
        Get
            Return Nothing
        End Get

        Set(ByVal modifierTokens As ModifierTokenCollection)

        End Set
    End Property
#End Region

#Region "Attributes and Misc"

    ' This is used by the Lines Collector to avoid converting some lines
    Private m_ShouldIgnore As Boolean = False
    ''' <summary>
    ''' When True, ToTargetLanguageComplete returns an empty string for this line.
    ''' </summary>
    Public Property ShouldIgnore() As Boolean
        Get
            Return m_ShouldIgnore
        End Get
        Set(ByVal Value As Boolean)
            m_ShouldIgnore = Value
        End Set
    End Property

    ' This can be used to mark dead code.
    Private m_IsDead As Boolean
    ''' <summary>
    ''' Set by MarkNextLinesAsDead; when ApplicationSettings.CommentOutDeadCode is on,
    ''' ToTargetLanguageComplete prefixes every output line with "//".
    ''' </summary>
    Public Property IsDead() As Boolean
        Get
            Return m_IsDead
        End Get
        Set(ByVal Value As Boolean)
            m_IsDead = Value
        End Set
    End Property

#End Region

#Region "Physical and Logical Line"

    Private m_PhysicalLine As PhysicalLine
    ''' <summary>
    ''' When set, Text returns its text; when Nothing, Text joins the token values instead.
    ''' </summary>
    Public Property PhysicalLine() As PhysicalLine
        Get
            Return m_PhysicalLine
        End Get
        Set(ByVal Value As PhysicalLine)
            m_PhysicalLine = Value
        End Set
    End Property

    ''' <summary>
    ''' Splices a new ExitSelectLine directly after this one, with the same file, parent and line
    ''' number, into both the linked list and the parent's LogicalLines.
    ''' </summary>
    Public Sub AddSubsequentExitSelectLine()
        Try
            Dim exitSelectLine As ExitSelectLine = New ExitSelectLine
            exitSelectLine.File = File
            exitSelectLine.Parent = Parent
            exitSelectLine.LineNumber = LineNumber
            ' The old successor is read before this line's NextLogicalLine is overwritten below;
            ' reversing the two steps would lose it.
            exitSelectLine.NextLogicalLine = NextLogicalLine

            Me.NextLogicalLine = exitSelectLine
            ' Example: A -> B becomes A -> Exit -> B, and here B's Previous is pointed back at the
            ' new line.
            exitSelectLine.NextLogicalLine.PreviousLogicalLine = exitSelectLine

            ' A top-level line has no parent, so only the list links change.
            If Not IsNothing(Parent) Then
                Parent.LogicalLines.InsertLine(exitSelectLine, Me)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same splice as AddSubsequentExitSelectLine, but for a label line whose name is a LabelToken
    ''' holding the given text.
    ''' </summary>
    Public Sub AddSubsequentLabelLine(ByVal label As String)
        Try
            Dim labelLine As LabelLine = New LabelLine
            labelLine.File = File
            labelLine.Parent = Parent
            labelLine.LineNumber = LineNumber

            Dim lt As LabelToken = New LabelToken
            lt.Value = label
            labelLine.Name = lt

            labelLine.NextLogicalLine = NextLogicalLine

            NextLogicalLine = labelLine
            labelLine.NextLogicalLine.PreviousLogicalLine = labelLine

            Parent.LogicalLines.InsertLine(labelLine, Me)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Base lines cannot end a Case block; kinds that can override this to return True.
    ''' </summary>
    Public Overridable Function IsValidCaseBlockTerminationLine() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Problems go into the project-wide ConversionProblems list, not onto the line.
    ''' </summary>
    Public Sub AddConversionProblem(ByVal conversionProblem As ConversionProblem)
        Try
            Project.ConversionProblems.Add(conversionProblem)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "LineNumber, Attributes, Comments"

    ''' <summary>
    ''' Copied from the physical line; used as the key into File.OriginalLineNbr and shown by
    ''' Description.
    ''' </summary>
    Private m_LineNumber As Integer
    Property LineNumber() As Integer
        Get
            Return m_LineNumber
        End Get
        Set(ByVal Value As Integer)
            m_LineNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing unless ParseAttributes found at least one token; LeadingTokensToTargetLanguage
    ''' treats Nothing as no output.
    ''' </summary>
    Private m_Attributes As AttributeTokenCollection
    Property Attributes() As AttributeTokenCollection
        Get
            Return m_Attributes
        End Get
        Set(ByVal Value As AttributeTokenCollection)
            m_Attributes = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the Value of the line's first CommentToken, set by ParseComment.
    ''' </summary>
    Private m_Comment As String
    Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(ByVal Value As String)
            m_Comment = Value
        End Set
    End Property

#End Region

#Region " Pointers to Next and Previous Logical Lines "

    Public Property NextLogicalLine() As LogicalLine
        Get
            Return m_NextLogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_NextLogicalLine = Value
        End Set
    End Property
    Public Property PreviousLogicalLine() As LogicalLine
        Get
            Return m_PreviousLogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_PreviousLogicalLine = Value
        End Set
    End Property

#End Region

#Region " Insert Analog Logical Line "

    ''' <summary>
    ''' Asks every token on the line to remove itself from identifier-reference tracking;
    ''' ParseAttributes does the same for attribute tokens only.
    ''' </summary>
    Public Sub RemoveFromIdentifierReferenceTokens()
        Try
            Dim lineToken As Token
            For Each lineToken In Tokens.Contents
                lineToken.RemoveFromIdentifierReferenceTokens()
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Text, ToString"

    ''' <summary>
    ''' Collects every token before the first logical token as the attribute list. Example: if the
    ''' first logical token has LogicalLineIndex 3, tokens 0, 1 and 2 are collected.
    ''' </summary>
    Private Sub ParseAttributes()
        Try
            Dim attributeTokens As AttributeTokenCollection = New AttributeTokenCollection

            ' Attributes span from the beginning of the line, up to one token before the first logical
            ' token on the line.
            If Not FirstLogicalToken Is Nothing Then
                Dim i As Integer
                For i = 0 To FirstLogicalToken.LogicalLineIndex - 1
                    Dim lineToken As Token = Tokens.Token(i)
                    attributeTokens.Add(lineToken)

                    ' Each collected token also leaves identifier-reference tracking, so
                    ' IdentifierReferenceTokens no longer returns it.
                    lineToken.RemoveFromIdentifierReferenceTokens()
                Next
            End If

            ' An empty result leaves Attributes as Nothing rather than an empty collection.
            If attributeTokens.ContentsCount <> 0 Then
                Me.Attributes = attributeTokens
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ParseComment()
        Try
            Dim lineCommentToken As CommentToken = Me.CommentToken

            If Not IsNothing(lineCommentToken) Then
                ' The comment token is read through ValueToken, so Comment holds that token's
                ' Value.
                Comment = CType(lineCommentToken, ValueToken).Value
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base returns a new one-element collection holding only this line; overriding kinds may
    ''' return more.
    ''' </summary>
    Public Overridable ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim lineCollection As LogicalLineCollection = New LogicalLineCollection

            Try
                lineCollection.Add(Me)

                Return lineCollection
            Catch ex As Exception
                HandleException(ex)

                Return lineCollection
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the source-side Text, not the converted output.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function

    ''' <summary>
    ''' The base accepts every line; a subclass returns False to make the UndefinedLine constructor
    ''' set ParseError and record a problem.
    ''' </summary>
    Protected Overridable Function Parse() As Boolean
        Return True
    End Function

#End Region

#Region " Tokens "

#Region " LogicalTokenCount, StartToken, OpenBraceToken, Token, CloseBraceToken, EndToken "

    ''' <summary>
    ''' These accessors delegate to Tokens, which the getter creates on first use.
    ''' </summary>
    ReadOnly Property LogicalTokenCount() As Integer
        Get
            Return Tokens.LogicalTokenCount
        End Get
    End Property

    ReadOnly Property FirstToken() As Token
        Get
            Return Tokens.FirstToken
        End Get
    End Property
    ReadOnly Property SecondToken() As Token
        Get
            Return Tokens.SecondToken
        End Get
    End Property
    ReadOnly Property LastToken() As Token
        Get
            Return Tokens.LastToken
        End Get
    End Property
    ReadOnly Property FirstLogicalToken() As Token
        Get
            Return Tokens.FirstLogicalToken
        End Get
    End Property
    ReadOnly Property SecondLogicalToken() As Token
        Get
            Return Tokens.SecondLogicalToken
        End Get
    End Property
    ReadOnly Property ThirdLogicalToken() As Token
        Get
            Return Tokens.ThirdLogicalToken
        End Get
    End Property
    ReadOnly Property FourthLogicalToken() As Token
        Get
            Return Tokens.FourthLogicalToken
        End Get
    End Property
    ReadOnly Property FifthLogicalToken() As Token
        Get
            Return Tokens.FifthLogicalToken
        End Get
    End Property
    ReadOnly Property SixthLogicalToken() As Token
        Get
            Return Tokens.SixthLogicalToken
        End Get
    End Property
    ReadOnly Property LastLogicalToken() As Token
        Get
            Return Tokens.LastLogicalToken
        End Get
    End Property
    ReadOnly Property LastLogicalTokenIndex() As Integer
        Get
            ' Reads LastLogicalToken directly with no handler, so a line without logical tokens
            ' makes this access fail with an exception.
            Return LastLogicalToken.LogicalLineIndex
        End Get
    End Property

    ''' <summary>
    ''' Default property, so line(someType) or line(someType, start) is shorthand for this lookup on
    ''' Tokens.
    ''' </summary>
    Default ReadOnly Property IndexOfFirstTokenType(ByVal tokenType As Type, Optional ByVal startIndex As Integer = 0) As Integer
        Get
            Return Tokens.IndexOfFirstTokenType(tokenType, startIndex)
        End Get
    End Property
    ReadOnly Property IndexOfFirstTokenTypeSubclass(ByVal tokenType As Type, Optional ByVal startIndex As Integer = 0) As Integer
        Get
            Return Tokens.IndexOfFirstTokenTypeSubclass(tokenType, startIndex)
        End Get
    End Property
    ReadOnly Property IndexOfLastTokenType(ByVal tokenType As Type) As Integer
        Get
            Return Tokens.IndexOfLastTokenType(tokenType)
        End Get
    End Property
    ReadOnly Property IndexOfLastTokenTypeSubclass(ByVal tokenType As Type) As Integer
        Get
            Return Tokens.IndexOfLastTokenTypeSubclass(tokenType)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Overrides LineAbstract's Tokens; m_tokens is the base field, and the getter creates a
    ''' LogicalLineTokenCollection bound to this line on first access.
    ''' </summary>
    Public Overrides Property Tokens() As LineTokenCollection
        Get
            Try
                If IsNothing(m_tokens) Then
                    m_tokens = New LogicalLineTokenCollection(Me)
                End If

                Return m_tokens
            Catch ex As Exception
                HandleException(ex)
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As LineTokenCollection)
            ' NOTE: This implementation of Tokens violates the Shared Property concept.
            ' It has to do with where a line "lives" in an RTF box. 
            ' The intent is that 1 token-> 1 line, and 1 line -> 1 RTFbox, so there is no conflict.
            ' But for UndefinedLines, they are frequently in the IllegalLines collection as
            ' well as as a Parent/child against an A/LLC.

            m_tokens = Value
        End Set
    End Property

#End Region

#Region " Pointers To Parents "

    Property Parent() As AggregateLogicalLine
        Get
            Return m_Parent
        End Get
        Set(ByVal Value As AggregateLogicalLine)
            m_Parent = Value
        End Set
    End Property
    Property ParseError() As Boolean
        Get
            Return m_ParseError
        End Get
        Set(ByVal Value As Boolean)
            m_ParseError = Value
        End Set
    End Property

#End Region

#Region " Text "

    ' This is the baseline vb code.  There are other near-identical copies of this, but the do different
    ' things... this is the original VB.
    ReadOnly Property Text() As String
        Get
            Try
                ' The physical line's text is preferred. Otherwise token values are joined, each
                ' followed by a space; e.g. tokens "Dim" and "x" give "Dim x " with a trailing
                ' space.
                If IsNothing(PhysicalLine) Then
                    Dim accumulatedText As String = ""
                    For Each lineToken As Token In Tokens.Contents
                        accumulatedText += lineToken.Value + " "
                    Next

                    Return accumulatedText
                Else
                    Return PhysicalLine.Text
                End If
            Catch ex As Exception
                HandleException(ex)
                Return ""
            End Try
        End Get
    End Property

#End Region

#Region " Type Line Queries "

    ''' <summary>
    ''' Walks outward from the parent, putting each NamespaceLine's name in front of the ones found
    ''' so far, then adds the project root namespace. Example: root "App", Namespace Outer holding
    ''' Namespace Inner: Inner is met first, then Outer, giving "Outer.Inner" and finally
    ''' "App.Outer.Inner".
    ''' </summary>
    ReadOnly Property CurrentNamespace() As String
        Get
            Try
                Dim namespaceName As String = ""

                Dim logicalLine As LogicalLine = Parent
                While Not IsNothing(logicalLine)
                    If logicalLine.IsNamespaceLine() Then
                        If namespaceName = "" Then
                            namespaceName = CType(CType(logicalLine, NamespaceLine).Name, IdentifierToken).Value
                        Else
                            namespaceName = CType(CType(logicalLine, NamespaceLine).Name, IdentifierToken).Value + "." + namespaceName
                        End If
                    End If

                    logicalLine = logicalLine.Parent
                End While

                ' With no enclosing namespace line, the result is the root namespace alone, which
                ' may be empty.
                If namespaceName = "" Then
                    Return Project.RootNamespace
                Else
                    If Project.RootNamespace = "" Then
                        Return namespaceName
                    Else
                        Return Project.RootNamespace + "." + namespaceName
                    End If
                End If
            Catch ex As Exception
                HandleException(ex)

                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' For each ancestor, adds the Namespaces entry for this line's CurrentNamespace when that
    ''' ancestor is a namespace line, and the root-namespace entry for every ancestor, so entries
    ''' can repeat.
    ''' </summary>
    ReadOnly Property ContainingNamespaces() As ArrayList
        Get
            Try
                Dim aLA As ArrayList = New ArrayList

                Dim logicalLine As LogicalLine = Parent
                While Not IsNothing(logicalLine)
                    If logicalLine.IsNamespaceLine() Then
                        aLA.Add(Namespaces.Item(CurrentNamespace))
                    End If

                    aLA.Add(Namespaces.Item(Project.RootNamespace))

                    logicalLine = logicalLine.Parent
                End While

                Return aLA
            Catch ex As Exception
                HandleException(ex)

                Return New ArrayList
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Ancestors from the nearest outward, leaving out this line itself; the Containing* searches
    ''' below depend on this order to return the nearest match.
    ''' </summary>
    ReadOnly Property ContainingLines() As ArrayList
        Get
            Try
                Dim aLA As ArrayList = New ArrayList

                Dim logicalLine As LogicalLine = Parent
                While Not IsNothing(logicalLine)
                    aLA.Add(logicalLine)

                    logicalLine = logicalLine.Parent
                End While

                Return aLA
            Catch ex As Exception
                HandleException(ex)

                Return New ArrayList
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Nearest TypeLine ancestor, or Nothing when there is none.
    ''' </summary>
    ReadOnly Property ContainingTypeLine() As TypeLine
        Get
            Try
                Dim logicalLine As LogicalLine = Parent
                While Not IsNothing(logicalLine)
                    If logicalLine.IsTypeLine() Then
                        Return CType(logicalLine, TypeLine)
                    End If

                    logicalLine = logicalLine.Parent
                End While

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Nearest ModuleLine ancestor, or Nothing.
    ''' </summary>
    ReadOnly Property ContainingModuleLine() As ModuleLine
        Get
            Try
                Dim logicalLine As LogicalLine = Parent
                While Not IsNothing(logicalLine)
                    If logicalLine.IsModuleLine() Then
                        Return CType(logicalLine, ModuleLine)
                    End If

                    logicalLine = logicalLine.Parent
                End While

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Every ClassLine ancestor, nearest first; ContainingClassLine returns the first entry.
    ''' </summary>
    ReadOnly Property ContainingClassLines() As ArrayList
        Get
            Try
                Dim aLA As ArrayList = New ArrayList

                Dim logicalLine As LogicalLine = Parent
                While Not IsNothing(logicalLine)
                    If logicalLine.IsClassLine() Then
                        aLA.Add(logicalLine)
                    End If

                    logicalLine = logicalLine.Parent
                End While

                Return aLA
            Catch ex As Exception
                HandleException(ex)

                Return New ArrayList
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Looks up this line's CurrentNamespace in Namespaces and casts the entry; failures are
    ''' handled and Nothing is returned.
    ''' </summary>
    ReadOnly Property NamespaceDefinition() As NamespaceLineCollection
        Get
            Try
                Return CType(Namespaces.Item(CurrentNamespace), NamespaceLineCollection)
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Starts at this line, not at its parent, so a named aggregate includes its own name. Module
    ''' names are kept. Example: class Foo in module M, root "App" gives "App.M.Foo". With a root
    ''' namespace but no named lines the result is "App." with a trailing dot.
    ''' </summary>
    ReadOnly Property FullyQualifiedName() As String
        Get
            Try
                Dim currentNameSpace As String = ""
                Dim logicalLine As LogicalLine = Me
                While Not IsNothing(logicalLine)
                    If logicalLine.IsNamedAggregateLogicalLine() Then
                        If currentNameSpace = "" Then
                            currentNameSpace = CType(CType(logicalLine, NamedAggregrateLogicalLine).Name, IdentifierToken).Value
                        Else
                            currentNameSpace = CType(CType(logicalLine, NamedAggregrateLogicalLine).Name, IdentifierToken).Value + "." + currentNameSpace
                        End If
                    End If

                    logicalLine = logicalLine.Parent
                End While

                If Project.RootNamespace <> "" Then
                    currentNameSpace = Project.RootNamespace + "." + currentNameSpace
                End If

                Return currentNameSpace
            Catch ex As Exception
                HandleException(ex)

                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Nearest PropertyLine ancestor, or Nothing.
    ''' </summary>
    ReadOnly Property ContainingPropertyLine() As PropertyLine
        Get
            Try
                For Each line As LogicalLine In ContainingLines
                    If line.IsPropertyLine Then

                        Return CType(line, PropertyLine)
                    End If
                Next

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Cache for ContainingRoutineLine; a Nothing result is not remembered, so the search repeats
    ''' each call, and a found value is not refreshed if Parent changes later.
    ''' </summary>
    Private _ContainingRoutineLine As RoutineLineAbstract
    Public Function ContainingRoutineLine() As RoutineLineAbstract
        If _ContainingRoutineLine Is Nothing Then
            _ContainingRoutineLine = FindContainingRoutineLine()
        End If

        Return _ContainingRoutineLine
    End Function

    ''' <summary>
    ''' Nearest PropertyGetOrSetLine ancestor, found by scanning ContainingLines without caching.
    ''' </summary>
    Public Function ContainingPropertyGetOrSetLine() As PropertyGetOrSetLine
        Try
            For Each line As LogicalLine In ContainingLines
                If line.IsPropertyGetOrSetLine Then

                    Return CType(line, PropertyGetOrSetLine)
                End If
            Next

            Return Nothing
        Catch ex As Exception
            HandleException(ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The uncached search behind ContainingRoutineLine.
    ''' </summary>
    Public Function FindContainingRoutineLine() As RoutineLineAbstract
        Try
            For Each line As LogicalLine In ContainingLines
                If line.IsRoutineLineAbstract Then

                    Return CType(line, RoutineLineAbstract)
                End If
            Next

            Return Nothing
        Catch ex As Exception
            HandleException(ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Nearest StructureLine ancestor, or Nothing.
    ''' </summary>
    Public Function ContainingStructureLine() As StructureLine
        Try
            For Each line As LogicalLine In ContainingLines
                If line.IsStructureLine Then

                    Return CType(line, StructureLine)
                End If
            Next

            Return Nothing
        Catch ex As Exception
            HandleException(ex)

            Return Nothing
        End Try
    End Function

    ReadOnly Property ContainingClassLine() As ClassLine
        Get
            Try
                ' The loop returns on its first element, so this yields the nearest class
                ' ancestor, or Nothing when the list is empty.
                For Each classLine As ClassLine In ContainingClassLines
                    Return classLine
                Next

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Nearest SelectLine ancestor, or Nothing.
    ''' </summary>
    Public Function ContainingSelectLine() As SelectLine
        Try
            For Each line As LogicalLine In ContainingLines
                If line.IsSelectLine Then

                    Return CType(line, SelectLine)
                End If
            Next

            Return Nothing
        Catch ex As Exception
            HandleException(ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Nearest CatchLine ancestor, or Nothing.
    ''' </summary>
    ReadOnly Property ContainingCatchLine() As CatchLine
        Get
            Try
                For Each line As LogicalLine In ContainingLines
                    If line.IsCatchLine Then

                        Return CType(line, CatchLine)
                    End If
                Next

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Nearest InterfaceLine ancestor, or Nothing.
    ''' </summary>
    Public Function ContainingInterfaceLine() As InterfaceLine
        Try
            For Each line As LogicalLine In ContainingLines
                If line.IsInterfaceLine Then

                    Return CType(line, InterfaceLine)
                End If
            Next

            Return Nothing
        Catch ex As Exception
            HandleException(ex)

            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same walk as FullyQualifiedName but module names are skipped; e.g. class Foo in module M,
    ''' root "App" gives "App.Foo".
    ''' </summary>
    ReadOnly Property FullyQualifiedNameWithoutModule() As String
        Get
            Try
                Dim currentNamespace As String = ""
                Dim logicalLine As LogicalLine = Me
                While Not IsNothing(logicalLine)
                    If logicalLine.IsNamedAggregateLogicalLine() Then
                        If Not logicalLine.IsModuleLine() Then
                            If currentNamespace = "" Then
                                currentNamespace = CType(CType(logicalLine, NamedAggregrateLogicalLine).Name, IdentifierToken).Value
                            Else
                                currentNamespace = CType(CType(logicalLine, NamedAggregrateLogicalLine).Name, IdentifierToken).Value + "." + currentNamespace
                            End If
                        End If
                    End If

                    logicalLine = logicalLine.Parent
                End While

                If Project.RootNamespace <> "" Then
                    currentNamespace = Project.RootNamespace + "." + currentNamespace
                End If

                Return currentNamespace
            Catch ex As Exception
                HandleException(ex)

                Return ""
            End Try
        End Get
    End Property

#End Region

#Region " ToTargetLanguage "

    ''' <summary>
    ''' When False, ToTargetLanguageComplete returns an empty string for this line.
    ''' </summary>
    Public Overridable ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The base produces no text; ToTargetLanguageComplete still adds attributes, trailing tokens
    ''' and braces around whatever a subclass returns.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

    ''' <summary>
    ''' Converts the attributes and tightens the brackets. Example: "[ X ]" has its first two
    ''' characters set to " [" and its last two to "] ", giving " [X] ", which Trim turns into
    ''' "[X]".
    ''' </summary>
    Public Function LeadingTokensToTargetLanguage() As String
        Try
            If Attributes Is Nothing Then
                Return ""
            End If

            Dim s As String = Attributes.ToTargetLanguage("")
            If Left(s, 2) = "[ " Then
                ' The Mid statement overwrites characters in place, so the string length stays the
                ' same.
                Mid(s, 1, 2) = " ["
            End If
            If Right(s, 2) = " ]" Then
                Mid(s, s.Length - 1) = "] "
            End If

            s = s.Trim
            Return s
        Catch ex As Exception
            HandleException(ex)

            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Converts the tokens after the last logical token, such as a trailing comment, and joins them
    ''' with no separators. Example: 7 tokens with the last logical one at index 4 converts tokens 5
    ''' and 6.
    ''' </summary>
    Public ReadOnly Property TrailingTokensToTargetLanguage() As String
        Get
            Try
                If Me.Tokens.ContentsCount = 0 Then
                    Return ""
                End If

                Dim accumulator As String = ""

                Dim finalLogicalToken As Token = LastLogicalToken
                If IsNothing(finalLogicalToken) Then
                    Return ""
                End If

                Dim i As Integer
                For i = finalLogicalToken.LogicalLineIndex + 1 To Me.Tokens.ContentsCount - 1
                    accumulator += CType(Me.Tokens.Contents.Item(i), Token).ToTargetLanguage("")
                Next

                Return accumulator
            Catch ex As Exception
                HandleException(ex)

                Return ""
            End Try
        End Get
    End Property

#End Region

#Region " Queries "

    ''' <summary>
    ''' Lines that return False are stepped over by NextSigificantLine and PreviousSigificantLine,
    ''' and so also by MarkNextLinesAsDead.
    ''' </summary>
    Public Overridable ReadOnly Property IsSignificant() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Tells ToTargetLanguageComplete to open a brace on a new line after this line's first output
    ''' line.
    ''' </summary>
    Public Overridable ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Tells ToTargetLanguageComplete to close a brace before this line's output.
    ''' </summary>
    Public Overridable ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Follows NextLogicalLine until a significant line is found; returns Nothing at the end of the
    ''' list.
    ''' </summary>
    Public ReadOnly Property NextSigificantLine() As LogicalLine
        Get
            Try
                Dim logicalLine As LogicalLine = NextLogicalLine

                While Not IsNothing(logicalLine)
                    If Not logicalLine.IsSignificant Then
                        logicalLine = logicalLine.NextLogicalLine
                    Else
                        Return logicalLine
                    End If
                End While

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Mirror of NextSigificantLine going backward; the loop leaves Nothing in logicalLine when the
    ''' start of the list is reached.
    ''' </summary>
    Public ReadOnly Property PreviousSigificantLine() As LogicalLine
        Get
            Try
                Dim logicalLine As LogicalLine = PreviousLogicalLine

                While Not IsNothing(logicalLine)
                    If logicalLine.IsSignificant Then
                        Exit While
                    Else
                        logicalLine = logicalLine.PreviousLogicalLine
                    End If
                End While

                Return logicalLine
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' True when any ancestor, not only the direct parent, is an interface line; False for a
    ''' top-level line.
    ''' </summary>
    Public ReadOnly Property IsInterfaceMemberLine() As Boolean
        Get
            Try
                Dim ancestor As LogicalLine = Me.Parent
                If IsNothing(ancestor) Then
                    Return False
                End If

                While Not ancestor.IsInterfaceLine
                    ancestor = ancestor.Parent
                    If IsNothing(ancestor) Then
                        Return False
                    End If
                End While

                Return True
            Catch ex As Exception
                HandleException(ex)

                Return False
            End Try
        End Get
    End Property

    Public Overridable ReadOnly Property IsStartupObject() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Cache with the same rules as the routine-line cache: Nothing is not cached, and a found
    ''' value is never refreshed.
    ''' </summary>
    Private _ContainingPropertyGetLine As PropertyGetLine
    Public Function ContainingPropertyGetLine() As PropertyGetLine
        If _ContainingPropertyGetLine Is Nothing Then
            _ContainingPropertyGetLine = FindContainingPropertyGetLine()
        End If

        Return _ContainingPropertyGetLine
    End Function

    ''' <summary>
    ''' The uncached search behind ContainingPropertyGetLine.
    ''' </summary>
    Public Function FindContainingPropertyGetLine() As PropertyGetLine
        Try
            For Each line As LogicalLine In ContainingLines
                If line.IsPropertyGetLine Then

                    Return CType(line, PropertyGetLine)
                End If
            Next

            Return Nothing
        Catch ex As Exception
            HandleException(ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Nearest PropertySetLine ancestor, found without caching.
    ''' </summary>
    ReadOnly Property ContainingPropertySetLine() As PropertySetLine
        Get
            Try
                For Each line As LogicalLine In ContainingLines
                    If line.IsPropertySetLine Then

                        Return CType(line, PropertySetLine)
                    End If
                Next

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property

#End Region

#Region " ToTargetLanguage "

    ''' <summary>
    ''' First comment token on the line, or Nothing; ParseComment reads the comment text from it.
    ''' </summary>
    ReadOnly Property CommentToken() As CommentToken
        Get
            Try
                For Each lineToken As Token In Tokens.Contents
                    If lineToken.IsCommentToken Then

                        Return CType(lineToken, CommentToken)
                    End If
                Next

                Return Nothing
            Catch ex As Exception
                HandleException(ex)

                Return Nothing
            End Try
        End Get
    End Property

    ' NOTE: normally ToTargetLanguage is called with a vb: qualifier, but for some code cases
    '  we need access to the Text property.  So to do so, we use this.
    Overridable Function Description() As String
        Try
            Return File.FileName + " Line " + CStr(LineNumber) + ": " + Text
        Catch ex As Exception
            HandleException(ex)

            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the full output in a fixed order: closing brace, attributes, first line of
    ''' ToTargetLanguage, trailing tokens, opening brace, remaining lines. Example: output "if (x)"
    ''' + CRLF + "y;" with a trailing comment and a brace after gives "if (x) //c", then "{", then
    ''' "y;", so the comment stays on the first line.
    ''' </summary>
    Public Function ToTargetLanguageComplete() As String
        Dim sb As StringBuilder

        ' An ignored line or one that opts out gives an empty string before any work is done.
        If Not ShouldConvertToTargetLanguage OrElse ShouldIgnore Then
            Return ""
        End If

        sb = New StringBuilder

        Try
            If ShouldHaveBraceBeforeLine Then
                sb.Append("}" + vbCrLf)
            End If

            sb.Append(LeadingTokensToTargetLanguage())

            Dim lines() As String = Nothing
            ' An exception from ToTargetLanguage leaves lines as Nothing, so only braces,
            ' attributes and trailing tokens are emitted.
            Try
                Dim s As String = ToTargetLanguage()
                If Not s Is Nothing Then
                    lines = Split(s, vbCrLf)
                End If
            Catch ex As Exception
                HandleException(Project, ex)
            End Try

            If Not lines Is Nothing AndAlso lines.Length > 0 Then
                sb.Append(lines(0))
            End If

            Dim remainingTokens As String = TrailingTokensToTargetLanguage
            If remainingTokens.Length > 0 Then
                sb.Append(" " + remainingTokens)
            End If

            If Me.ShouldHaveBraceAfterLine Then
                sb.Append(vbCrLf + "{")
            End If

            ' Pad out the lines in case there were some multiline sections
            If Not lines Is Nothing Then
                Dim i As Integer
                ' Lines after the first are placed after the opening brace, each on its own
                ' CRLF-separated line.
                For i = 1 To UBound(lines)
                    sb.Append(vbCrLf + lines(i))
                Next
            End If

            ' Do some general polishing
            Dim newBlockString As String = sb.ToString()
            ' RemoveRedundantParenthesis runs first, then CheapFixesToTargetLanguage, then the
            ' optional comment-out, which must be last so the "//" prefixes cover the cleaned
            ' text.
            newBlockString = RemoveRedundantParenthesis(newBlockString)
            newBlockString = CheapFixesToTargetLanguage(newBlockString)

            ' Comment out the text if this is dead code.
            If IsDead AndAlso ApplicationSettings.CommentOutDeadCode Then
                newBlockString = CommentOutCSCode(newBlockString)
            End If

            Return newBlockString
        Catch ex As Exception
            HandleException(Project, ex)

            Project.RaiseConversionEvent(ConversionEventType.ErrorConvertingToTargetLanguage, Me, Nothing, "Error Converting to C#: " + Text)

            ' On failure, returns whatever had been built up to that point.
            Return sb.ToString()
        End Try
    End Function

    ''' <summary>
    ''' Splits on CRLF and prefixes each piece with "//". Example: "a" + CRLF + "b" becomes "//a" +
    ''' CRLF + "//b"; an empty string becomes "//".
    ''' </summary>
    Private Function CommentOutCSCode(ByVal str As String) As String
        Try
            Dim strCommentedOutLines() As String = Split(str, vbCrLf)
            Dim commentedOutCode As String = ""

            Dim s As String
            For Each s In strCommentedOutLines
                If commentedOutCode = "" Then
                    commentedOutCode = "//" + s
                Else
                    commentedOutCode += vbCrLf + "//" + s
                End If
            Next

            Return commentedOutCode
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Applies three fixed text replacements through TargetLineReplace. A Nothing result becomes ""
    ''' before the next step, and an exception returns the input unchanged.
    ''' </summary>
    Private Function CheapFixesToTargetLanguage(ByVal s As String) As String
        Try
            Dim ret As String
            ret = TargetLineReplace(s, "System.ComponentModel.IContainer components;", "System.ComponentModel.Container components = null;")
            If IsNothing(ret) Then
                ret = ""
            End If

            ret = TargetLineReplace(ret, "System.Windows.Forms.SystemBrushes.Control", "System.Windows.Forms.Control")
            If IsNothing(ret) Then
                ret = ""
            End If

            ret = TargetLineReplace(ret, "[.", ".")
            If IsNothing(ret) Then
                ret = ""
            End If

            Return ret
        Catch ex As Exception
            HandleException(ex)

            Return s
        End Try
    End Function

    ''' <summary>
    ''' Scans every target line of the file and keeps those whose LogicalLine is this very object;
    ''' the check is by reference, not by content.
    ''' </summary>
    Public Function TargetLines() As TargetLineCollection
        Try
            Dim lines As TargetLineCollection = New TargetLineCollection

            For Each targetLine As TargetLine In File.TargetLines.Contents
                Dim logicalLine As LogicalLine = targetLine.LogicalLine
                If Not logicalLine Is Nothing Then
                    If logicalLine Is Me Then
                        lines.Add(targetLine)
                    End If
                End If
            Next

            Return lines
        Catch ex As Exception
            HandleException(ex)

            Return New TargetLineCollection
        End Try
    End Function

#End Region

#Region " Find Identifer Reference Tokens "

    ''' <summary>
    ''' Only tokens that report IsIdentifierReferenceToken are kept, in line order; on failure the
    ''' ones gathered so far are returned.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As TokenCollection
        Dim tokenCollection As TokenCollection = New TokenCollection

        Try
            Dim lineToken As Token
            For Each lineToken In Me.Tokens.Contents
                If lineToken.IsIdentifierReferenceToken Then
                    tokenCollection.Add(lineToken)
                End If
            Next

            Return tokenCollection
        Catch ex As Exception
            HandleException(ex)
            Return tokenCollection
        End Try
    End Function

    ''' <summary>
    ''' Maps LineNumber through File.OriginalLineNbr; returns 0 when there is no file or the lookup
    ''' fails.
    ''' </summary>
    Public Function OriginalLineNumber() As Integer
        Try
            If IsNothing(File) Then
                Return 0
            End If

            Return CType(File.OriginalLineNbr.Item(Me.LineNumber), Integer)
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

#End Region

#Region " Insert Problems As Necessary "

    ''' <summary>
    ''' After the base checks run, adds one MyClass problem per MyClass term, so a line with two
    ''' such terms gets two problems.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        Try
            MyBase.InsertVBCodeProblems()

            Dim referenceToken As IdentifierReferenceToken
            For Each referenceToken In IdentifierReferenceTokens.Contents
                Dim term As Term
                For Each term In referenceToken.Terms.Contents
                    If term.IsMyClassTerm Then
                        InsertLineProblem(Me, ProblemTypes.[MyClass], "")
                    End If
                Next
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region " TermsNamed "

    ''' <summary>
    ''' Searches only the tokens from the first through the last logical token, inclusive, and
    ''' gathers the matching terms from each identifier token in order.
    ''' </summary>
    Public Function TermsNamed(ByVal s As String) As ArrayList
        Dim terms As ArrayList = New ArrayList

        Try
            Dim i As Integer
            For i = FirstLogicalToken.LogicalLineIndex To LastLogicalToken.LogicalLineIndex
                Dim lineToken As Token = Tokens.Token(i)

                If lineToken.IsIdentifierToken() Then
                    Dim term As Term
                    For Each term In CType(lineToken, IdentifierToken).TermsNamed(s)
                        terms.Add(term)
                    Next
                End If
            Next

            Return terms
        Catch ex As Exception
            HandleException(ex)

            Return terms
        End Try
    End Function

#End Region


#Region " Mark Next Lines As Dead For starting point IsDead "

    ''' <summary>
    ''' Marks the lines that follow this one in the same block as dead. stackLevel counts blocks
    ''' opened after this line; it goes below zero at the closing line of this line's own block,
    ''' which is left unmarked. Example, after a Return inside an If: "x = 1" (level 0, dead), "For"
    ''' (1, dead), "Next" (0, dead), "End If" (-1, stop).
    ''' </summary>
    Public Sub MarkNextLinesAsDead()
        Try
            Dim nextLine As LogicalLine = Me.NextSigificantLine()
            Dim myParent As LogicalLine = Parent
            Dim stackLevel As Integer = 0
            While stackLevel >= 0
                If nextLine Is Nothing Then
                    Exit While
                End If

                ' Conditional and label lines are stepped over: they are neither marked dead nor
                ' counted in stackLevel.
                If nextLine.IsConditionalLine OrElse
                        nextLine.IsLabelLine Then
                    nextLine = nextLine.NextSigificantLine

                Else
                    ' These cases are exceptions guaranteeing that at the current stack level,
                    '  the end of an aggregate is within a broader aggregate, and not reachable
                    '  via normal control flow.
                    If stackLevel = 0 Then
                        ' At this line's own level these lines begin another branch of the
                        ' enclosing block (a Case of a Select among them), which other control
                        ' flow can reach, so marking stops before them.
                        If nextLine.IsCatchLine OrElse
                                nextLine.IsCaseLine OrElse
                                nextLine.IsLabelLine OrElse
                                nextLine.IsElseLineAbstract OrElse
                                nextLine.IsFinallyLine Then
                            Exit While
                        End If
                    End If

                    ' Catch, Else and Finally lines are aggregates but continue an already open
                    ' block rather than opening a new one, so they do not raise the level.
                    If nextLine.IsAggregateLogicalLine AndAlso
                            Not nextLine.IsCatchLine AndAlso
                            Not nextLine.IsElseLineAbstract AndAlso
                            Not nextLine.IsFinallyLine Then
                        stackLevel += 1
                    End If
                    If nextLine.IsAggregateClosureLine Then
                        stackLevel -= 1
                    End If

                    ' Checked after the level update, so the end-of-routine line itself is never
                    ' marked.
                    If nextLine.IsEndRoutineLine Then
                        Exit While
                    End If

                    If stackLevel >= 0 Then
                        nextLine.IsDead = True
                        nextLine = nextLine.NextSigificantLine
                    End If
                End If
            End While
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Raises the protected _Reconverting flag only while the file's TargetLines reconverts this
    ''' line; an exception is handled and True is returned.
    ''' </summary>
    Public Function ReconvertLogicalLine() As Boolean
        Try
            _Reconverting = True
            Dim RetVal As Boolean = File.TargetLines.ReconvertLogicalLine(Me)
            _Reconverting = False
            Return RetVal
        Catch ex As Exception
            HandleException(ex)

            Return True
        End Try
    End Function

#Region "Target Line"
    ''' <summary>
    ''' Target line number held for use by code elsewhere; nothing in this class sets or reads it.
    ''' </summary>
    Private _targetLineNbr As Integer

    Public Property TargetLineNbr() As Integer
        Get
            Return _targetLineNbr
        End Get
        Set(ByVal Value As Integer)
            _targetLineNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' True only during ReconvertLogicalLine; protected, so subclasses can check it while they
    ''' convert.
    ''' </summary>
    Protected _Reconverting As Boolean = False
#End Region

#Region "TargetLine Text Getter"
    ''' <summary>
    ''' Text of the first target line for this line. Any failure, such as no target lines existing,
    ''' gives "" without calling HandleException.
    ''' </summary>
    Public Function TargetLineText() As String
        Dim retval As String
        Try
            Dim firstTargetLine As TargetLine = CType(TargetLines.First, TargetLine)
            retval = firstTargetLine.Text
        Catch
            retval = ""
        End Try
        Return retval

    End Function
#End Region

#Region "Indexing/Tokens"
    ''' <summary>
    ''' Delegates to Tokens.Token; any exception is handled and Nothing is returned.
    ''' </summary>
    Public Function Token(ByVal i As Integer) As Token
        Try
            Return Tokens.Token(i)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function
#End Region
End Class
