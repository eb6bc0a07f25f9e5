' Splits a dotted identifier into an ordered list of Term objects and renders them back as a
' qualified name in the target language. The constructor strips brackets and a leading Global
' prefix, rewrites the first segment through ChangeFirstTerm, splits the result on dots and caches
' the segment list in the shared TermArray, so later constructions with the same identifier text
' reuse it. ToTargetLanguage walks the terms in order, inserting module names where a term's
' definition lives in another module, and tracks emitted segments so a module name is not inserted
' twice.
Option Explicit On 

Public NotInheritable Class TermCollection
    Inherits VBConverterObjectCollection

    Private m_IsSpecialName As Boolean
    Private m_IsGlobal As Boolean

    ''' <summary>
    ''' Shared across all instances and keyed by the raw identifier text, brackets included, so two
    ''' identifiers that differ only in brackets are cached separately.
    ''' </summary>
    Public Shared TermArray As New Collections.Hashtable

    Public Sub New()
        IsSpecialName = False
    End Sub


    Public Sub New(ByVal identifier As String, Optional ByVal token As IdentifierToken = Nothing)
        Me.New()

        ' Any square bracket in the identifier marks it as a special name, which makes
        ' ToTargetLanguage prefix the output with TargetSpecialChar.
        If InStr(identifier, "[") > 0 Then
            IsSpecialName = True
        End If
        If InStr(identifier, "]") > 0 Then
            IsSpecialName = True
        End If

        Dim ts() As String
        Dim tslist As ArrayList
        Dim i As Integer

        ' IsGlobal is assigned in both branches; a cached identifier is global when its prefix was stripped.
        If TermArray.ContainsKey(identifier) Then
            tslist = CType(TermArray(identifier), ArrayList)
            m_IsGlobal = Split(Trim(Replace(Replace(identifier, "[", ""), "]", "")), ".")(0).ToUpper = "GLOBAL" AndAlso CStr(tslist(0)).ToUpper <> "GLOBAL"
        Else
            Dim temp As String = Trim(Replace(Replace(identifier, "[", ""), "]", ""))
            ts = Split(temp, ".")

            ' The Global prefix is stripped only when a token is given and its project is VS2005;
            ' Mid from position 8 skips the seven characters of "Global.".
            If ts(0).ToUpper = "GLOBAL" AndAlso Not token Is Nothing AndAlso token.Project.IsVS2005 Then
                m_IsGlobal = True
                ts = Split(Mid(temp, 8), ".")
            Else
                m_IsGlobal = False
            End If


            tslist = New ArrayList

            ' Only the first segment is rewritten; because the rewrite can return a dotted name
            ' such as DateTime.Now, it is split again below, so Now.Hour yields the terms
            ' DateTime, Now and Hour.
            ts(0) = ChangeFirstTerm(ts(0), token)

            Dim ts0() As String = Split(ts(0), ".")

            For i = 0 To ts0.Length - 1
                tslist.Add(ts0(i))
            Next

            For i = 1 To ts.Length - 1
                tslist.Add(ts(i))
            Next

            TermArray.Add(identifier, tslist)
        End If

        ' Each Term gets its position as index, counting from zero across the expanded segments.
        i = 0
        Dim s As String
        For Each s In tslist
            Me.Add(New Term(s, token, i))
            i += 1
        Next
    End Sub


    Public Property IsGlobal() As Boolean
        Get
            Return m_IsGlobal
        End Get

        Set(ByVal Value As Boolean)
            m_IsGlobal = Value
        End Set
    End Property

    Public Property IsSpecialName() As Boolean
        Get
            Return m_IsSpecialName
        End Get

        Set(ByVal Value As Boolean)
            m_IsSpecialName = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps Date, Integer and Short to framework type names and turns Now into DateTime.Now, except
    ''' when the previous logical token is a Dim or visibility keyword, where Now is being declared
    ''' and is kept. Mapped cases return before the type-character check; other segments lose their
    ''' last character when IsTypeCharacter accepts it.
    ''' </summary>
    Private Function ChangeFirstTerm(ByVal term As String, ByVal token As Token) As String
        Select Case term.ToUpper
            Case "DATE"
                Return "DateTime"
            Case "INTEGER"
                Return "Int32"
            Case "SHORT"
                Return "Int16"
            Case "NOW"
                If Not token Is Nothing Then
                    Dim ptoken As Token = token.PrevLogicalToken
                    If Not ptoken Is Nothing Then
                        If ptoken.IsDimToken OrElse ptoken.IsVisibilityToken Then
                            Return term
                        End If
                    End If
                End If

                Return "DateTime.Now"
            Case Else
        End Select

        If IsTypeCharacter(Right(term, 1)) Then
            Return Left(term, term.Length - 1)
        End If

        Return term
    End Function

    Public Function Token() As Token
        Return FirstTerm().Token
    End Function

    Public Function FirstTerm() As Term
        Return Term(0)
    End Function

    Public Function Term(ByVal i As Integer) As Term
        Return CType(Contents(i), Term)
    End Function

    Public Function FirstTermString() As String
        If Length = 0 Then
            Return ""
        End If

        Return CType(Contents(0), Term).Term
    End Function

    Public Function FirstTermStringUpperCase() As String
        Return FirstTermString.ToUpper
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim str As String = ""
        Dim i As Integer = 0
        Dim ss As New StringSet(False)

        Dim ctc As Integer = ContentsCount

        If ctc = 0 Then
            Return ""
        End If

        ' A first token whose text is System.Type, in any letter case, is emitted verbatim,
        ' bypassing module qualification.
        If Me.Token().Value.ToUpper = "SYSTEM.TYPE" Then
            Return "System.Type"
        End If

        If IsSpecialName() Then
            str += ModJSharp.TargetSpecialChar
        End If

        Dim separator As String = "."

        If IsGlobal AndAlso TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            str += "global::"
        End If

        Dim t As Term = CType(Contents(0), Term)

        ' A single empty term produces only the prefixes built so far, the special character and
        ' global::.
        If t.Term = "" AndAlso ctc = 1 Then
            Return str
        End If

        ' A leading My in a VS2005 project is handed whole to MyConverter.
        If t.Term.ToUpper = "MY" AndAlso Me.Project.IsVS2005 Then
            Return MyConverter.Convert(Me)
        End If

        ' The first term is qualified with its definition's module name unless it refers to a
        ' default property, has no definition or module, or the collection's token is an
        ' identifier in that same module; a non-identifier token always gets the module prefix.
        If Not t.ReferencesDefaultProperty Then
            If Not IsNothing(t.Definition) Then
                If t.Definition.ModuleName <> "" Then
                    If Me.Token.IsIdentifierToken Then
                        Dim idt As IdentifierToken = CType(Me.Token, IdentifierToken)
                        If CType(Me.Token, IdentifierToken).ModuleName <> t.Definition.ModuleName Then
                            str += t.Definition.ModuleName + "." + t(True)
                        Else
                            str += t(True)
                        End If
                    Else
                        str += t.Definition.ModuleName + "." + t(True)
                    End If
                Else
                    str += t(True)
                End If
            Else
                str += t(True)
            End If
        Else
            str += t(True)
        End If

        ' Seeds the set with every dot-separated segment emitted so far, so a module name already
        ' written for the first term is not inserted again below.
        Dim ssss() As String = Split(str, ".")
        For Each s As String In ssss
            ss.Add(s)
        Next

        For i = 1 To ContentsCount - 1
            Dim t2 As Term = CType(Contents(i), Term)
            Dim m As String
            If Not IsNothing(t2.Definition) Then
                m = t2.Definition.ModuleName
            Else
                m = ""
            End If

            ' Members of ErrObject are never qualified with that module name.
            If m = "ErrObject" Then
                m = ""
            End If


            Dim s As String = t2(False)

            If Not t2.ReferencesDefaultProperty Then
                ' A later term gets its module name inserted only when that module is not yet in
                ' the output, differs from the token's module, and the term is not declared
                ' directly inside the type of the previous term; every inserted segment is
                ' recorded in ss.
                If m <> "" AndAlso Not ss.Contains(m) Then
                    Dim mn As String = If(Me.Token.IsIdentifierToken, CType(Me.Token, IdentifierToken).ModuleName, "")
                    If m <> mn Then

                        If Not IsDirectlyContainedByPreviousTerm(t2, CType(Me.Contents(i - 1), Term)) Then
                            str += separator + m + "." + s
                            ss.Add(m)
                            ss.Add(s)
                        Else
                            str += separator + s
                            ss.Add(s)
                        End If
                    Else
                        str += separator + s
                        ss.Add(s)
                    End If
                Else
                    str += separator + s
                    ss.Add(s)
                End If
            Else
                str += separator + s
                ss.Add(s)
            End If
            separator = "."
        Next

        str = ChangeBeginning(str, "System.Me", ModJSharp.TargetMeKeyword)
        str = ChangeBeginning(str, "System.MyBase", ModJSharp.TargetMyBaseKeyword)
        str = ChangeBeginning(str, "System.MyClass", ModJSharp.TargetMyClassKeyword)

        Return str
    End Function

    Public Function Project() As VBProjectFile
        Try
            ' Any exception raised while reaching the first term's token or its project yields
            ' Nothing.
            Return FirstTerm.Token.Project
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Replaces fromTerm only as a whole leading segment: for System.Me, len is 10, so
    ''' System.Me.Foo becomes the keyword plus .Foo while System.MeFoo is left unchanged.
    ''' </summary>
    Private Function ChangeBeginning(ByVal str As String, ByVal fromTerm As String, ByVal toTerm As String) As String
        If str = fromTerm Then
            Return toTerm
        End If

        Dim len As Integer = fromTerm.Length + 1

        If str.Length > len AndAlso str.Substring(0, len) = fromTerm + "." Then
            Return toTerm + "." + str.Substring(len)
        End If

        Return str
    End Function

    ''' <summary>
    ''' Returns True when the previous term's definition is a variable or argument whose declared
    ''' type resolves to a definition on the logical line that is the parent of this term's
    ''' definition line; any failed cast or null along either path gives False.
    ''' </summary>
    Private Function IsDirectlyContainedByPreviousTerm(ByVal term As Term, ByVal prev As Term) As Boolean
        Try
            Dim idt As IdentifierReferenceToken = CType(CType(prev.Definition, VariableConstantNameToken).Type, IdentifierReferenceToken)
            If CType(idt.Definition, Token).LogicalLine Is term.Definition.LogicalLine.Parent Then
                Return True
            End If

            Return False
        Catch
            Try
                Dim idt As IdentifierReferenceToken = CType(CType(prev.Definition, ArgumentNameToken).Definition.Type, IdentifierReferenceToken)
                If CType(idt.Definition, Token).LogicalLine Is term.Definition.LogicalLine.Parent Then
                    Return True
                End If

                Return False
            Catch
                Return False
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Resets each term's Index so it again matches its position from zero, as the constructor
    ''' assigns it.
    ''' </summary>
    Public Sub RenumberTerms()
        For i As Integer = 0 To ContentsCount - 1
            CType(Contents(i), Term).Index = i
        Next
    End Sub

    ''' <summary>
    ''' The parameterless constructor leaves IsGlobal and IsSpecialName False, so those flags are
    ''' not carried into the copy.
    ''' </summary>
    Public Function CopyForCache() As TermCollection
        Dim tc As New TermCollection

        For Each t As Term In Contents
            tc.Add(t.CopyForCache)
        Next

        Return tc
    End Function

    ''' <summary>
    ''' Copies term state back pairwise by index, so tc must hold at least as many terms as this
    ''' collection.
    ''' </summary>
    Public Sub CopyFromCache(ByVal tc As TermCollection)
        For i As Integer = 0 To ContentsCount - 1
            CType(Contents(i), Term).CopyFromCache(CType(tc.Contents(i), Term))
        Next
    End Sub

    ''' <summary>
    ''' Joins terms from startingIndex with dots; a dot precedes every term whose index is above
    ''' zero, so a nonzero start gives a leading dot. In My.Forms.X the third term is rendered as a
    ''' first term, and starting at 2 clears the prefix, so My.Forms.Form1 yields Form1 alone.
    ''' </summary>
    Public Function ConcatenateTerms(Optional ByVal startingIndex As Integer = 0) As String
        Dim s = ""
        For i As Integer = startingIndex To ContentsCount - 1
            If i > 0 Then
                s = s & "."
            End If
            Dim isFirst As Boolean = False
            If i = 0 Then
                isFirst = True
            End If
            If i = 2 AndAlso Me.Term(0).Term.ToUpper = "MY" AndAlso Me.Term(1).Term.ToUpper = "FORMS" Then
                isFirst = True
                If startingIndex = 2 Then
                    s = ""
                End If
            End If
            s = s & Me.Term(i)(isFirst)
        Next

        Return s
    End Function

    Public Function HasManuallyAddedNamespace() As Boolean
        For Each t As Term In Contents
            If t.IsManuallyAddedNamespace Then
                Return True
            End If
        Next

        Return False
    End Function
End Class
