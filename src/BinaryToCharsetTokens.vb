' Defines token classes for character literals, the cast functions CDec, CDbl, CDate, CChar, CByte
' and CBool, the keywords Catch, Case, Call, ByVal, ByRef and Binary, the Boolean type, blank
' tokens, and abstract bases for charset modifiers, built-in functions, ByRef/ByVal and Boolean
' values. Each concrete class answers True from its own IsXxxToken override, and line parsers test
' a token's kind with those overrides, as CatchLine.Match does with IsCatchToken. Keyword gives
' the VB spelling, and ToTargetLanguage gives the text to write for the target language.
Option Explicit On 
Option Strict On

Public MustInherit Class CharsetModifierToken : Inherits KeywordToken

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' NotOverridable, so no subclass can stop reporting itself as a charset modifier.
    ''' </summary>
    Public NotOverridable Overrides Function IsCharsetModifierToken() As Boolean
        Return True
    End Function

End Class

' A character literal such as "a"c.  It is written out as a single quoted character
' in the target language, escaping the characters that need it.
Public NotInheritable Class CharacterToken : Inherits LiteralToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal c As Char)
        Me.New()
        Me.Value = CStr(c)
    End Sub

    Public Sub New(ByVal c As String)
        Me.New()
        Me.Value = c
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

    Public Overrides Function IsCharacterToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Value holds the text between the quotes of the VB literal, so a double quote arrives
    ''' doubled: """"c has the Value "" and becomes '\"'. A single quote and a backslash get a
    ''' backslash escape. Any other value is put between single quotes unchanged, so "a"c gives 'a'.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = Me.Value
        If s = """""" Then
            Return "'\""'"
        ElseIf s = "'" Then
            Return "'\''"
        ElseIf s = "\" Then
            Return "'\\'"
        Else
            Return "'" & Me.Value & "'"
        End If
    End Function

    Public Overrides Function Definition() As IIdentifierDefinition
        ' Always the Char type, whatever the value.
        Return ExternalType.InstanceFor(GetType(Char))
    End Function

    Public Overrides ReadOnly Property ToVB() As String
        Get
            ' Builds the VB literal back from Value, so the Value x gives "x"c.
            Return """" & Me.Value & """c"
        End Get
    End Property
End Class

'---------------------------------------------------------------
'------------------ Cast Type Tokens ---------------------------
'---------------------------------------------------------------
' Changes CDec(something) to System.Convert.ToDecimal(something).
Public NotInheritable Class CDecToken : Inherits BuiltInFunctionToken

    Public Overrides Function IsCDecToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDec"
        End Get
    End Property

    ''' <summary>
    ''' Only the function name is returned, and the argument in parentheses is not part of this
    ''' token.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToDecimal"
    End Function
End Class

' Changes CDbl(something) to System.Convert.ToDouble(something).
Public NotInheritable Class CDblToken : Inherits BuiltInFunctionToken

    Public Overrides Function IsCDblToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDbl"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToDouble"
    End Function
End Class

' Changes CDate(something) to System.Convert.ToDateTime(something).
Public NotInheritable Class CDateToken : Inherits BuiltInFunctionToken

    Public Overrides Function IsCDateToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CDate"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToDateTime"
    End Function
End Class

' Changes CChar(something) to System.Convert.ToChar(something).
Public NotInheritable Class CCharToken : Inherits BuiltInFunctionToken

    Public Overrides Function IsCCharToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CChar"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToChar"
    End Function
End Class

' Changes CByte(something) into the byte conversion function of the target language.
Public NotInheritable Class CByteToken : Inherits BuiltInFunctionToken

    Public Overrides Function IsCByteToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CByte"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Takes its name from TargetCByteFunction instead of a fixed System.Convert name.
        Return TargetCByteFunction
    End Function
End Class

' Changes CBool(Something) to System.Convert.ToBoolean(something).
Public NotInheritable Class CBoolToken : Inherits BuiltInFunctionToken

    Public Overrides Function IsCBoolToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CBool"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToBoolean"
    End Function

End Class

''' <summary>
''' CatchLine.Match recognises a Catch line by calling IsCatchToken on its first logical token.
''' </summary>
Public NotInheritable Class CatchToken : Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsCatchToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Catch"
        End Get
    End Property
End Class

Public NotInheritable Class CaseToken : Inherits KeywordToken

    Public Sub New()
    End Sub

    ''' <summary>
    ''' CaseLine.Match relies on this override, and IsComplexCaseLine leaves tokens that answer True
    ''' here out of its count.
    ''' </summary>
    Public Overrides Function IsCaseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Case"
        End Get
    End Property
End Class

Public NotInheritable Class CallToken : Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsCallToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Call"
        End Get
    End Property
End Class

Public NotInheritable Class ByValToken : Inherits ByRefOrByValToken

    Public Sub New()
    End Sub

    Public Overrides Function IsByValToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByVal"
        End Get
    End Property
End Class

Public NotInheritable Class ByRefToken : Inherits ByRefOrByValToken

    Public Sub New()
    End Sub

    Public Overrides Function IsByRefToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByRef"
        End Get
    End Property
End Class

Public MustInherit Class ByRefOrByValToken : Inherits KeywordToken

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' NotOverridable, so both ByRefToken and ByValToken always also report True here.
    ''' </summary>
    Public NotOverridable Overrides Function IsByRefOrByValToken() As Boolean
        Return True
    End Function
End Class

Public MustInherit Class BuiltInFunctionToken : Inherits KeywordToken

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Every cast token in this file inherits this override, and no subclass can turn it off.
    ''' </summary>
    Public NotOverridable Overrides Function IsBuiltInFunctionToken() As Boolean
        Return True
    End Function
End Class

Public NotInheritable Class BooleanVariableTypeToken : Inherits VBVariableTypeToken

    Public Sub New()
    End Sub

    Public Overrides Function IsBooleanVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Boolean"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Always writes TargetBooleanType. CallingArgumentTokenCollection.ToTargetLanguage
        ' compares an argument's type against the same constant.
        Return TargetBooleanType
    End Function
End Class

Public MustInherit Class BooleanValueToken : Inherits KeywordToken

    Protected Sub New()
    End Sub

    Public NotOverridable Overrides Function IsBooleanValueToken() As Boolean
        Return True
    End Function
End Class

Public NotInheritable Class BlankToken : Inherits Token

    Public Sub New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function IsBlankToken() As Boolean
        Return True
    End Function

    Public Overrides Property Value() As String
        Get
            ' Always empty, and the setter ignores every assignment, so a blank token never
            ' carries text.
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
End Class

Public NotInheritable Class BinaryToken : Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsBinaryToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Binary"
        End Get
    End Property
End Class
