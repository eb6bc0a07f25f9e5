' Stand-in for Visual Studio's automation model: Find (EnvDTE.Find), as Find All in the files of
' the solution's folder, listing the matching lines in Find Results 1. Only the members the add-in
' calls work; the others throw NotImplementedException.

Imports System.IO

''' <summary>
''' Find All: every line of the files under the solution's folder (its projects and their converted
''' copies) that holds FindWhat, case ignored, written to Find Results 1 as "file(line): text".
''' </summary>
Public Class Find
    Implements EnvDTE.Find

    Private m_Solution As Solution
    Private m_Results As OutputWindowPane
    Private m_FindWhat As String = ""
    Private m_Action As EnvDTE.vsFindAction = EnvDTE.vsFindAction.vsFindActionFind

    Public Sub New(ByVal solution As Solution, ByVal results As OutputWindowPane)
        m_Solution = solution
        m_Results = results
    End Sub

    Public Property FindWhat() As String Implements EnvDTE.Find.FindWhat
        Get
            Return m_FindWhat
        End Get
        Set(ByVal value As String)
            m_FindWhat = value
        End Set
    End Property

    Public Property Action() As EnvDTE.vsFindAction Implements EnvDTE.Find.Action
        Get
            Return m_Action
        End Get
        Set(ByVal value As EnvDTE.vsFindAction)
            m_Action = value
        End Set
    End Property

    Public Function Execute() As EnvDTE.vsFindResult Implements EnvDTE.Find.Execute
        ' Visual Studio's Execute also carries out a plain Find, Replace and the other actions;
        ' this stub serves only Find All and throws for any other action.
        If m_Action <> EnvDTE.vsFindAction.vsFindActionFindAll Then Throw New NotImplementedException()
        m_Results.Clear()
        Dim found As Boolean = False
        If m_Solution.FullName <> "" Then
            ' The files searched are always every file under the solution's folder, with case
            ' always ignored. Visual Studio picks them by Target, SearchPath, SearchSubfolders and
            ' FilesOfType, and matches by MatchCase, but here those setters throw.
            For Each fileName As String In Directory.GetFiles(Path.GetDirectoryName(m_Solution.FullName), "*", SearchOption.AllDirectories)
                Dim lines() As String = File.ReadAllLines(fileName)
                For i As Integer = 0 To lines.Length - 1
                    If lines(i).IndexOf(m_FindWhat, StringComparison.OrdinalIgnoreCase) >= 0 Then
                        ' Only the matching lines are written; Visual Studio's Find Results 1 also
                        ' shows a heading line for the search and a closing line of counts.
                        m_Results.OutputString(fileName & "(" & (i + 1) & "): " & lines(i).Trim() & vbCrLf)
                        found = True
                    End If
                Next
            Next
        End If
        If found Then Return EnvDTE.vsFindResult.vsFindResultFound
        Return EnvDTE.vsFindResult.vsFindResultNotFound
    End Function

#Region " Not called by the add-in "

    Public Property Backwards() As Boolean Implements EnvDTE.Find.Backwards
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property FilesOfType() As String Implements EnvDTE.Find.FilesOfType
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property KeepModifiedDocumentsOpen() As Boolean Implements EnvDTE.Find.KeepModifiedDocumentsOpen
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property MatchCase() As Boolean Implements EnvDTE.Find.MatchCase
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property MatchInHiddenText() As Boolean Implements EnvDTE.Find.MatchInHiddenText
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property MatchWholeWord() As Boolean Implements EnvDTE.Find.MatchWholeWord
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property PatternSyntax() As EnvDTE.vsFindPatternSyntax Implements EnvDTE.Find.PatternSyntax
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As EnvDTE.vsFindPatternSyntax)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property ReplaceWith() As String Implements EnvDTE.Find.ReplaceWith
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property ResultsLocation() As EnvDTE.vsFindResultsLocation Implements EnvDTE.Find.ResultsLocation
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As EnvDTE.vsFindResultsLocation)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property SearchPath() As String Implements EnvDTE.Find.SearchPath
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property SearchSubfolders() As Boolean Implements EnvDTE.Find.SearchSubfolders
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Property Target() As EnvDTE.vsFindTarget Implements EnvDTE.Find.Target
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As EnvDTE.vsFindTarget)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property DTE() As EnvDTE.DTE Implements EnvDTE.Find.DTE
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Parent() As EnvDTE.DTE Implements EnvDTE.Find.Parent
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function FindReplace(ByVal Action As EnvDTE.vsFindAction, ByVal FindWhat As String, Optional ByVal vsFindOptionsValue As Integer = 0, Optional ByVal ReplaceWith As String = "", Optional ByVal Target As EnvDTE.vsFindTarget = EnvDTE.vsFindTarget.vsFindTargetCurrentDocument, Optional ByVal SearchPath As String = "", Optional ByVal FilesOfType As String = "", Optional ByVal ResultsLocation As EnvDTE.vsFindResultsLocation = EnvDTE.vsFindResultsLocation.vsFindResults1) As EnvDTE.vsFindResult Implements EnvDTE.Find.FindReplace
        Throw New NotImplementedException()
    End Function

#End Region
End Class
