''' <summary>
''' The modifier keywords in front of a declaration. The Force and Set members change the
''' modifiers that ToTargetLanguage writes, so they must run before it is read.
''' </summary>
Public Class ModifierTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

#Region " Testing "

    Private Function AnyToken(ByVal test As Predicate(Of Token)) As Boolean
        For Each t As Token In Contents
            If test(t) Then Return True
        Next
        Return False
    End Function

    Public Function IsDefault() As Boolean
        Return AnyToken(Function(t) t.IsDefaultToken)
    End Function

    Public Function IsMustInherit() As Boolean
        Return AnyToken(Function(t) t.IsMustInheritToken)
    End Function

    Public Function IsMustOverride() As Boolean
        Return AnyToken(Function(t) t.IsMustOverrideToken)
    End Function

    Public Function IsOverridable() As Boolean
        Return AnyToken(Function(t) t.IsOverridableToken)
    End Function

    Public Function IsOverrides() As Boolean
        Return AnyToken(Function(t) t.IsOverridesToken)
    End Function

    Public Function IsPrivate() As Boolean
        Return AnyToken(Function(t) t.IsPrivateToken)
    End Function

    Public Function IsReadOnly() As Boolean
        Return AnyToken(Function(t) t.IsReadOnlyToken)
    End Function

    Public Function IsWriteOnly() As Boolean
        Return AnyToken(Function(t) t.IsWriteOnlyToken)
    End Function

    Public Function IsShared() As Boolean
        Return AnyToken(Function(t) t.IsSharedToken)
    End Function

    Public Function IsStatic() As Boolean
        Return AnyToken(Function(t) t.IsStaticToken)
    End Function

    Public Function IsVisibilitySpecified() As Boolean
        Return AnyToken(Function(t) t.IsVisibilityToken)
    End Function

#End Region

#Region " Forcing "

    ''' <summary>
    ''' Replaces any visibility given with Public, written first.
    ''' </summary>
    Public Sub ForcePublic()
        Me.DeleteType(GetType(PrivateToken))
        Me.DeleteType(GetType(FriendToken))
        Me.DeleteType(GetType(ProtectedToken))
        If Not Me.IsVisibilitySpecified Then Me.Contents.Insert(0, New PublicToken)
    End Sub

    Public Sub ForcePublicIfNoVisibilitySpecified()
        If Not Me.IsVisibilitySpecified Then Me.ForcePublic()
    End Sub

    Public Sub ForceShared()
        If Not Me.IsShared Then Me.Add(New SharedToken)
    End Sub

    Public Sub ForceShadows()
        If Not AnyToken(Function(t) t.IsShadowsToken) Then Me.Add(New ShadowsToken)
    End Sub

    ''' <summary>
    ''' With no visibility of its own, takes the visibility tokens of the given modifiers, as a
    ''' variable does from its Structure.
    ''' </summary>
    Public Sub SetVisibilityIfNotSpecified(ByVal modifiers As ModifierTokenCollection)
        If Me.IsVisibilitySpecified OrElse modifiers Is Nothing Then Return
        Dim i As Integer = 0
        For Each t As Token In modifiers.Contents
            If t.IsVisibilityToken Then
                Me.Contents.Insert(i, t)
                i += 1
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' The target modifiers separated by single spaces, with no space before or after; modifiers
    ''' that have no target text are left out.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New System.Text.StringBuilder
        Dim s As String
        For Each t As Token In Contents
            s = t.ToTargetLanguage()
            If s.Length > 0 Then
                If sb.Length > 0 Then sb.Append(" ")
                sb.Append(s)
            End If
        Next
        Return sb.ToString
    End Function
End Class
