' Parses a VB Declare line into its parts and emits an equivalent DllImport extern declaration.
' Match picks lines containing Declare, Parse fills the Name, Modifiers, CharsetModifier,
' LibraryName, AliasName and Arguments fields, and ToTargetLanguage reads them back. Subclasses
' supply the name token and return type, so ToTargetLanguage relies on a successful Parse having
' run first.
Imports System.Runtime.InteropServices
Imports System.Reflection.Assembly

Public MustInherit Class ExternalMethodLine : Inherits NonAggregateLogicalLine
    Protected Sub New() 
        MyBase.New() 
    End Sub    
    ''' <summary>
    ''' Output always carries DllImport and CharSet attributes, so building from a source line marks
    ''' the file as needing the InteropServices import.
    ''' </summary>
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
        ul.File.NeedsInteropServices = True
    End Sub           
    Public Shared Function TestFunction() As Boolean
        Return True
    End Function

    Private m_Name As ExternalMethodNameToken
    Public Property Name() As ExternalMethodNameToken
        Get
            Return Me.m_Name
        End Get
        Set(Value As ExternalMethodNameToken)
            Me.m_Name = Value
        End Set
    End Property
    Private m_Modifiers As ModifierTokenCollection
    Public Overrides Property Modifiers() As ModifierTokenCollection 
        Get
            Return Me.m_Modifiers
        End Get
        Set(Value As ModifierTokenCollection)
            Me.m_Modifiers = Value 
        End Set
    End Property
	Private m_CharsetModifier As CharsetModifierToken
	Public Property CharsetModifier() As CharsetModifierToken 
		Get
			Return Me.m_CharsetModifier
		End Get
		Set(Value As CharsetModifierToken)
			Me.m_CharsetModifier = Value 
		End Set
	End Property
    Private m_Arguments As ArgumentDefinitionCollection
    Public Property Arguments() As ArgumentDefinitionCollection
        Get
            Return Me.m_Arguments
        End Get
        Set(Value As ArgumentDefinitionCollection)
            Me.m_Arguments = Value 
        End Set
    End Property
    Private m_LibraryName As ExternalMethodLibToken
    Public Property LibraryName() As ExternalMethodLibToken
        Get
            Return Me.m_LibraryName
        End Get
        Set(Value As ExternalMethodLibToken)
            Me.m_LibraryName = Value 
        End Set
    End Property
    Private m_AliasName As ExternalMethodAliasToken
    Public Property AliasName() As ExternalMethodAliasToken
        Get
            Return Me.m_AliasName
        End Get
        Set(Value As ExternalMethodAliasToken)
            Me.m_AliasName = Value 
        End Set
    End Property    
    ''' <summary>
    ''' Parse reads this after modifiers and charset are set; returning Nothing makes Parse fail.
    ''' </summary>
    Public MustOverride ReadOnly Property NameToken() As ExternalMethodNameToken
    Public Overridable ReadOnly Property IsSub() As Boolean 
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property IsFunction() As Boolean
        Get
            Return False
        End Get
    End Property        
    ''' <summary>
    ''' Accepts any non-empty line that has a DeclareToken anywhere in it, regardless of position.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            If u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then
                Return True
            End If
            Return False
        End Get
    End Property           
    ''' <summary>
    ''' Every field is cleared first, so an earlier or partial parse leaves no stale parts. Returns
    ''' False when Declare, the name, Lib, or either parenthesis is missing.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Name = Nothing
        Modifiers = Nothing
		Arguments = Nothing
		CharsetModifier = Nothing
		LibraryName = Nothing
        AliasName = Nothing
        ' Find all modifiers before Declare or Declare token
        Dim declareIndex As Integer = Me(GetType(DeclareToken), 0)
        If declareIndex = -1 Then Return False
        ' The modifier range ends just before Declare, so in "Private Declare Function F ..."
        ' Declare sits at index 1 and the range ends at index 0.
        Me.Modifiers = New ModifierTokenCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, declareIndex - 1)
		' CharsetModifier is next (if it exists at all)
		If me.Tokens.contents(declareIndex + 1).IsCharsetModifierToken() then
			me.CharsetModifier = Tokens.Contents(declareIndex + 1)
		End if
		Name = NameToken
        If Name Is Nothing Then
            Return False
        End If
        Dim libIndex As Integer = Me(GetType(LibToken), 0)
        If libIndex = -1 Then Return False
        ' The library name is taken as whatever token directly follows Lib.
        LibraryName = New ExternalMethodLibToken(Tokens.Contents(libIndex + 1))
        Dim aliasIndex As Integer = Me(GetType(AliasToken), 0)
        If aliasIndex <> -1 Then
            AliasName = New ExternalMethodAliasToken(Tokens.Contents(aliasIndex + 1))
        End If
        Dim leftParenIndex As Integer = Me(GetType(LeftParenToken), 0)
        If leftParenIndex = -1 Then Return False
        ' The last right parenthesis is used so parentheses inside argument definitions, such as
        ' an array argument, don't cut the list short.
        Dim rightParenIndex As Integer = IndexOfLastTokenType(GetType(RightParenToken))
        If rightParenIndex = -1 Then Return False
        ' Adjacent parentheses, e.g. left at 6 and right at 7, mean no arguments; Arguments stays
        ' Nothing and the output gets an empty list.
        If leftParenIndex = rightParenIndex - 1 Then Return True
        Arguments = New ArgumentDefinitionCollection(Me, leftParenIndex + 1, rightParenIndex - 1)
        Return True
    End Function
    ''' <summary>
    ''' Adds the compliance attribute line only when arguments exist and are not CLS compliant;
    ''' otherwise it contributes nothing.
    ''' </summary>
    Private Function ClsCompliantAttribute() As String
        If Arguments IsNot Nothing AndAlso Not Arguments.IsClsCompliant Then Return TargetCLSCompliantAttribute & vbCrLf
        Return "" 
    End Function
	''' <summary>
	''' LibraryName and Name are dereferenced without checks, so this is only valid after Parse
	''' returned True. Output order is attribute line, DllImport options, modifiers, keyword, return
	''' type, name, then arguments.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional byVal qualifier As String = "") As String
		Dim c As String = ClsCompliantAttribute()
		c &= TargetExternalMethodDllImportPrefix & LibraryName.ToTargetLanguage("")
		If Not IsNothing(AliasName) Then
			c &= ",EntryPoint=" & AliasName.ToTargetLanguage("") & ""
		End If
		' ExactSpelling is emitted as false for the Auto charset and true otherwise. SetLastError is always emitted as true.
		If Not IsNothing(CharsetModifier) AndAlso String.Equals(CharsetModifier.ToTargetLanguage(""), "Auto", System.StringComparison.OrdinalIgnoreCase) Then
			c &= ", ExactSpelling=false"
		Else
			c &= ", ExactSpelling=true"
		End If
		' With no charset keyword the output defaults to CharSet.Ansi; otherwise the keyword's
		' text is used as the CharSet member name.
		If not IsNothing(CharsetModifier) Then
			c &= ", CharSet=CharSet." & CharsetModifier.ToTargetLanguage("")
		Else
			c &= ", CharSet=CharSet.Ansi"
		End If
		c &= ", SetLastError=true)" & TargetExternalMethodDllImportClosing & vbCrLf
		If Not IsNothing(Me.Modifiers) Then
			' This changes the stored Modifiers collection itself, so converting the line also
			' alters its modifiers.
			Me.Modifiers.ForcePublicIfNoVisibilitySpecified
			c &= Me.Modifiers.ToTargetLanguage("") & " "
		Else
			' A Declare with no modifiers is emitted as public.
			c &= "public "
		End If
		c &= TargetExternalMethodKeyword & " " & TargetLanguageReturnType() & " "
		c &= Name.ToTargetLanguage("") & "("
        ' The counter keeps commas between arguments only, never before the first.
        Dim i As Integer = 0
        If Not IsNothing(Arguments) Then
            For Each arg As ArgumentDefinition In Me.Arguments.contents
                If i = 0 Then
                    c &= arg.ToTargetLanguage("")
                Else
                    c &= ", " & arg.ToTargetLanguage("")
                End If
                i += 1
            Next
        End If
		c &= ");"
		Return c
	End Function
    Protected MustOverride Function TargetLanguageReturnType() As String  ' must be overridden in Sub vs Function routines
End Class
