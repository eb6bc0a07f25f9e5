' Wraps a .NET System.Type so the converter can resolve names against compiled types through
' reflection. InstanceFor hands out one wrapper per Type from a shared cache that lasts until
' ClearCache replaces it. Lookups by name run through GetExternalObject, which tries a
' constructor, then a type, then a member, then each implemented interface, and overloads are
' chosen by BestMemberMatchForArguments from scores for the calling arguments. ResolveTerm uses
' these lookups to attach a definition to a term. Most methods catch reflection errors and answer
' Nothing, False or an empty string instead of raising them.
Imports System.Reflection
Public Class ExternalType
    Inherits ExternalObject
    Implements vbtojs2003.IClassDefinition

    ''' <summary>
    ''' Shared by every instance and keyed by Type, so one Type maps to one wrapper while the cache
    ''' lasts.
    ''' </summary>
    Private Shared _externalTypeCache As New Hashtable
    Public m_Type As Type
    Private _memberCache As Hashtable = New Hashtable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Type)
        MyBase.New()
        m_Type = t
    End Sub

    ''' <summary>
    ''' Creates and stores a wrapper on first request; if the cache operation throws, the error is
    ''' reported and an uncached wrapper is returned, so two calls may then give different objects.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal t As Type) As ExternalType
        Try
            If Not _externalTypeCache.ContainsKey(t) Then
                _externalTypeCache.Add(t, New ExternalType(t))
            End If
            Return CType(_externalTypeCache(t), ExternalType)
        Catch ex As Exception
            HandleException(ex)
            Return New ExternalType(t)
        End Try
    End Function

    ''' <summary>
    ''' Goes back through the cache by the wrapped Type, so even an uncached wrapper yields the
    ''' cached instance.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal e As ExternalType) As ExternalType
        Return InstanceFor(e.m_Type)
    End Function

    ''' <summary>
    ''' Replaces the table rather than emptying it; wrappers handed out earlier stay usable, but
    ''' later calls build new ones.
    ''' </summary>
    Public Overloads Shared Sub ClearCache()
        _externalTypeCache = New Hashtable
    End Sub

    Public Overrides Function IsExternalType() As Boolean
        Return True
    End Function

    Public ReadOnly Property Name() As String
        Get
            Return m_Type.Name
        End Get
    End Property

    Public Overrides Function FullName() As String
        Return m_Type.FullName
    End Function

    Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
        Get
            ' BaseType is Nothing for Object and for interfaces, which ends superclass walks such
            ' as the one in IsTypeWithDefaultProperty.
            If IsNothing(m_Type.BaseType) Then Return Nothing
            Return ExternalType.InstanceFor(m_Type.BaseType)
        End Get
    End Property

    '--------------------------------------------------------------------------
    ' GetExternalObject - given a name, return the external object it defines
    '--------------------------------------------------------------------------
    Default Public Overloads ReadOnly Property GetExternalObject(ByVal name As String, _
            Optional ByVal includeProtected As Boolean = False, _
            Optional ByVal callingArguments As ArgumentCollection = Nothing) As ExternalObject
        Get
            Try
                ' An empty name finds nothing, and any exception during the search also yields
                ' Nothing.
                If name.Length = 0 Then Return Nothing
                ' New in any letter case asks for the constructor best matching the arguments; if
                ' none qualifies, the name is still tried as a type and a member below.
                If name.ToUpper() = "NEW" Then
                    ' Special case for new
                    Dim constructor As ExternalMemberInfo = GetConstructor(callingArguments)
                    If Not IsNothing(constructor) Then Return constructor
                End If

                ' Is it a type?
                Dim foundType As ExternalType = GetExternalType(name)
                If Not IsNothing(foundType) Then Return foundType

                ' Is is a member?
                Dim member As ExternalMemberInfo = GetMember(name, includeProtected, callingArguments)
                If Not IsNothing(member) Then Return member

                ' Is it inherited from an interface?
                Dim inter As Type
                ' Interfaces are searched only after the type's own members fail, each through its
                ' cached wrapper in the same lookup order; the first hit wins.
                For Each inter In m_Type.GetInterfaces()
                    foundType = ExternalType.InstanceFor(inter)
                    member = foundType.GetExternalObject(name, includeProtected, callingArguments)
                    If Not IsNothing(member) Then Return member
                Next inter
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Default Public Overloads ReadOnly Property GetExternalObject(ByVal t As IdentifierToken, _
            Optional ByVal startingTerm As Integer = 0, _
            Optional ByVal endingTerm As Integer = -1, _
            Optional ByVal includeProtected As Boolean = False, _
            Optional ByVal callingArguments As ArgumentCollection = Nothing) As ExternalObject
        Get
            Try
                ' An endingTerm of -1 means through the last term, so by default the whole dotted
                ' name is composed from the terms.
                If endingTerm = -1 Then endingTerm = t.Terms.Ubound
                Dim composedName As String = t.Name(startingTerm, endingTerm)
                If composedName.Length = 0 Then Return Nothing

                ' Is it a type?
                Dim foundType As Type = System.Type.GetType(composedName, False, True)
                If Not IsNothing(foundType) Then Return ExternalType.InstanceFor(foundType)

                ' Is it a member?
                Dim member As MemberInfo = ModMain.GetMember(m_Type, composedName, includeProtected)
                If Not IsNothing(member) Then Return ExternalMemberInfo.InstanceFor(member)

                ' Return nothing
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property


    '--------------------------------------------------------------------------
    ' GetMember - given the name of a member, return the member
    '--------------------------------------------------------------------------
    Public Function GetMember(ByVal name As String, _
            ByVal includeProtected As Boolean, ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
        Try
            Dim m_Member As ExternalMemberInfo
            Dim bf As BindingFlags
            ' Instance and static members are both searched case-insensitively; includeProtected
            ' widens the search to non-public ones.
            If includeProtected Then
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Static Or _
                     BindingFlags.Public Or BindingFlags.NonPublic
            Else
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Static Or _
                     BindingFlags.Public
            End If
            Dim members() As MemberInfo
            ' A reflection failure is treated the same as finding no members.
            Try
                members = m_Type.GetMember(name, bf)
            Catch ex As Exception
                members = Nothing
                ' Nothing, keep going
            End Try
            If Not IsNothing(members) AndAlso members.Length > 0 Then
                ' Several overloads may share the name, so the one scoring best against the
                ' calling arguments is taken; this is Nothing when none scores above zero.
                m_Member = BestMemberMatchForArguments(members, callingArguments)
            Else
                If m_Type.IsInterface Then
                    ' Some interfaces have a companion interface named "_" + the name of the type.
                    ' If it exists, look for the member there.
                    Dim pureVirtNS As String = "_" + m_Type.Name
                    ' The companion is looked up case-insensitively among the interfaces this
                    ' interface inherits, and the search recurses into it with the same arguments.
                    Dim pureVirtualInterface As Type = m_Type.GetInterface(pureVirtNS, True)
                    If Not IsNothing(pureVirtualInterface) Then
                        Dim purVirt As ExternalType = ExternalType.InstanceFor(pureVirtualInterface)
                        m_Member = purVirt.GetMember(name, includeProtected, callingArguments)
                    Else
                        m_Member = Nothing
                    End If
                Else
                    m_Member = Nothing
                End If
            End If
            Dim numArgs As Integer = 0
            If Not IsNothing(callingArguments) Then numArgs = callingArguments.ContentsCount
            Return m_Member
        Catch
            Return Nothing
        End Try
    End Function


    '--------------------------------------------------------------------------
    ' BestMemberMatchForArguments -
    '--------------------------------------------------------------------------
    Public Function BestMemberMatchForArguments(ByVal miArray As System.Reflection.MemberInfo(), ByVal a As ArgumentCollection) As IIdentifierDefinition
        ' Each member is wrapped and scored by ScoreDefinition against the arguments, and the
        ' highest strictly positive score wins, with ties keeping the earlier member. With scores
        ' 2, 5 and 5 the second member is returned; with all scores 0 the result is Nothing.
        Dim q As IIdentifierDefinition = Nothing
        Dim bestScore As Integer = 0, p As Integer = -1
        Dim member As MemberInfo

        Dim candidate As IIdentifierDefinition
        For Each member In miArray
            candidate = ExternalMemberInfo.InstanceFor(member)
            p = ScoreDefinition(candidate, a)
            If p > bestScore Then bestScore = p : q = candidate
        Next

        Return q
    End Function

    Public Function GetMethod(ByVal name As String, ByVal includeProtected As Boolean, ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
        Try
            Dim bf As BindingFlags
            ' Static methods are not searched here, unlike GetMember.
            If includeProtected Then
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or _
                    BindingFlags.NonPublic
            Else
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public
            End If
            ' Reflection raises an ambiguous-match exception when several methods share the name;
            ' that is caught below and gives Nothing.
            Dim info As MethodInfo = m_Type.GetMethod(name, bf)
            If info Is Nothing Then Return Nothing
            Return ExternalMemberInfo.InstanceFor(info)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetProperty(ByVal name As String, ByVal includeProtected As Boolean, ByVal types() As Type) As ExternalMemberInfo
        Try
            Dim bf As BindingFlags
            If includeProtected Then
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or _
                    BindingFlags.NonPublic
            Else
                bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public
            End If
            ' The types array picks the overload by parameter types, which matters for indexed
            ' properties; no binder or modifiers are used.
            Dim t As PropertyInfo = m_Type.GetProperty(name, bf, Nothing, Nothing, types, Nothing)
            If t Is Nothing Then Return Nothing
            Return ExternalMemberInfo.InstanceFor(t)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '--------------------------------------------------------------------------
    ' GetExternalType - given a name, attempt to resolve the type.
    ' This must support embedded types like System.Int16[]
    '--------------------------------------------------------------------------
    Public Function GetExternalType(ByVal name As String) As ExternalType
        Dim t As Type
        Try
            ' Type.GetType understands array syntax such as System.Int16[], ignores case here and
            ' returns Nothing rather than throwing when the type is not found.
            t = System.Type.GetType(name, False, True)
        Catch ex As Exception
            t = Nothing
        End Try
        If Not IsNothing(t) Then
            Return InstanceFor(t)
        End If
        Return Nothing
    End Function

    Public Function GetConstructor(ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
        Try
            ' GetConstructors without flags returns only public instance constructors, and the
            ' best-scoring one is chosen, or Nothing if none scores above zero.
            Dim constructorInfos As ConstructorInfo() = m_Type.GetConstructors
            If constructorInfos Is Nothing OrElse constructorInfos.Length = 0 Then Return Nothing
            Return BestMemberMatchForArguments(constructorInfos, callingArguments)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The target language names the type by its full name, for example System.Int32.
        Return m_Type.FullName
    End Function


    Public Overloads Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                If IsNothing(term) Then Return False
                Dim arguments As ArgumentCollection = Nothing
                ' Only the last term of a dotted name carries calling arguments, taken from its
                ' identifier-reference token; a token of another kind makes the cast throw, and
                ' the property then answers False.
                If term.IsLastTerm Then
                    Dim ir As IdentifierReferenceToken = CType(term.Token, IdentifierReferenceToken)
                    arguments = ir.CallingArguments
                End If
                Dim member As ExternalObject
                ' With no identifier the term's own text is looked up; otherwise the identifier is
                ' tried first and the term text only when that finds nothing.
                If identifier = "" Then
                    member = GetExternalObject(term.Term, includeProtected, arguments)
                Else
                    Dim identifierStarted As String = identifier
                    member = GetExternalObject(identifier, includeProtected, arguments)
                    If IsNothing(member) Then
                        member = GetExternalObject(term.Term, includeProtected, arguments)
                    End If
                End If
                If IsNothing(member) Then
                    Return False
                End If
                ' The definition is stored only when the term accepts it; a found member that the
                ' term rejects still gives False.
                If term.CanAssignDefinition(member) Then
                    term.Definition = member
                    term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
                    Return True
                End If
            Catch ex As Exception
            End Try
            Return False
        End Get
    End Property

    Public Overloads Overrides Function IsClassNameToken() As Boolean
        Return MyBase.IsClassNameToken()
    End Function

    Public Overloads Overrides Property Terms() As TermCollection
        Get
            ' A fresh single collection is built from the full name on every read, and assignments
            ' are ignored.
            Return New TermCollection(m_Type.FullName, Nothing)
        End Get

        Set(ByVal Value As TermCollection)

        End Set
    End Property

    Public Overloads Overrides Property Type() As IIdentifierDefinition
        Get
            ' A type is its own type; the setter ignores its value.
            Return Me
        End Get

        Set(ByVal Value As IIdentifierDefinition)

        End Set
    End Property

    Public ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
        Get
            Return Me
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property IsArray() As Boolean
        Get
            Return m_Type.IsArray
        End Get
    End Property

    Public Overloads Overrides Function IsTypeWithDefaultProperty() As Boolean
        ' String is excluded even though reflection reports a default member for it (Chars), so
        ' strings are not treated as having a default property.
        If FullName() = "System.String" Then Return False

        Dim m As MemberInfo() = m_Type.GetDefaultMembers()
        If IsNothing(m) OrElse m.Length = 0 Then
            'Nothing
        Else
            Return True
        End If

        ' Otherwise each ancestor is asked in turn, up to the type whose Superclass is Nothing.
        Dim curBase As IClassDefinition = Superclass
        While Not IsNothing(curBase)
            If curBase.IsTypeWithDefaultProperty Then Return True
            curBase = curBase.Superclass
        End While

        Return False
    End Function

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

    Public Overrides Function Constructors() As SameNamedMethods
        Try
            Dim result As New SameNamedMethods("New")
            Dim member As MemberInfo
            ' GetMembers with no flags lists public members only, so non-public constructors are
            ' left out.
            For Each member In m_Type.GetMembers
                If member.MemberType = MemberTypes.Constructor Then
                    Dim m As ExternalMemberInfo = ExternalMemberInfo.InstanceFor(member)
                    result.Add(m)
                End If
            Next
            Return result
        Catch ex As Exception
            ' On failure an empty collection is returned instead of raising the error.
            Return New SameNamedMethods
        End Try
    End Function

    Public Overrides Function ImplementsCollectionInterface() As Boolean
        Dim inter As Type
        For Each inter In m_Type.GetInterfaces
            ' The match is on the simple name, so System.Collections.ICollection qualifies but the
            ' generic ICollection(Of T), whose name carries a backtick suffix, does not.
            If inter.Name = "ICollection" Then Return True
        Next inter
        Return False
    End Function

    Public Overrides Function IsStruct() As Boolean
        Return False
    End Function

    Public Overrides Function DefaultPropertyType() As vbtojs2003.IIdentifierDefinition
        Try
            ' The first default member is assumed to be a property; a default field or method
            ' makes the cast fail and the result Nothing. For List(Of String) this is the Item
            ' property, giving String.
            Dim l() As MemberInfo = m_Type.GetDefaultMembers()
            If l.Length = 0 Then Return Nothing
            Dim pi As PropertyInfo = CType(l(0), PropertyInfo)
            Return InstanceFor(pi.PropertyType)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Overrides Function SystemType() As System.Type
        Return m_Type
    End Function

    Public Overrides Function IsIndexable() As Boolean
        ' Arrays and types with a default property, String excepted, count as indexable.
        If IsArray() Then Return True
        If IsTypeWithDefaultProperty() Then Return True
        Return False
    End Function

    Public Overrides Function DefaultPropertyName() As String
        Try
            Dim l() As MemberInfo = m_Type.GetDefaultMembers()
            ' A type with no default member gives an empty name.
            If l.Length > 0 Then Return l(0).Name Else Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

End Class

'ExternalType
