Option Strict On
''' <summary>
''' Base class of source lines. It owns the line's token collection and links each line to its file,
''' project and namespaces.
''' </summary>
Public MustInherit Class LineAbstract
    Inherits VBConverterObject

    Protected m_tokens As LineTokenCollection
    Private m_file As VBFile

    Public MustOverride Property Tokens() As LineTokenCollection

#Region " Construction "

    Protected Sub New()

        MyBase.New()

        ' Tokens is overridden and read here, before any derived constructor body runs, so the
        ' override must already return a collection. Every constructor links that collection back
        ' to this line.
        Tokens.Line = Me

    End Sub

    Protected Sub New(ByVal vbFile As VBFile)

        MyBase.New()

        File = vbFile
        Tokens.Line = Me

    End Sub

    Protected Sub New(ByVal vbFile As VBFile, ByVal tokens As TokenCollection)

        MyBase.New()

        File = vbFile
        Me.Tokens.Contents = tokens.CopyContents()
        Me.Tokens.Line = Me

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property TokenCount() As Integer
        Get
            Return Tokens.ContentsCount
        End Get
    End Property

    Public Property File() As VBFile
        Get
            ' File is created lazily: a line without a file gets a new VBFile on first read, so
            ' File never returns Nothing.
            If IsNothing(m_file) Then
                m_file = New VBFile
            End If
            Return m_file
        End Get
        Set(ByVal Value As VBFile)
            m_file = Value
        End Set
    End Property

    ''' <summary>
    ''' Project, and Namespaces through it, are read through File on each access.
    ''' </summary>
    Public ReadOnly Property Project() As VBProjectFile
        Get
            Return File.Project
        End Get
    End Property

    Public ReadOnly Property Namespaces() As NamespaceIndexedCollection
        Get
            Return Project.Namespaces
        End Get
    End Property

    Public Overridable ReadOnly Property AllTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            Dim t As Token
            Dim result As New TokenCollection

            For Each t In Tokens.Contents
                ' Only the exact runtime type matches, so asking for NumericToken does not return
                ' IntegerToken instances.
                If t.GetType() Is type Then
                    result.Add(t)
                End If
            Next

            Return result
        End Get
    End Property

#End Region

End Class
