' Models a class declaration line and emits the target-language class header, a base and interface
' list, and an opening brace. Parts of a partial class are tied together by name: each top-level
' ClassLine registers its name token with the project, and ClassNameTokensMatching later finds
' every part. Superclass, Constructors, IsWindowsForm and NeedsDefaultInstance consult all parts,
' because Inherits, constructors or designer code may live in only one of them. ToTargetLanguage
' may synthesize a parameterless constructor holding field initializers and form setup. It
' replaces the MyApplication class in Application.Designer.vb with a generated application entry
' class.
Option Strict On
Option Explicit On

Imports System.Text

Public Class ClassLine
	Inherits TypeLine
	Implements IClassDefinition
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)

		Dim l As LogicalLine
		' A class nested inside another class line stops here, so only top-level classes join
		' their namespace's class list and register their name with the project.
		For Each l In ContainingLines
			If l.IsClassLine Then
				Exit Sub
			End If
		Next

		If Not Me.NamespaceDefinition Is Nothing Then
			Me.NamespaceDefinition.Classes.Add(Me)
		End If

		' Registering the name token is what lets ClassNameTokensMatching find this line as one
		' part of a possibly partial class.
		Me.Project.AddClassNameToken(Me.Name)
	
	End Sub

	Public ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
		Get
			Return MyBase.Arguments
		End Get
	End Property

       Private _genericDefinition As TokenCollection
       Public Property GenericDefinition() As TokenCollection
           Get
               Return _genericDefinition
           End Get
           Set(ByVal Value As TokenCollection)
               _genericDefinition = Value
           End Set
       End Property

       Private _defaultInstanceRegionAdded As Boolean
       Public Property DefaultInstanceRegionAdded() As Boolean
           Get
               Return _defaultInstanceRegionAdded
           End Get

           Set(ByVal Value As Boolean)
               Me._defaultInstanceRegionAdded = Value
           End Set
       End Property

       Private m_References As TermCollection
       Public Property References() As TermCollection Implements IIdentifierDefinition.References
           Get
               ' Created lazily on first read, so callers get an empty collection instead of
               ' Nothing unless Nothing was assigned.
               If Me.m_References Is Nothing Then
                   Me.m_References = New TermCollection()
               End If

               Return Me.m_References
           End Get

           Set(ByVal Value As TermCollection)
               Me.m_References = Value
           End Set
       End Property

       ''' <summary>
       ''' When PutNonStaticInitializersIntoConstructors is on, builds one "name = value;" statement
       ''' plus CRLF for each class-level variable definition with a non-static initializer. It
       ''' reads only this part's own lines. The result is empty when the setting is off or no such
       ''' definitions exist, and ToTargetLanguage uses that emptiness to decide whether a
       ''' constructor is needed.
       ''' </summary>
       Public Function ClassVariableInitializationToTargetLanguage() As String
           Dim sb As New StringBuilder

           If ApplicationSettings.PutNonStaticInitializersIntoConstructors Then
               Dim l As LogicalLine
               Dim vdl As VariableDeclarationLine
               Dim vd As VariableDefinition
               Dim s As String
               For Each l In Me.LogicalLines.Contents
                   If l.IsVariableDeclarationLine Then
                       vdl = DirectCast(l, VariableDeclarationLine)

                       If vdl.IsClassDeclaration Then
                           For Each vd In vdl.Definitions.Contents
                               If vd.HasNonStaticInitializer Then
                                   s = vd.Name.ToTargetLanguage & _
                                       " = " & _
                                       vd.InitialValueToTargetLanguage & _
                                       ";"
                                   If s.Length > 0 Then
                                       sb.Append(s)
                                       sb.Append(_CRLF)
                                   End If
                               End If
                           Next
                       End If

                   End If
               Next
           End If

           ClassVariableInitializationToTargetLanguage = sb.ToString

       End Function
       Public Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
           IsTypeDefinition = True
       End Function
       Public Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
           IsDefaultProperty = False
       End Function
       ''' <summary>
       ''' True when this class, or any class reached by walking the Superclass chain, has a default
       ''' property. The walk ends when Superclass yields Nothing.
       ''' </summary>
       Public Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
           If Not Me.DefaultProperty Is Nothing Then
               IsTypeWithDefaultProperty = True
               Exit Function
           End If

           Dim c As IClassDefinition
           c = Me.Superclass
           Do While Not c Is Nothing
               If c.IsTypeWithDefaultProperty Then
                   IsTypeWithDefaultProperty = True
                   Exit Function
               End If
               c = c.Superclass
           Loop

           IsTypeWithDefaultProperty = False

       End Function
       ''' <summary>
       ''' Returns this class's default property type, or else asks the superclass, which repeats
       ''' the same lookup up the chain. The result is Nothing when there is no superclass.
       ''' </summary>
       Public Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
           If Not Me.DefaultProperty Is Nothing Then
               DefaultPropertyType = Me.DefaultProperty.Type
           Else
               Dim c As IClassDefinition
               c = Me.Superclass
               If Not c Is Nothing Then
                   DefaultPropertyType = c.DefaultPropertyType
               Else
                   DefaultPropertyType = Nothing
               End If
           End If
       End Function

       Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
           Get
               ' Without an Inherits token on this line, the other parts sharing the class name
               ' are searched, and the first part with a superclass token supplies it. If no part
               ' has one, the base is System.Object as an external type.
               Dim superClassToken As SuperclassReferenceToken = Me.SuperclassToken
               If superClassToken Is Nothing Then
                   Dim cn As ClassNameToken
                   For Each cn In Me.Project.ClassNameTokensMatching(Me.Name).Contents
                       If cn Is Me Then
                       Else
                           Dim cl As ClassLine
                           cl = DirectCast(cn.LogicalLine, ClassLine)
                           If Not (cl.SuperclassToken Is Nothing) Then
                               superClassToken = cl.SuperclassToken
                               Exit For
                           End If
                       End If
                   Next

                   If superClassToken Is Nothing Then
                       Return ExternalType.InstanceFor(GetType(Object))
                   End If
               End If

               ' An unresolved token (Definition still unset) yields Nothing, which ends the
               ' superclass walks elsewhere in this class. A project class definition maps back to
               ' its ClassLine; any other definition is used directly as an IClassDefinition.
               If Not superClassToken.Definition Is Nothing Then
                   If superClassToken.Definition.IsClassNameToken Then
                       Dim ct As ClassNameToken = DirectCast(superClassToken.Definition, ClassNameToken)
                       Return DirectCast(ct.LogicalLine, ClassLine)
                   Else
                       Return DirectCast(superClassToken.Definition, IClassDefinition)
                   End If
               Else
                   Return Nothing
               End If
           End Get
       End Property
	
	Private m_SuperclassToken As SuperclassReferenceToken
	Public Property SuperclassToken() As SuperclassReferenceToken
		Get
			Return m_SuperclassToken
		End Get

		Set(ByVal Value As SuperclassReferenceToken)
			m_SuperclassToken = Value
		End Set
	End Property

	Private m_Interfaces As InterfaceNameTokenCollection
	Public Property Interfaces() As InterfaceNameTokenCollection
		Get
			Return m_Interfaces
		End Get

		Set(ByVal Value As InterfaceNameTokenCollection)
			m_Interfaces = Value
		End Set
	End Property
	
	Public NotOverridable Overrides Function IsClassLine() As Boolean
		Return True
	End Function
	
	Protected NotOverridable Overrides ReadOnly Property IdentifyingTokenType As System.Type
		Get
			Return GetType(ClassToken)
		End Get
	End Property

	Protected NotOverridable Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
		CreateModifierCollection = New ClassModifierTokenCollection(tokens, startIndex, endIndex)

	End Function

	Protected NotOverridable Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
		Return New ClassNameToken(t)
	End Function
	
	''' <summary>
	''' A line qualifies when it has logical tokens and a Class keyword token anywhere among them,
	''' so modifiers such as Public or Partial may come first.
	''' </summary>
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then
				Return False
			ElseIf u.Tokens.AnyTokenIs(GetType(ClassToken)) Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	''' <summary>
	''' Asks the superclass token to resolve its identifier; Superclass reads the resulting
	''' Definition and returns Nothing while it is unset.
	''' </summary>
	Public Sub ResolveSuperclass()
		If Not Me.SuperclassToken Is Nothing Then
			Me.SuperclassToken.ResolveIdentifier(True)
		End If
	End Sub

	''' <summary>
	''' Delegates to the class name token and ignores identifier and includeProtected. An exception
	''' is reported against the project and treated as not resolved.
	''' </summary>
	Public NotOverridable Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IIdentifierDefinition.ResolveTerm
		Get
			Try
				ResolveTerm = Me.Name.ResolveTerm(term, "")
			Catch ex As System.Exception
				HandleException(Me.Project, ex)
				Return False
			End Try
		End Get
	End Property

	Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		' The MyApplication class in Application.Designer.vb is replaced wholesale by the
		' generated application class rather than translated line by line.
		If Me.Name.ToTargetLanguage = "MyApplication" AndAlso Me.File.FileNameWithoutDirectory = "Application.Designer.vb" Then
			'Ignore this line as application event handling defined through
			'event reflection gets this for free
			ToTargetLanguage = Me.ApplicationEventToTargetLanguage
		Else


			Dim sb As New System.Text.StringBuilder
			sb.Append(MyBase.ToTargetLanguage)
			Dim s As String

			s = Me.Modifiers.ToTargetLanguage
			If s.Length > 0 Then
				sb.Append(s & " ")
			End If

			sb.Append("class " & Me.Name.ToTargetLanguage) 'not using GenericTypeDefinitions.ToTargetLanguage as we don't want quotes

			If Not Me.GenericTypeDefinitions Is Nothing Then
				sb.Append(Me.GenericTypeDefinitions.ToTargetLanguage)
			End If


			Dim vbConverterSuperAndInterface As New ArrayList
			Dim vbConverterSuper As New ArrayList
			' A superclass that translates to "Object" is left out, so an explicit Inherits Object
			' adds nothing to the base list.
			If Not Me.SuperclassToken Is Nothing AndAlso Me.SuperclassToken.ToTargetLanguage <> "Object" Then
				vbConverterSuperAndInterface.Add(Me.SuperclassToken)
				vbConverterSuper.Add(Me.SuperclassToken)
			End If
			Dim vbConverterInterfaces As New ArrayList
			If Not Me.Interfaces Is Nothing Then
				Dim i As InterfaceReferenceToken
				For Each i In Me.Interfaces.Contents
					vbConverterInterfaces.Add(i)
					vbConverterSuperAndInterface.Add(i)
				Next
			End If

			Dim isFirst As Boolean
			isFirst = True

			' C# uses one list with the superclass first, e.g. "class Foo : Bar, IBaz, IQux". The
			' other target gives " extends Bar implements IBaz, IQux", with each clause written
			' only when it has entries.
			If TargetLanguage = ModMain.TargetLanguageType.CSharp Then


				For Each vbConverter As Token In vbConverterSuperAndInterface
					If isFirst Then

						sb.Append(" : ")
						sb.Append(vbConverter.ToTargetLanguage)
						isFirst = False
					Else
						sb.Append(", " & vbConverter.ToTargetLanguage)
					End If
				Next

			Else
				For Each vbConverter As Token In vbConverterSuper
					If isFirst Then

						sb.Append(" extends ")
						sb.Append(vbConverter.ToTargetLanguage)
						isFirst = False
					Else
						sb.Append(", " & vbConverter.ToTargetLanguage)
					End If
				Next
				isFirst = True
				For Each vbConverter As Token In vbConverterInterfaces
					If isFirst Then

						sb.Append(" implements ")
						sb.Append(vbConverter.ToTargetLanguage)
						isFirst = False
					Else
						sb.Append(", " & vbConverter.ToTargetLanguage)
					End If
				Next
			End If

			sb.Append(_CRLF)
			' The opening brace is written here, so ShouldHaveBraceAfterLine returns False for
			' class lines.
			sb.Append("{")

			Dim declarations As String
			declarations = Me.ClassVariableInitializationToTargetLanguage

			Dim constructorInitialization As String
			constructorInitialization = ""

			Dim addedDefaultInstanceRegion As Boolean = False

			' Only for VS2005 projects whose class derives from Form does the constructor call
			' InitializeComponent. It adds default-instance setup when NeedsDefaultInstance is
			' set, and the flag records that the matching region text must follow.
			If Me.Project.IsVS2005 Then
				If Me.IsWindowsForm Then
					constructorInitialization = "InitializeComponent();"
					If Me.NeedsDefaultInstance Then
						constructorInitialization += ModMain.DefaultInstanceInitialization
						addedDefaultInstanceRegion = True
					End If
				End If
			End If


			' With nothing to initialize, the header ends after the brace. Otherwise a public
			' parameterless constructor is synthesized only if no part of the class declares one
			' and the file is not a designer file; the *.DESIGNER.VB test is case-insensitive
			' through ToUpper.
			If declarations.Length = 0 AndAlso constructorInitialization = "" Then
				sb.Append(_CRLF)
				ToTargetLanguage = sb.ToString
			Else
				If Me.Constructors.ContentsCount = 0 AndAlso Not (Me.File.FileNameWithoutDirectory.ToUpper Like "*.DESIGNER.VB") Then

					sb.Append(_CRLF)
					sb.Append("public " & Me.Name.ToTargetLanguage & "()")
					sb.Append(_CRLF)
					sb.Append("{")
					sb.Append(_CRLF)
					If declarations.Length > 0 Then
						sb.Append(declarations)
						sb.Append(_CRLF)
					End If
					If constructorInitialization.Length > 0 Then
						sb.Append(constructorInitialization)
						sb.Append(_CRLF)
					End If
					sb.Append("}")

					If addedDefaultInstanceRegion Then
						' The default-instance region is appended after the synthesized
						' constructor, with FORM_NAME replaced by the class name.
						sb.Append(Replace(ModMain.DefaultInstanceRegion(), "FORM_NAME", Me.Name.ToTargetLanguage))
					End If

				End If
				ToTargetLanguage = sb.ToString
			End If
		End If

	End Function

	''' <summary>
	''' Builds a MyApplication class derived from WindowsFormsApplicationBase, a
	''' single-threaded-apartment entry point that runs a new instance, and a constructor passing
	''' Windows authentication mode to the base. C# passes that mode through ": base(...)", while
	''' the other target calls super(...) in the body.
	''' </summary>
	Private Function ApplicationEventToTargetLanguage() As String
		Dim sb As New StringBuilder

		If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			sb.Append("public partial class MyApplication : Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase")
		Else
			sb.Append("public class MyApplication extends Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase")
		End If
		sb.Append(_CRLF)
		sb.Append("{")
		sb.Append(_CRLF)
		If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			sb.Append("[STAThread]")
			sb.Append(_CRLF)
			sb.Append("static void Main()")
		Else
			sb.Append("/** @attribute System.STAThread() */")
			sb.Append(_CRLF)
			sb.Append("public static void main(String[] args)")
		End If
		sb.Append(_CRLF)
		sb.Append("{")
		sb.Append(_CRLF)
		If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			sb.Append("(new MyApplication()).Run(new string[] {});")
		Else
			sb.Append("(new MyApplication()).Run(new String[] {});")
		End If
		sb.Append(_CRLF)
		sb.Append("}")
		sb.Append(_CRLF)
		sb.Append(_CRLF)

		If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			sb.Append("[global::System.Diagnostics.DebuggerStepThrough()]public MyApplication() : base(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)")
		Else
			sb.Append("/** @attribute System.Diagnostics.DebuggerStepThrough() */public MyApplication()")
		End If
		sb.Append(_CRLF)
		sb.Append("{")
		sb.Append(_CRLF)
		If TargetLanguage <> ModMain.TargetLanguageType.CSharp Then
			sb.Append("super(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows);")
			sb.Append(_CRLF)
		End If

		Dim appEvent As VBFile
		' Handlers are looked up in the MyApplication class of My Project\ApplicationEvents.vb,
		' using the upper-case key. A MyApplication_X routine there causes event X to be wired to
		' it in the constructor.
		appEvent = DirectCast(Me.Project.VbFiles.Item("MY PROJECT\APPLICATIONEVENTS.VB"), VBFile)
		Dim c As ClassLine
		If Not appEvent Is Nothing Then
			For Each c In appEvent.ClassLines.Contents
				If c.Name.Value = "MyApplication" Then
					If c.ChildRoutineExists("MyApplication_NetworkAvailabilityChanged") Then
						sb.Append(ApplicationEventWiring("NetworkAvailabilityChanged", "Microsoft.VisualBasic.Devices.NetworkAvailableEventHandler"))
						sb.Append(_CRLF)
					End If

					If c.ChildRoutineExists("MyApplication_Shutdown") Then
						sb.Append(ApplicationEventWiring("Shutdown", "Microsoft.VisualBasic.ApplicationServices.ShutdownEventHandler"))
						sb.Append(_CRLF)
					End If

					If c.ChildRoutineExists("MyApplication_Startup") Then
						sb.Append(ApplicationEventWiring("Startup", "Microsoft.VisualBasic.ApplicationServices.StartupEventHandler"))
						sb.Append(_CRLF)
					End If

					If c.ChildRoutineExists("MyApplication_StartupNextInstance") Then
						sb.Append(ApplicationEventWiring("StartupNextInstance", "Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventHandler"))
						sb.Append(_CRLF)
					End If

					If c.ChildRoutineExists("MyApplication_UnhandledException") Then
						sb.Append(ApplicationEventWiring("UnhandledException", "Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventHandler"))
						sb.Append(_CRLF)
					End If

                       Dim l As LogicalLine
                       Dim t As Term
                       ' Every term spelled ShutDownStyle in this class's lines is rewritten to
                       ' ShutdownStyle.
                       For Each l In Me.AllLogicalLines.Contents
                           For Each t In l.TermsNamed("ShutDownStyle")
                               t.Term = "ShutdownStyle"
                           Next
                       Next

					' Only the first class named MyApplication in that file is used.
					Exit For
				End If
			Next

		End If

		Try
			' This line and the three logical lines after it are marked ignored so their own
			' translation is suppressed. Any exception while marking them is swallowed.
			Me.ShouldIgnore = True
			Me.NextLogicalLine.ShouldIgnore = True
			Me.NextLogicalLine.NextLogicalLine.ShouldIgnore = True
			Me.NextLogicalLine.NextLogicalLine.NextLogicalLine.ShouldIgnore = True

		Catch
		End Try


		Return sb.ToString

	End Function

	''' <summary>
	''' A class of the converted project has no loaded type, so it maps to Object like any
	''' identifier token.
	''' </summary>
	Public Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType
		Return GetType(Object)
	End Function

	''' <summary>
	''' For eventName "Startup" and handler type T, C# gets "base.Startup += new
	''' T(this.MyApplication_Startup);" and the other target gets "add_Startup(new
	''' T(this.MyApplication_Startup));".
	''' </summary>
	Private Function ApplicationEventWiring(ByVal eventName As String, ByVal handlerType As String) As String
		If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			Return "base." & eventName & " += new " & handlerType & "(this.MyApplication_" & eventName & ");"
		End If
		Return "add_" & eventName & "(new " & handlerType & "(this.MyApplication_" & eventName & "));"
	End Function

	Public ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
		Get
			Return Me
		End Get
	End Property
	
	Public NotOverridable Overloads Overrides Property Type() As IIdentifierDefinition Implements IIdentifierDefinition.Type
		Get
			Return MyBase.Type
		End Get

		Set(ByVal Value As IIdentifierDefinition)
			MyBase.Type = Value
		End Set
	End Property

	''' <summary>
	''' Class lines keep no term collection: the getter returns Nothing and assigned values are
	''' discarded.
	''' </summary>
	Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
		Get
			Return Nothing
		End Get

		Set(ByVal Value As TermCollection)

		End Set
	End Property

	Public ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
		Get
			IsArray = False
		End Get
	End Property

	Public NotOverridable Overloads Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
		IsClassNameToken = MyBase.IsClassNameToken
	End Function

	Public Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
		IsMethod = False
	End Function

	Public NotOverridable Overloads Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
		IsRoutineNameToken = MyBase.IsRoutineNameToken
	End Function

	Public NotOverridable Overloads Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
		IsVariableNameToken = MyBase.IsVariableNameToken
	End Function

	Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
		Get
			ModuleName = ""
		End Get
	End Property

	Public NotOverridable Overloads Overrides Function Description() As String Implements IIdentifierDefinition.Description
		Description = MyBase.Description
	End Function

	Public Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String Implements IIdentifierDefinition.TargetLanguageEventHandler
		TargetLanguageEventHandler = ""
	End Function

	''' <summary>
	''' Gathers constructor names from the lines of every part of the class into one group named
	''' "New". Only when none are found does it fall back to this line's own AllLogicalLines.
	''' </summary>
	Public Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
		Dim sn As New SameNamedMethods("New")
		Dim l As LogicalLine
		For Each l In Me.LogicalLinesInAllMatchingClassLines.Contents
			If l.IsConstructorLine Then
				sn.Add(DirectCast(l, ConstructorLine).Name)
			End If
		Next
		If sn.ContentsCount = 0 Then
			For Each l In Me.AllLogicalLines.Contents
				If l.IsConstructorLine Then
					sn.Add(DirectCast(l, ConstructorLine).Name)
				End If
			Next
		End If
		Constructors = sn
	End Function

	''' <summary>
	''' True when any token in the Implements list has the value ICollection, compared
	''' case-insensitively.
	''' </summary>
	Public Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
		Dim i As Token
		For Each i In Me.[Implements].Contents
			If i.Value.ToUpper = "ICOLLECTION" Then
				Return True
			End If
		Next
		Return False
	End Function

	Public NotOverridable Overloads Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
		IsArgumentNameToken = False
	End Function

	''' <summary>
	''' Returns False; ToTargetLanguage appends the class's opening brace itself.
	''' </summary>
	Public NotOverridable Overloads Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			ShouldHaveBraceAfterLine = False
		End Get
	End Property

	Public Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
		IsStruct = False
	End Function

       Public Function LogicalLine() As vbtojs2003.LogicalLine Implements vbtojs2003.IClassDefinition.LogicalLine
           Return Me
       End Function

	Public Function FullName() As String Implements IClassDefinition.FullName
		FullName = Me.FullyQualifiedNameWithoutModule
	End Function

	''' <summary>
	''' IsArray is always False for a class line, so the result rests on IsTypeWithDefaultProperty,
	''' including inherited default properties.
	''' </summary>
	Public Function IsIndexable() As Boolean Implements IClassDefinition.IsIndexable
		If Me.IsTypeWithDefaultProperty Then
			Return True
		End If

		If Me.IsArray Then
			Return True
		End If

		Return False
	End Function

	''' <summary>
	''' Strict subclass test by reference identity: Nothing or the class itself gives False.
	''' Otherwise it walks the Superclass chain until it reaches c or Nothing.
	''' </summary>
	Public Function IsSubClassOf(ByVal c As ClassLine) As Boolean

		If c Is Nothing Then
			Return False
		End If

		If Me Is c Then
			Return False
		End If

		Dim baseClass As IClassDefinition
		baseClass = Me.Superclass
		Do While Not baseClass Is Nothing
			If baseClass Is c Then
				Return True
			End If
			baseClass = baseClass.Superclass
		Loop

		Return False
	End Function
	Public Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
		Return False
	End Function

	Public Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken

		Return MyBase.IsTypeNameToken

	End Function

	Public Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken

		Return MyBase.IsSubNameToken

	End Function

	''' <summary>
	''' Checks the superclass chain of every part of the class, since Inherits may appear in only
	''' one part. It returns True as soon as an ancestor's FullName is System.Windows.Forms.Form.
	''' Exceptions are reported and treated as False.
	''' </summary>
	Public Function IsWindowsForm() As Boolean
		Try
			Dim cl As ClassLine
			For Each cl In Me.AllMatchingClassLines.Contents
				Dim t As IClassDefinition
				t = cl.Superclass
				Do While Not t Is Nothing
					If t.FullName = "System.Windows.Forms.Form" Then
						Return True
					End If
					t = t.Superclass
				Loop
			Next

			Return False

		Catch ex As System.Exception
			HandleException(ex)
			Return False
		End Try

	End Function

	''' <summary>
	''' A form class counts as designer-generated when its file name matches *.Designer.vb, compared
	''' in upper case.
	''' </summary>
	Public Function IsGeneratedByWindowsFormsDesigner() As Boolean
		If Not Me.IsWindowsForm Then
			Return False
		End If

		If Me.File.FileNameWithoutDirectory.ToUpper Like "*.DESIGNER.VB" Then
			Return True
		End If

		Return False

	End Function

	''' <summary>
	''' Collects the line of each class name token the project matches to this name, which includes
	''' this line when it registered itself. If an exception occurs, it is reported and the lines
	''' gathered so far are returned.
	''' </summary>
	Public Function AllMatchingClassLines() As LogicalLineCollection
		Dim c As New LogicalLineCollection
		Try
			Dim ct As ClassNameToken
			For Each ct In Me.Project.ClassNameTokensMatching(Me.Name).Contents
				c.Add(ct.LogicalLine)
			Next
			Return c
		Catch ex As System.Exception
			HandleException(ex)
			Return c
		End Try

	End Function

	''' <summary>
	''' Flattens the logical lines of every matching part into one collection.
	''' </summary>
	Public Function LogicalLinesInAllMatchingClassLines() As LogicalLineCollection
		Dim lines As New LogicalLineCollection

		Dim cl As ClassLine
		For Each cl In Me.AllMatchingClassLines.Contents
			lines.Add(cl.AllLogicalLines)
		Next

		Return lines
	End Function

	''' <summary>
	''' Same search as AllMatchingClassLines, but this line is left out.
	''' </summary>
	Public Function OtherMatchingClassLines() As LogicalLineCollection
		Dim c As New LogicalLineCollection
		Try
			Dim ct As ClassNameToken

			For Each ct In Me.Project.ClassNameTokensMatching(Me.Name).Contents
				If Not ct.LogicalLine Is Me Then
					c.Add(ct.LogicalLine)
				End If
			Next

			Return c
		Catch ex As System.Exception
			HandleException(ex)
			Return c
		End Try

	End Function

	''' <summary>
	''' The flag is shared across all parts of a partial class. Setting False clears it on every
	''' part. Setting True does nothing if any part already has it; otherwise it marks every part
	''' not generated by the forms designer. For Form1.vb plus Form1.Designer.vb, only the Form1.vb
	''' line gets it, so default-instance setup is emitted once.
	''' </summary>
	Private _needsDefaultInstance As Boolean
	Public Property NeedsDefaultInstance() As Boolean
		Get
			NeedsDefaultInstance = Me._needsDefaultInstance
		End Get

		Set(ByVal Value As Boolean)
			Dim thisLine As ClassLine

			If Not Value Then
				For Each thisLine In Me.AllMatchingClassLines.Contents
					thisLine._needsDefaultInstance = False
				Next
				Exit Property
			End If

			For Each thisLine In Me.AllMatchingClassLines.Contents
				If thisLine._needsDefaultInstance Then
					Exit Property
				End If
			Next

			For Each thisLine In Me.AllMatchingClassLines.Contents
				If Not thisLine.IsGeneratedByWindowsFormsDesigner Then
					thisLine._needsDefaultInstance = True
				End If
			Next
		End Set
	End Property

       Public Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
           Return False
       End Function

       Public Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
           Return False
       End Function

       Public Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
           Return False
       End Function

       Public Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
           Return False
       End Function

       Public Function IsField() As Boolean Implements IIdentifierDefinition.IsField
           Return False
       End Function

       ''' <summary>
       ''' Returns the translated name of the first property marked default among this class's own
       ''' lines. The result is empty when there is none or when an exception is reported.
       ''' </summary>
       Public Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
           Try
               Dim ln As LogicalLine
               For Each ln In Me.AllLogicalLines.Contents
                   If ln.IsPropertyLine Then
                       Dim p As PropertyLine
                       p = CType(ln, PropertyLine)
                       If p.IsDefault Then
                           Return p.Name.ToTargetLanguage
                       End If
                   End If
               Next
               Return ""
           Catch ex As System.Exception
               HandleException(ex)
               Return ""
           End Try

       End Function

       Public Function IsEnum() As Boolean Implements IIdentifierDefinition.IsEnum
           Return False
       End Function

       Public Function IsTokenDefinition() As Boolean Implements IIdentifierDefinition.IsTokenDefinition
           Return False
       End Function

   End Class
