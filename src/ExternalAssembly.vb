' Resolves names in converted code against a loaded .NET assembly through reflection. ResolveTerm
' tries, in order: a direct type lookup, module-style classes, the file's and the project's
' imports, namespaces, and namespace-prefixed types. On success it records a definition and a
' resolution type on the term. The namespace table and module list are built lazily and then
' reused, while the reject cache and the log writer are shared by every instance. OpenLog must run
' before any resolution is logged.
Imports System.Runtime.CompilerServices
Imports System.Reflection

Public NotInheritable Class ExternalAssembly
    Inherits ExternalObject


    Public Sub New()
    End Sub


    Public Sub New(ByVal a As Assembly)
        MyClass.New()
        Assembly = a
    End Sub


    Private m_Assembly As Assembly
    Public Property Assembly() As Assembly
        Get
            Return m_Assembly
        End Get
        Set(ByVal Value As Assembly)
            m_Assembly = Value
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            Try
                If Not IsNothing(Assembly) Then
                    ' Assembly full names look like "Name, Version=..., Culture=...,
                    ' PublicKeyToken=...", so the part before the first comma is the simple name.
                    Dim t() As String = Assembly.FullName.Split(New Char() {","c})
                    If UBound(t) >= 0 Then
                        Return t(0)
                    End If
                End If
                Return ""
            Catch e As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                ' The argument count stays 0 for anything that is not an identifier reference; it
                ' affects only logging and whether a miss may be cached.
                Dim callingArguments As Integer = 0
                If term.Token.IsIdentifierReferenceToken() Then
                    callingArguments = CType(term.Token(), IdentifierReferenceToken).CallingArgumentsCount
                End If

                Dim aTypeName As String
                ' An explicit identifier replaces the term's own text as the name to look up.
                If identifier = "" Then
                    aTypeName = term.Term
                Else
                    aTypeName = identifier
                End If

                If aTypeName.Length = 0 Then
                    Return False
                End If

                ' The reject cache is keyed only by assembly and type name. So it is consulted
                ' only for lookups with an explicit identifier (bare terms also depend on the
                ' file's imports), no call arguments and no protected members, which are
                ' the same conditions under which misses are recorded below.
                If CacheExternalAssemblyRejects Then
                    If identifier <> "" AndAlso callingArguments = 0 AndAlso Not includeProtected AndAlso Rejects.ContainsKey(Me.FullName() + "." + aTypeName) Then
                        Return False
                    End If
                End If

                Dim t As System.Type = Nothing
                If Not IsNothing(Assembly) Then
                    ' With throwOnError False and ignoreCase True, GetType returns Nothing on a
                    ' miss and matches regardless of case.
                    t = Assembly.GetType(aTypeName, False, True)
                    If IsNothing(t) Then
                        ' Retries with the assembly's simple name as a prefix: in System.Drawing,
                        ' "Color" becomes "System.Drawing.Color".
                        t = Assembly.GetType(Name() + "." + aTypeName, False, True)
                    End If
                    If Not IsNothing(t) Then
                        Dim d As ExternalType = ExternalType.InstanceFor(t)
                        ' A type found here counts only if the term accepts it as a definition;
                        ' otherwise lookup moves on to the next strategy.
                        If term.CanAssignDefinition(d) Then
                            term.Definition = d
                            term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_TYPE
                            ' Every hit jumps to Resolved, so logging and the True result are
                            ' handled in one place.
                            GoTo Resolved
                        End If
                    End If
                End If

                For Each moduleItem As ExternalModule In ExternalModules.Contents
                    'workaround for GDI+ compiler bug
                    If moduleItem.Name() = "SystemIcons" Then
                        Continue For
                    End If
                    ' Only the resolution type is set here once a module reports a match.
                    If moduleItem.ResolveTerm(term, identifier, includeProtected) Then
                        term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_MODULE_TYPE
                        GoTo Resolved
                    End If
                Next

                ' Import prefixes are tried only for bare terms; lookups with an explicit
                ' identifier skip both import loops.
                If identifier = "" Then
                    'resolves imported external types?
                    For Each i As ImportDefinition In term.Token.File.ImportDefinitions.Contents
                        If Not IsNothing(Assembly) Then
                            Try
                                ' Each file-level import's type name is put in front of the term,
                                ' and lookup errors are swallowed so that one bad import does not
                                ' stop the rest.
                                t = Assembly.GetType(CType(i.TypeName(), IdentifierToken).Value() + "." + aTypeName, False, True)
                            Catch
                            End Try
                            If Not IsNothing(t) Then
                                Dim d As ExternalType = ExternalType.InstanceFor(t)
                                If term.CanAssignDefinition(d) Then
                                    term.Definition = d
                                    term.ResolutionType = ResolutionType.FILE_IMPORTS_EXTERNAL_TYPE
                                    GoTo Resolved
                                End If
                            End If
                        End If
                    Next

                    'resolves imported external types?
                    For Each importString As String In term.Token.Project.ImportDefinitions.Values
                        If Not IsNothing(Assembly) Then
                            ' Project-level imports are plain namespace strings and are tried
                            ' after the file's own imports.
                            t = Assembly.GetType(importString + "." + aTypeName, False, True)
                            If Not IsNothing(t) Then
                                Dim d As ExternalType = ExternalType.InstanceFor(t)
                                If term.CanAssignDefinition(d) Then
                                    term.Definition = d
                                    term.ResolutionType = ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
                                    GoTo Resolved
                                End If
                            End If
                        End If
                    Next
                End If

                ' Namespace keys are upper case, so the name is too. A prefix also matches:
                ' "SYSTEM.DRAW" matches "SYSTEM.DRAWING".
                If NamespaceMatch(aTypeName.ToUpper()) Then
                    term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                    term.IsNamespace = True
                    ' Only an exact key finds a value; a prefix-only match gives Nothing here and
                    ' skips spelling correction and caching.
                    Dim namespaceString As String = CType(Namespaces(aTypeName.ToUpper()), String)
                    If Not IsNothing(namespaceString) Then
                        ' Copies the namespace's own casing onto the term: the first segment that
                        ' ShouldCorrectSpelling accepts becomes the term text.
                        For Each s As String In namespaceString.Split(New Char() {"."c})
                            If ShouldCorrectSpelling(s, term.Term) Then
                                term.Term = s
                                Exit For
                            End If
                        Next
                        AddToNamespaceCache(namespaceString)
                    End If
                    ' A namespace resolution sets IsNamespace but leaves Definition unset.
                    GoTo Resolved
                End If

                ' Upper-case namespace keys still work as prefixes because GetType ignores case.
                ' With no assembly, the lazily built table stays empty and this loop does not run.
                For Each partialNamespaceString As String In Namespaces.Keys
                    Dim s As String = partialNamespaceString + "." + aTypeName
                    t = Assembly.GetType(s, False, True)
                    If Not IsNothing(t) Then
                        Dim d As ExternalType = ExternalType.InstanceFor(t)
                        If term.CanAssignDefinition(d) Then
                            term.Definition = d
                            term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_TYPE_WITH_NAMESPACE_PREFIX
                            GoTo Resolved
                        End If
                    End If
                Next

                If LogExternalAssemblyResolutions Then
                    ' Log columns are: assembly name, term, identifier, includeProtected, argument
                    ' count, 0 for a miss, and "nothing" for the definition.
                    LogFile.WriteLine(Name + "," + term.Term + "," + identifier + "," + includeProtected.ToString() + "," + callingArguments.ToString() + ",0,nothing")
                End If
                If CacheExternalAssemblyRejects AndAlso identifier <> "" AndAlso callingArguments = 0 AndAlso Not includeProtected Then
                    ' The key matches the check above: the full assembly name, a dot, and the type
                    ' name.
                    Rejects.Add(Me.FullName() + "." + aTypeName, Nothing)
                    Return False
                Else
                    Return False
                End If

