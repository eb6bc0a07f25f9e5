' Base class for routine declaration lines. It holds per-routine state: With and SyncLock
' counters, foreach enumerator names, and flags for static variables and external routines. It
' also links overriding methods to the methods they override. PopulateMethodOverrides walks the
' superclass chain and registers this method with the overridable method it overrides.
' ProcessMethodOverrides later reads those links to force public visibility on methods that
' implement something, on their overriders, and on same-named superclass methods. Because
' MethodOverrides is filled here only by PopulateMethodOverrides, that pass must run on the
' overriding methods before ProcessMethodOverrides relies on the lists.
Imports Microsoft.VisualBasic.Strings

Public MustInherit Class RoutineLineAbstract
    Inherits NamedAggregrateLogicalLine

    ''' <summary>
    ''' Routines that override this one, added by each overrider's PopulateMethodOverrides call; the
    ''' property creates the list on first read.
    ''' </summary>
    Private m_MethodOverrides As LogicalLineCollection
    ''' <summary>
    ''' The class only stores this nesting count; callers raise and lower it through SynclockCount,
    ''' and nothing here checks its range.
    ''' </summary>
    Private m_SynclockCount As Integer = 0
    Private m_IsExternalRoutine As Boolean
    Private m_HasStaticVariables As Boolean

#Region "Variable declarations"
    ''' <summary>
    ''' The class only stores this nesting count; callers adjust it through WithCount.
    ''' </summary>
    Private m_WithCount As Integer = 0
#End Region

#Region "Hashtable to hold the name of the enumerator used in a foreach. Nested foreach's are allowed."
    ''' <summary>
    ''' Created on the first read of EnumeratorNames; it stays Nothing until then.
    ''' </summary>
    Private _EnumeratorNames As Hashtable
#End Region

    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' When the routine's name equals its enclosing type's name, the name token is renamed and a
    ''' MemberNamesSameAsEnclosingType problem is recorded against this line.
    ''' </summary>
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        If Me.Name.SameNameAsEnclosingType() Then
            Me.Name.RenameToken()
            Me.AddConversionProblem(New MemberNamesSameAsEnclosingType(Me))
        End If
    End Sub
    ' Because the modifiers can be on the same line as the Sub, need our own modifier collection such that this line
    ' controls the tokens instead of the modifier collection.
    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        ' Builds the collection over the given index range of this line's own tokens, so modifiers
        ' written on the Sub line stay owned by this line.
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

#Region "Property With's"
    Public Property WithCount() As Integer
        Get
            Return Me.m_WithCount
        End Get
        Set(ByVal Value As Integer)
            Me.m_WithCount = Value
        End Set
    End Property
#End Region

#Region " Property EnumeratorNames() "
    Public Property EnumeratorNames() As Hashtable
        Get
            ' If the setter stored Nothing, the next read creates a fresh empty table, so this
            ' getter never returns Nothing.
            If Me._EnumeratorNames Is Nothing Then
                Me._EnumeratorNames = New Hashtable
                Return Me._EnumeratorNames
            Else
                Return Me._EnumeratorNames
            End If
        End Get
        Set(ByVal Value As Hashtable)
            Me._EnumeratorNames = Value
        End Set
    End Property
#End Region


#Region "Property HasStaticVariables()"
    Public Property HasStaticVariables() As Boolean
        Get
            Return Me.m_HasStaticVariables
        End Get
        Set(ByVal Value As Boolean)
            Me.m_HasStaticVariables = Value
        End Set
    End Property
#End Region

#Region "Property IsExternalRoutine()"
    Public Property IsExternalRoutine() As Boolean
        Get
            Return Me.m_IsExternalRoutine
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsExternalRoutine = Value
        End Set
    End Property
#End Region

#Region "Property Synclock()"
    Public Property SynclockCount() As Integer
        Get
            Return Me.m_SynclockCount
        End Get
        Set(ByVal Value As Integer)
            Me.m_SynclockCount = Value
        End Set
    End Property
