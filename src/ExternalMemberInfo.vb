' Wraps a reflection MemberInfo so that external members can answer identifier-resolution
' questions. These cover what kind of member it is, whether it is shared or indexable, its default
' property, its arguments and target-language event handler code. Instances are shared per
' MemberInfo through InstanceFor and a static cache that ClearCache resets. Most type-related
' answers come from wrapping the member's value type in ExternalType.InstanceFor and asking that
' wrapper. Exceptions are generally caught, and a neutral value is returned instead: False, "",
' Nothing or an empty collection.
Option Strict On

Imports System.Reflection

Public NotInheritable Class ExternalMemberInfo
    Inherits ExternalObject


#Region " static declarations "

    ''' <summary>
    ''' Maps each MemberInfo to one wrapper. Repeated lookups of the same member therefore share a
    ''' single instance, along with its memoised IsIndexable result.
    ''' </summary>
    Private Shared _externalMemberInfoCache As New Hashtable()

    ' Constructor
    Public Sub New()
        ' Do nothing
        MyBase.New()
    End Sub

    Public Sub New(ByVal mi As MemberInfo)
        m_MemberInfo = mi
    End Sub

    ''' <summary>
    ''' Replaces the table rather than emptying it. Wrappers already handed out keep working, but
    ''' later InstanceFor calls build fresh ones.
    ''' </summary>
    Public Shared Sub ClearCache()
        _externalMemberInfoCache = New Hashtable()
    End Sub

    ''' <summary>
    ''' A Nothing key makes Hashtable throw ArgumentNullException. In that case, or on any other
    ''' failure, the exception is reported and an uncached wrapper is returned.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal mi As MemberInfo) As ExternalMemberInfo
        Try
            If _externalMemberInfoCache.ContainsKey(mi) = False Then
                _externalMemberInfoCache.Add(mi, New ExternalMemberInfo(mi))
            End If
            Return CType(_externalMemberInfoCache(mi), ExternalMemberInfo)
        Catch ex As Exception
            HandleException(ex)
            Return New ExternalMemberInfo(mi)
        End Try
    End Function
    ''' <summary>
    ''' Maps any wrapper back to the canonical cached instance for its underlying MemberInfo.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal m As ExternalMemberInfo) As ExternalMemberInfo
        Return ExternalMemberInfo.InstanceFor(m.MemberInfo)
    End Function

#End Region


#Region " Internal data "

    Private m_MemberInfo As MemberInfo

#End Region

#Region " Properties "

    ''' <summary>
    ''' For a method, these are its parameters. For a property, they are the getter's parameters, so
    ''' an indexer Item(index As Integer) yields one argument. A property with no getter, any other
    ''' member kind, or a failure yields an empty collection.
    ''' </summary>
    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            Dim mb As MethodBase
            Dim mi As MethodInfo
            Dim pi As PropertyInfo
            Try
                Select Case Me.MemberInfo.MemberType
                    Case MemberTypes.Method
                        mi = CType(Me.MemberInfo, MethodInfo)
                        Return New ArgumentDefinitionCollection(mi.GetParameters())
                    Case MemberTypes.Property
                        pi = CType(Me.MemberInfo, PropertyInfo)
                        mi = pi.GetGetMethod()
                        If mi Is Nothing Then
                            Return New ArgumentDefinitionCollection()
                        Else
                            Return New ArgumentDefinitionCollection(mi.GetParameters())
                        End If
                    Case Else
                        Return New ArgumentDefinitionCollection()
                End Select
            Catch ex As Exception
                Return New ArgumentDefinitionCollection()
            End Try
        End Get
    End Property

    Public Property MemberInfo() As MemberInfo
        Get
            Return Me.m_MemberInfo
        End Get
        Set(ByVal Value As MemberInfo)
            Me.m_MemberInfo = Value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function IsExternalMemberInfo() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Always rebuilt from the member's simple name, so the setter has nothing to store.
    ''' </summary>
    Public Overrides Property Terms() As vbtojs2003.TermCollection
        Get
            Return New TermCollection(Me.MemberInfo.Name, Nothing)
        End Get
        Set(ByVal Value As TermCollection)
            ' Ignore
        End Set
    End Property

    ''' <summary>
    ''' The declaring type's name is given only when ExternalModule treats that type as a module;
    ''' otherwise the result is "".
    ''' </summary>
    Public Overrides ReadOnly Property ModuleName() As String
        Get
            If ExternalModule.IsModule(Me.MemberInfo.DeclaringType) Then
                Return Me.MemberInfo.DeclaringType.Name
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Methods, events, Custom members and any kind not listed count as methods. Constructors,
    ''' fields, properties and types do not.
    ''' </summary>
    Public Overrides Function IsMethod() As Boolean
        Select Case Me.MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return True
            Case MemberTypes.Event
                Return True
            Case MemberTypes.Field
                Return False
            Case MemberTypes.Method
                Return True
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return False
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return True
        End Select
    End Function
    Public Overrides Function IsProperty() As Boolean
        Select Case Me.MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return False
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return True
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Both fields and properties count as variables. IsField below accepts fields only.
    ''' </summary>
    Public Overrides Function IsVariable() As Boolean
        Select Case Me.MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return True
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return True
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select
    End Function
    Public Overrides Function IsField() As Boolean
        Select Case Me.MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return True
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return False
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select
    End Function

    Public Overrides Function IsUnknown() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Tests the member's declaring type, not the member's own value type.
    ''' </summary>
    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            Dim t As Type
            t = Me.MemberInfo.DeclaringType
            If t.IsArray Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Resolves the term against the members of the type this member yields. That is the property,
    ''' field or return type; for constructors, the declaring type; for nested types, the type
    ''' itself. For example, a property of type String resolves the term among String's members.
    ''' includeProtected is not passed on, because False is always used. Events, other kinds and any
    ''' exception give False.
    ''' </summary>
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Dim eit As ExternalType
            Dim pi As PropertyInfo
            Dim mi As MethodInfo
            Dim fi As FieldInfo
            Dim ci As ConstructorInfo
            Try
                Select Case Me.m_MemberInfo.MemberType
                    Case MemberTypes.Property
                        pi = CType(Me.m_MemberInfo, PropertyInfo)
                        eit = ExternalType.InstanceFor(pi.PropertyType)
                        Return eit.ResolveTerm(term, identifier, False)
                    Case MemberTypes.Method
                        mi = CType(Me.m_MemberInfo, MethodInfo)
                        eit = ExternalType.InstanceFor(mi.ReturnType)
                        Return eit.ResolveTerm(term, identifier, False)
                    Case MemberTypes.Field
                        fi = CType(Me.m_MemberInfo, FieldInfo)
                        eit = ExternalType.InstanceFor(fi.FieldType)
                        Return eit.ResolveTerm(term, identifier, False)
                    Case MemberTypes.Constructor
                        ci = CType(Me.m_MemberInfo, ConstructorInfo)
                        eit = ExternalType.InstanceFor(ci.DeclaringType)
                        Return eit.ResolveTerm(term, identifier, False)
                    Case MemberTypes.NestedType
                        eit = ExternalType.InstanceFor(CType(Me.m_MemberInfo, Type))
                        Return eit.ResolveTerm(term, identifier, False)
                End Select
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Since IsMethod is also true for events and Custom members, the MethodInfo cast can throw for
    ''' them; the catch then gives False. Properties always report False.
    ''' </summary>
    Public Overrides Function IsShared() As Boolean
        Try
            If Me.IsMethod Then
                With Me.MemberInfo : Return CType(Me.MemberInfo, MethodInfo).IsStatic : End With
            ElseIf Me.IsField Then
                With Me.MemberInfo : Return CType(Me.MemberInfo, FieldInfo).IsStatic : End With
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For any other member kind, the function ends without a Return and so yields the Boolean
    ''' default, False.
    ''' </summary>
    Public Function IsEvent() As Boolean
        If Me.m_MemberInfo.MemberType = MemberTypes.Event Then
            Return True
        End If
    End Function
    Public Function EventInfo() As EventInfo
        If Not Me.IsEvent Then
            Return Nothing
        End If
        Return CType(Me.MemberInfo, EventInfo)
    End Function
    Public Function EventHandlerType() As Type
        If IsNothing(Me.EventInfo) Then
            Return Nothing
        End If
        Return Me.EventInfo.EventHandlerType()
    End Function
    ''' <summary>
    ''' Builds a constructor expression for the event's delegate type. Reflection writes nested
    ''' types as Outer+Inner, so "+" becomes "." to give target syntax. For example, a
    ''' System.EventHandler event with delegate code f yields "new System.EventHandler(f)". A
    ''' non-event gives "", and any exception falls back to a fixed System.EventHandler expression.
    ''' </summary>
    Public Overrides Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String
        Dim delegateCode As String
        Dim handlerType As Type
        Dim returnType As String
        Try
            delegateCode = delegateTokens.ToTargetLanguage("")
            handlerType = Me.EventHandlerType
            If IsNothing(handlerType) Then
                Return ""
            End If
            returnType = "new " & Replace(handlerType.FullName(), "+", ".") & "(" & delegateCode & ")"
            Return returnType
        Catch ex As Exception
            Return "new System.EventHandler()"
        End Try
    End Function

    ''' <summary>
    ''' Wraps the property, field, handler or return type in ExternalType. Every other kind, such as
    ''' a constructor, resolves to its declaring type. Assignments are discarded.
    ''' </summary>
    Public Overrides Property Type() As vbtojs2003.IIdentifierDefinition
        Get
            Dim pi As PropertyInfo
            Dim fi As FieldInfo
            Dim ei As EventInfo
            Dim mi As MethodInfo
            If Me.m_MemberInfo.MemberType = MemberTypes.Property Then
                pi = CType(Me.m_MemberInfo, PropertyInfo)
                Return ExternalType.InstanceFor(pi.PropertyType)
            ElseIf Me.m_MemberInfo.MemberType = MemberTypes.Field Then
                fi = CType(Me.m_MemberInfo, FieldInfo)
                Return ExternalType.InstanceFor(fi.FieldType)
            ElseIf Me.m_MemberInfo.MemberType = MemberTypes.Event Then
                ei = CType(Me.m_MemberInfo, EventInfo)
                Return ExternalType.InstanceFor(ei.EventHandlerType)
            ElseIf Me.m_MemberInfo.MemberType = MemberTypes.Method Then
                mi = CType(Me.m_MemberInfo, MethodInfo)
                Return ExternalType.InstanceFor(mi.ReturnType)
            Else
                Return ExternalType.InstanceFor(Me.MemberInfo.DeclaringType)
            End If
        End Get
        Set(ByVal Value As vbtojs2003.IIdentifierDefinition)
            ' Ignore
        End Set
    End Property

    ''' <summary>
    ''' Only nested types count as type definitions here.
    ''' </summary>
    Public Overrides Function IsTypeDefinition() As Boolean
        Try
            If Me.m_MemberInfo.MemberType = MemberTypes.NestedType Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Joins the declaring type's full name and the member name, for example System.String.Length.
    ''' A member with no declaring type throws inside the Try and returns "".
    ''' </summary>
    Public Overrides Function FullName() As String
        Try
            Return Me.MemberInfo.DeclaringType.FullName & "." & Me.MemberInfo.Name
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Memoised result for IsIndexable. The flag is set only after a successful computation, so a
    ''' call that throws is retried next time.
    ''' </summary>
    Private _IsIndexable As Boolean = False
    Private _IsIndexableSet As Boolean = False
    ''' <summary>
    ''' Fields and methods are indexable when their field or return type is. A property is indexable
    ''' if it takes index parameters, such as Item(i As Integer); otherwise the answer comes from
    ''' its property type. Every other kind stays False, because dt remains Nothing.
    ''' </summary>
    Public Overrides Function IsIndexable() As Boolean
        Dim dt As ExternalType
        Try
            If Me._IsIndexableSet Then Return Me._IsIndexable
            dt = Nothing
            Select Case Me.m_MemberInfo.MemberType
                Case MemberTypes.Field
                    dt = ExternalType.InstanceFor(CType(Me.m_MemberInfo, FieldInfo).FieldType)
                Case MemberTypes.Method
                    dt = ExternalType.InstanceFor(CType(Me.m_MemberInfo, MethodInfo).ReturnType)
            End Select
            If Not dt Is Nothing AndAlso dt.IsIndexable Then
                Me._IsIndexable = True
            ElseIf Me.m_MemberInfo.MemberType = MemberTypes.Property Then
                Dim pi As PropertyInfo = CType(Me.m_MemberInfo, PropertyInfo)
                Dim ipars As ParameterInfo() = pi.GetIndexParameters()
                If ipars.Length > 0 Then
                    Me._IsIndexable = True
                ElseIf pi.PropertyType Is Nothing Then
                    Me._IsIndexable = False
                Else
                    dt = ExternalType.InstanceFor(pi.PropertyType)
                    Me._IsIndexable = dt.IsIndexable
                End If
            End If
            Me._IsIndexableSet = True
            Return Me._IsIndexable
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Depends entirely on the resolved Type from the Type property above, so a member inherits its
    ''' value type's answer.
    ''' </summary>
    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        Try
            Return Me.Type.IsTypeWithDefaultProperty
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' GetDefaultMembers lists the members named by the declaring type's DefaultMemberAttribute. A
    ''' property named Item on a type marked DefaultMember("Item") therefore matches by name here.
    ''' Any other member falls back to its value type's answer.
    ''' </summary>
    Public Overrides Function IsDefaultProperty() As Boolean
        Try
            If Me.MemberInfo.MemberType = MemberTypes.Property Then
                Dim m As MemberInfo
                For Each m In Me.MemberInfo.DeclaringType.GetDefaultMembers()
                    If m.Name = Me.MemberInfo.Name Then Return True
                Next
            End If
            ' must not be, so let the type check
            Return Me.Type.IsDefaultProperty
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Comes from the member's value type, so a field of a collection type reports that
    ''' collection's default property type.
    ''' </summary>
    Public Overrides Function DefaultPropertyType() As vbtojs2003.IIdentifierDefinition
        Try
            Return Me.Type.DefaultPropertyType
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Like DefaultPropertyType, this is read from the value type, and "" is returned if resolving
    ''' it throws.
    ''' </summary>
    Public Overrides Function DefaultPropertyName() As String
        Try
            Return Me.Type.DefaultPropertyName
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

#End Region

End Class