Resolved:
                If LogExternalAssemblyResolutions Then
                    Dim definitionName As String = "nothing"
                    If Not IsNothing(term.Definition) Then
                        definitionName = term.Definition.FullName()
                    End If
                    LogFile.WriteLine(Name + "," + term.Term + "," + identifier + "," + includeProtected.ToString() + "," + callingArguments.ToString() + ",1," + definitionName)
                End If
                Return True
            Catch e As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' True if the name is a namespace key or the start of one; both sides are upper case, so in
    ''' effect the test ignores case.
    ''' </summary>
    Private Function NamespaceMatch(ByVal namespaceString As String) As Boolean
        Try
            If Namespaces.ContainsKey(namespaceString) Then
                Return True
            End If
            For Each s As String In Namespaces.Keys
                ' Left returns the whole key when the key is shorter than the name, so a shorter
                ' key never matches a longer name.
                If Left(s, namespaceString.Length()) = namespaceString Then
                    Return True
                End If
            Next
            Return False
        Catch e As Exception
            Return False
        End Try
    End Function

    'GDI+ contains "Modules" which are stuffed classes (that is, Classes that only contain Shared members). Reflection
    'doesn't provide any indication of whether a Class is a Module or just a normal class.  Therefore, we need to compile
    'all modules used to ascertain whether anything is stuffed into them.  Gradually, each time a module is identified,
    'we will discover it's "contents" and cache the contents so that we don't have to access them through reflection.
    Private m_ExternalModules As ExternalModuleCollection
    Public ReadOnly Property ExternalModules() As ExternalModuleCollection
        Get
            Try
                ' Built once; later calls return the cached collection even if it stayed empty.
                If IsNothing(m_ExternalModules) Then
                    m_ExternalModules = New ExternalModuleCollection

                    If Not IsNothing(Assembly) Then

                        Dim m As System.Reflection.Module
                        For Each m In Assembly.GetModules
                            Try
                                Dim t As System.Type
                                ' Every type of every module is tested, and module-style classes
                                ' are wrapped. An exception stops that module's scan, and the next
                                ' module is tried.
                                For Each t In m.GetTypes()
                                    If ExternalModule.IsModule(t) Then
                                        m_ExternalModules.Add(New ExternalModule(t))
                                    End If
                                Next
                            Catch e As Exception
                            End Try
                        Next
                    End If
                End If
                Return m_ExternalModules
            Catch e As Exception
                Return m_ExternalModules
            End Try
        End Get
    End Property

    Private m_Namespaces As Hashtable
    Public Property Namespaces() As Hashtable
        Get
            Try
                ' Keys are upper-case namespace names and values keep the original casing, so
                ' "SYSTEM.DRAWING" maps to "System.Drawing"; the first casing seen wins.
                If IsNothing(m_Namespaces) Then
                    m_Namespaces = New Hashtable

                    If Not IsNothing(Assembly) Then
                        ' If reflection throws, the table keeps whatever was added before the
                        ' failure and is still cached.
                        Try
                            Dim t As System.Type
                            For Each t In Assembly.GetTypes()
                                If Not IsNothing(t.Namespace) Then
                                    If Not m_Namespaces.ContainsKey(t.Namespace.ToUpper()) Then
                                        m_Namespaces.Add(t.Namespace.ToUpper(), t.Namespace)
                                    End If
                                End If
                            Next
                        Catch e As Exception
                        End Try
                    End If
                End If
                Return m_Namespaces
            Catch e As Exception
                Return m_Namespaces
            End Try
        End Get
        Set(ByVal Value As Hashtable)
            m_Namespaces = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared by all instances, so a miss recorded once skips reflection for the same assembly and
    ''' type name afterwards; only the keys are read.
    ''' </summary>
    Public Shared Rejects As New Hashtable

    Public ReadOnly Property StartingTerm(ByVal t As IdentifierReferenceToken) As Integer
        Get
            ' When the token text starts with the assembly name, ignoring case, the result is the
            ' number of dotted parts in that name: "System.Drawing" against "System.Drawing.Color"
            ' gives 2; otherwise the result is 0.
            If Name.ToUpper() = Left(CType(t, IdentifierToken).Value.ToUpper(), Name.ToUpper().Length) Then
                Return Name.Split(New Char() {"."c}).Length
            Else
                Return 0
            End If
        End Get
    End Property

    Private Shared LogFile As System.IO.StreamWriter
    Public Shared Sub OpenLog()
        ' Creates the shared writer that ResolveTerm uses when LogExternalAssemblyResolutions is
        ' set.
        LogFile = New System.IO.StreamWriter("c:\v\ExternalAssembly.txt")
    End Sub

    Public Shared Sub CloseLog()
        ' Closes the shared writer; call this only after OpenLog.
        LogFile.Close()
    End Sub

    Public Overloads Overrides Function FullName() As String
        ' The full name also serves as the prefix of reject-cache keys.
        Return m_Assembly.FullName()
    End Function
End Class