#End Region

    Public Overrides Function IsRoutineLineAbstract() As Boolean
        Return True
    End Function

    Public Property MethodOverrides() As LogicalLineCollection
        Get
            ' The same lazy rule applies here: the getter always hands back a usable collection,
            ' even after the setter stored Nothing.
            If IsNothing(Me.m_MethodOverrides) Then
                Me.m_MethodOverrides = New LogicalLineCollection
            End If
            Return Me.m_MethodOverrides
        End Get
        Set(ByVal Value As LogicalLineCollection)
            Me.m_MethodOverrides = Value
        End Set
    End Property

    Public ReadOnly Property IsOverrides() As Boolean
        Get
            Return Me.Modifiers.IsOverrides
        End Get
    End Property

    Public ReadOnly Property IsOverridable() As Boolean
        Get
            Return Me.Modifiers.IsOverridable
        End Get
    End Property

    Public ReadOnly Property IsMustOverride() As Boolean
        Get
            Return Me.Modifiers.IsMustOverride
        End Get
    End Property

    Public Overrides ReadOnly Property TakesArguments() As Boolean
        Get
            Return True
        End Get
    End Property


    ' Determine if this method Overrides a method in the super class.  If it does, place a reference to this method
    ' in the foundMethod.
    Public Sub PopulateMethodOverrides()
        ' Only methods marked Overrides register themselves; every other routine leaves all
        ' MethodOverrides lists untouched.
        If Not Me.IsOverrides Then Exit Sub
        Dim containingClass As ClassLine = ContainingClassLine
        If IsNothing(containingClass) Then Exit Sub
        Dim superclass As IClassDefinition = containingClass.Superclass
        ' The walk goes upward and stops at the first class line that has an overridable method
        ' with this name. Superclass entries that are not class lines are skipped, but the walk
        ' still continues past them.
        Do Until IsNothing(superclass)
            If superclass.Self.IsClassLine Then
                containingClass = superclass.Self
                Dim foundMethod As RoutineLineAbstract = containingClass.Identifiers.OverridableMethodNamed(DirectCast(Me.Name, IdentifierToken).Value)
                If Not IsNothing(foundMethod) Then
                    foundMethod.MethodOverrides.Add(Me)
                    ' When the names differ only in case, this method takes the base spelling. For
                    ' example, "tostring" overriding "ToString" becomes "ToString", so a
                    ' case-sensitive target language sees a matching override.
                    If DirectCast(foundMethod.Name, IdentifierToken).Value.ToUpper = DirectCast(Me.Name, IdentifierToken).Value.ToUpper AndAlso _
                      DirectCast(foundMethod.Name, IdentifierToken).Value <> DirectCast(Me.Name, IdentifierToken).Value Then
                        DirectCast(Me.Name, IdentifierToken).Value = DirectCast(foundMethod.Name, IdentifierToken).Value
                    End If
                    Exit Do
                End If
            End If
            superclass = superclass.Superclass
        Loop
    End Sub

    Protected Function StaticVariablesToTargetLanguage() As String
        ' Nothing is scanned unless HasStaticVariables was set; the result is then the empty
        ' string.
        If Not Me.HasStaticVariables Then Return ""
        Dim result As String = ""
        Dim ll As LogicalLine
        For Each ll In Me.AllLogicalLines.Contents
            If ll.IsVariableDeclarationLine Then
                Dim vdl As VariableDeclarationLine = DirectCast(ll, VariableDeclarationLine)
                If vdl.IsStatic() Then
                    ' The rename happens before ToTargetLanguage, so the emitted declaration
                    ' already carries its shared name; each declaration is followed by vbCrLf.
                    DirectCast(ll, VariableDeclarationLine).RenameForShared()
                    result = result & vdl.ToTargetLanguage & vbCrLf
                End If
            End If
        Next
        Return result
    End Function

    Public Sub ProcessMethodOverrides()
        ' Routines with no Implements entries are left unchanged.
        If Me.Implements.ContentsCount = 0 Then Exit Sub
        ' Interface member lines never get ForcePublic. This rule is repeated below for overriders
        ' and superclass methods.
        If Not Me.IsInterfaceMemberLine Then
            Me.Modifiers.ForcePublic()
        End If
        If Not Me.Modifiers.IsMustInherit AndAlso Not Me.Modifiers.IsShared AndAlso Not Me.IsInterfaceMemberLine AndAlso Not Me.IsMustOverride Then
        End If
        Dim mo As RoutineLineAbstract
        ' Every registered overrider of this method is forced public too, except interface
        ' members.
        For Each mo In Me.MethodOverrides.Contents
            If Not mo.IsInterfaceMemberLine Then
                mo.Modifiers.ForcePublic()
            End If
        Next mo
        Dim containingClass As ClassLine = ContainingClassLine
        If IsNothing(containingClass) Then Exit Sub
        Dim superclass As IClassDefinition = containingClass.Superclass
        Do Until IsNothing(superclass)
            If superclass.Self.IsClassLine Then
                containingClass = superclass.Self
                ' Unlike PopulateMethodOverrides, this uses MethodsNamed, so all same-named
                ' methods are affected, not only overridable ones. The walk also continues through
                ' the whole superclass chain instead of stopping at the first match.
                Dim foundMethods As LogicalLineCollection = containingClass.Identifiers.MethodsNamed(DirectCast(Me.Name, IdentifierToken).Value)
                If Not IsNothing(foundMethods) Then
                    Dim foundMethod As RoutineLineAbstract
                    For Each foundMethod In foundMethods.Contents
                        If Not foundMethod.IsInterfaceMemberLine Then
                            foundMethod.Modifiers.ForcePublic()
                        End If
                        Dim foundMO As RoutineLineAbstract
                        For Each foundMO In foundMethod.MethodOverrides.Contents
                            If Not foundMO.IsInterfaceMemberLine Then
                                foundMO.Modifiers.ForcePublic()
                            End If
                        Next
                    Next
                End If
            End If
            superclass = superclass.Superclass
        Loop
    End Sub

    ' Returns the Error handlers in the form of an ArrayList of LogicalLines
    Public Function OnErrorGotoLabelLines() As System.Collections.ArrayList
        Dim result As New System.Collections.ArrayList
        Dim ll As LogicalLine
        For Each ll In Me.AllLogicalLines.Contents
            If ll.IsOnErrorGotoLabelLine Then result.Add(ll)
        Next
        ' The lines come back in the order AllLogicalLines holds them; the list is empty when
        ' there are none.
        OnErrorGotoLabelLines = result
    End Function

    Public Function LabelLines() As System.Collections.ArrayList
        Dim result As New System.Collections.ArrayList
        Dim ll As LogicalLine
        For Each ll In Me.AllLogicalLines.Contents
            If ll.IsLabelLine Then result.Add(ll)
        Next
        LabelLines = result
    End Function


    ' Most methods are not externally implemented (implemented outside of .NET), but this routine will
    ' look at the syntax of the method to determine if it is an external routine.  If External it is
    ' omitted from the conversion.
    Public Sub CheckForExternalRoutine()

        ' Only one form is recognised: an attribute start as the first token and "DllImport" (any
        ' case) as the second. For example, "<DllImport(...)> Sub F" sets the flag.
        If Me.Tokens.Item(0).IsAttributeStartToken Then
            If Me.Tokens.Item(1).Value.ToUpper = "DLLIMPORT" Then
                Me.IsExternalRoutine = True
                Return
            End If
        End If
        ' Every other case resets the flag, so repeated calls reflect the current tokens.
        Me.IsExternalRoutine = False
    End Sub

    Public Function NameToTargetLanguage() As String
        ' When the routine implements an interface member under another name, the first Implements
        ' entry's last term is emitted. For example, "Sub Baz() Implements IFoo.Bar" yields "Bar".
        If Me.IsNameDifferentFromInterfaceName Then
            Dim tt As IdentifierReferenceToken = DirectCast(Me.Implements(0), IdentifierReferenceToken)
            Return tt.LastTerm.Term
        Else
            Return DirectCast(Me.Name, IdentifierToken).ToTargetLanguage
        End If
    End Function

    ' If this method implements a routine in an interface, but doesn't use the same name as the interface method,
    ' then the method must be changed to "shadows" the method in the interface.
    Protected Sub ForceShadowsIfImplementingMethodRenamed()
        ' This applies the same name test as NameToTargetLanguage, so a renamed implementation is
        ' also forced to Shadows.
        If Me.IsNameDifferentFromInterfaceName Then Me.Modifiers.ForceShadows()
    End Sub

End Class 'RoutineLineAbstract
