Option Strict On
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' Shared enumerations and helpers of the add-in. The program part: exception reporting, the
''' program's name, version, paths and framework check, the trial state, the fixed conversion
''' switches, the project file XML readers, the file helpers, and the pieces of J# text and names
''' that the converted classes use. The text part: searching, replacing and measuring inside a
''' line of generated target code (string and character literals and // comments are skipped),
''' the expressions, operands, identifiers, brackets and call arguments that the compiler error
''' fixes cut out of a line by its error column, the casts and conversions they wrap around them,
''' the Case to if rewrite, the exponent rewrite, the VB type characters, and small string and
''' number helpers. Search*, ArgumentPos and InStrLast are 1-based like InStr and give 0 when
''' nothing is found; the FindMatching* functions take and give 0-based indexes and give NO_INDEX
''' when nothing is found.
''' </summary>
Public Module ModMain

    ''' <summary>
    ''' A lower number means more severe, as in ModProblemSeverity.
    ''' </summary>
    Public Enum Severity
        Critical = 1
        High = 2
        Medium = 3
        Low = 4
    End Enum

    Public Enum ResolutionErrorType
        FirstTerm
        TermFromDefinition
        TermFromNamespace
    End Enum

    Public Enum ProblemType
        Conversion_Problem
    End Enum

    Public Enum TargetLanguageType
        CSharp
        JSharp
    End Enum

#Region " Program "

#Region " Exceptions "

    ''' <summary>
    ''' Writes the exception to the console, as CompilerErrorInfo does, and goes on.
    ''' </summary>
    Public Sub HandleException(ByVal ex As Exception)
        Console.WriteLine(ex.ToString)
    End Sub

    ''' <summary>
    ''' Writes the exception to the console and raises the project's Exception conversion event
    ''' with the exception as obj1 and its message as msg.
    ''' </summary>
    Public Sub HandleException(ByVal project As VBProjectFile, ByVal ex As Exception)
        HandleException(ex)
        If project IsNot Nothing Then
            project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.Exception, ex, Nothing, ex.Message)
        End If
    End Sub

#End Region

#Region " Program "

    ''' <summary>
    ''' The application name under which GetSetting and SaveSetting keep the settings, and the name
    ''' of the program's folder under the user's application data.
    ''' </summary>
    Public Const AppName As String = "vbtojs2003"

    ''' <summary>
    ''' The version of the add-in's assembly, as in "1.0.2543.42425".
    ''' </summary>
    Public Function ProgramVersion() As String
        Return GetType(ModMain).Assembly.GetName().Version.ToString
    End Function

    ''' <summary>
    ''' The folder of the add-in's assembly, ending in a directory separator, so callers join file
    ''' names to it directly.
    ''' </summary>
    Public Function ApplicationStartupPath() As String
        Return Path.GetDirectoryName(GetType(ModMain).Assembly.Location) & Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' The program's folder under the user's application data, ending in a directory separator.
    ''' It is not created here.
    ''' </summary>
    Public Function ApplicationDataPath() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & Path.DirectorySeparatorChar & AppName & Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' The global assembly cache folder, ending in a directory separator. Under it each assembly has
    ''' a folder of its name holding one folder per version. Mono keeps it in lib/mono/gac, beside
    ''' the folder of its mscorlib.
    ''' </summary>
    Public Function GACPath() As String
        If System.Type.GetType("Mono.Runtime") IsNot Nothing Then
            Dim frameworkDirectory As String = Path.GetDirectoryName(GetType(Object).Assembly.Location)
            Return Path.Combine(Path.GetDirectoryName(frameworkDirectory), "gac") & Path.DirectorySeparatorChar
        End If
        Return Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\assembly\GAC\"
    End Function

    ''' <summary>
    ''' True when the program runs on the .NET Framework 2.0 runtime, the one of Visual Studio 2005.
    ''' Set by CheckDotNetFrameworkVersion.
    ''' </summary>
    Public IsDotNetFramework20 As Boolean = (Environment.Version.Major = 2)

    ''' <summary>
    ''' Sets IsDotNetFramework20 from the version of the running runtime.
    ''' </summary>
    Public Sub CheckDotNetFrameworkVersion()
        IsDotNetFramework20 = (Environment.Version.Major = 2)
    End Sub

    ''' <summary>
    ''' True for an MSBuild project file, the Visual Studio 2005 format, whose root is a Project
    ''' element in the MSBuild namespace. A Visual Studio 2002/2003 project file has a
    ''' VisualStudioProject root and gives False.
    ''' </summary>
    Public Function IsVS2005ProjectFile(ByVal fileName As String) As Boolean
        Dim doc As New XmlDocument
        doc.Load(fileName)
        Return doc.DocumentElement.LocalName = "Project" AndAlso _
               doc.DocumentElement.NamespaceURI = "http://schemas.microsoft.com/developer/msbuild/2003"
    End Function

#End Region

#Region " Trial "

    ''' <summary>
    ''' Days of use allowed from the installation date while unregistered.
    ''' </summary>
    Public Const TrialDays As Integer = 15

    ''' <summary>
    ''' Lines of code a project may have to be converted while unregistered.
    ''' </summary>
    Public Const TrialLines As Integer = 1100

    ''' <summary>
    ''' True until the registration check has accepted a code. Set by DetermineIfTrialVersion, and
    ''' cleared by frmEnterRegistrationCode when it accepts one.
    ''' </summary>
    Public IsTrialVersion As Boolean = True

    ''' <summary>
    ''' Records this use: the first read fixes the installation date, and the latest use moves
    ''' forward only (ApplicationSettings keeps the later date). The program is registered only
    ''' when it was registered and its saved code still passes KeyGenerator.CheckKey.
    ''' </summary>
    Public Sub DetermineIfTrialVersion()
        Dim installationDate As Date = ApplicationSettings.InstallationDate
        ApplicationSettings.LatestUsage = Now
        IsTrialVersion = Not (ApplicationSettings.Registered AndAlso New KeyGenerator().CheckKey(ApplicationSettings.RegistrationCode))
    End Sub

#End Region

#Region " Conversion switches "

    ''' <summary>
    ''' The default of ApplicationSettings.ConvertIIFFunction: IIf becomes the ?: operator.
    ''' </summary>
    Public Const ConvertIIFFunctionDefault As Boolean = True

    ''' <summary>
    ''' Resolutions of the expressions listed in ModCachedResolutions are cached and reused.
    ''' </summary>
    Public Const CacheResolutions As Boolean = True

    ''' <summary>
    ''' Type names not found in an external assembly are remembered, so later lookups of them in
    ''' that assembly return at once.
    ''' </summary>
    Public Const CacheExternalAssemblyRejects As Boolean = True

    ''' <summary>
    ''' Writes every external assembly lookup to ExternalAssembly's log file. Off: the log is a
    ''' development aid with a fixed path.
    ''' </summary>
    Public Const LogExternalAssemblyResolutions As Boolean = False

    ''' <summary>
    ''' On while a compiler error fix reconverts a logical line with type conversion.
    ''' </summary>
    Public ConvertTypesDuringConversion As Boolean = False

    ''' <summary>
    ''' Target text longer than this is split onto a new line at the next token.
    ''' </summary>
    Public Const MaxTargetLineLength As Integer = 120

#End Region

#Region " XML "

    ''' <summary>
    ''' The elements under node (at any depth, in document order) whose local name is name, so the
    ''' MSBuild namespace of a Visual Studio 2005 project file does not matter.
    ''' </summary>
    Public Function XmlNodesNamed(ByVal node As XmlNode, ByVal name As String) As ArrayList
        Dim nodes As New ArrayList
        AddXmlNodesNamed(node, name, nodes)
        Return nodes
    End Function

    Private Sub AddXmlNodesNamed(ByVal node As XmlNode, ByVal name As String, ByVal nodes As ArrayList)
        For Each child As XmlNode In node.ChildNodes
            If child.NodeType = XmlNodeType.Element AndAlso child.LocalName = name Then nodes.Add(child)
            AddXmlNodesNamed(child, name, nodes)
        Next
    End Sub

    ''' <summary>
    ''' The first element under node named name, or Nothing.
    ''' </summary>
    Public Function XmlNodeNamed(ByVal node As XmlNode, ByVal name As String) As XmlNode
        Dim nodes As ArrayList = XmlNodesNamed(node, name)
        If nodes.Count = 0 Then Return Nothing
        Return CType(nodes(0), XmlNode)
    End Function

    ''' <summary>
    ''' The inner text of the first element under node named name, or "" when there is none.
    ''' </summary>
    Public Function XmlNodeInnerText(ByVal node As XmlNode, ByVal name As String) As String
        Dim found As XmlNode = XmlNodeNamed(node, name)
        If found Is Nothing Then Return ""
        Return found.InnerText
    End Function

    ''' <summary>
    ''' The value of the node's attribute named attributeName, or "" when it has none.
    ''' </summary>
    Public Function XmlNodeAttributeValue(ByVal node As XmlNode, ByVal attributeName As String) As String
        If node.Attributes Is Nothing Then Return ""
        Dim attribute As XmlAttribute = node.Attributes(attributeName)
        If attribute Is Nothing Then Return ""
        Return attribute.Value
    End Function

    ''' <summary>
    ''' The values (strings) of attribute attributeName of every element named elementName under
    ''' node; elements without the attribute are skipped. For example the Namespace of each Import.
    ''' </summary>
    Public Function XmlAttributesNamed(ByVal node As XmlNode, ByVal elementName As String, ByVal attributeName As String) As ArrayList
        Dim values As New ArrayList
        For Each element As XmlNode In XmlNodesNamed(node, elementName)
            Dim attribute As XmlAttribute = element.Attributes(attributeName)
            If attribute IsNot Nothing Then values.Add(attribute.Value)
        Next
        Return values
    End Function

#End Region

#Region " Files "

    ''' <summary>
    ''' Creates the folder that holds fileName when it does not exist. The folder is the part before
    ''' the last "\" or "/".
    ''' </summary>
    Public Sub CreateDirectoryIfNeeded(ByVal fileName As String)
        Dim i As Integer = fileName.LastIndexOfAny(New Char() {"\"c, "/"c})
        If i <= 0 Then Exit Sub
        Dim directoryName As String = fileName.Substring(0, i)
        If Not Directory.Exists(directoryName) Then Directory.CreateDirectory(directoryName)
    End Sub

    ''' <summary>
    ''' Copies source to target, creating target's folder and replacing a file already there. The
    ''' copy is left writable, since copies are rewritten and regenerated later.
    ''' </summary>
    Public Sub CopyFile(ByVal source As String, ByVal target As String)
        CreateDirectoryIfNeeded(target)
        File.Copy(source, target, True)
        File.SetAttributes(target, FileAttributes.Normal)
    End Sub

    ''' <summary>
    ''' The full name of the first file named fileName in directoryName or, depth first, in its
    ''' subfolders; "" when there is none.
    ''' </summary>
    Public Function SearchSubDirectoriesForFile(ByVal directoryName As String, ByVal fileName As String) As String
        Dim candidate As String = directoryName.TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar & fileName
        If File.Exists(candidate) Then Return candidate
        For Each subDirectory As String In Directory.GetDirectories(directoryName)
            Dim found As String = SearchSubDirectoriesForFile(subDirectory, fileName)
            If found <> "" Then Return found
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The type library file registered for the type library guid (HKEY_CLASSES_ROOT\TypeLib), or
    ''' "" when none is registered, as on a machine without COM.
    ''' </summary>
    Public Function GetTypeLibNameForGuid(ByVal guid As String) As String
        Dim typeLibKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("TypeLib\" & guid)
        If typeLibKey Is Nothing Then Return ""
        Try
            ' Each version key holds one key per locale, whose win32 key names the file.
            For Each version As String In typeLibKey.GetSubKeyNames()
                Dim versionKey As Microsoft.Win32.RegistryKey = typeLibKey.OpenSubKey(version)
                For Each lcid As String In versionKey.GetSubKeyNames()
                    Dim win32Key As Microsoft.Win32.RegistryKey = versionKey.OpenSubKey(lcid & "\win32")
                    If win32Key IsNot Nothing Then Return CStr(win32Key.GetValue(""))
                Next
            Next
            Return ""
        Finally
            typeLibKey.Close()
        End Try
    End Function

    ''' <summary>
    ''' The ASP.NET name of the target language in Language and defaultLanguage attributes.
    ''' </summary>
    Private Const AspNetTargetLanguage As String = "VJ#"

    ''' <summary>
    ''' In a copied web.config, .aspx, .ascx or .asax file, a Visual Basic Language (or
    ''' defaultLanguage) becomes the target language, and a Codebehind, CodeFile or Src file ending
    ''' in .vb gets the target file extension. The file keeps its encoding.
    ''' </summary>
    Public Sub ChangeLanguageReferencesToTargetLanguage(ByVal fileName As String)
        Dim text As String
        Dim encoding As System.Text.Encoding
        Dim reader As New StreamReader(fileName, System.Text.Encoding.Default, True)
        Try
            text = reader.ReadToEnd()
            encoding = reader.CurrentEncoding
        Finally
            reader.Close()
        End Try

        Dim changed As String = Regex.Replace(text, "(language\s*=\s*"")(vb|vbs|visualbasic|vbscript)("")", _
            "${1}" & AspNetTargetLanguage & "${3}", RegexOptions.IgnoreCase)
        changed = Regex.Replace(changed, "((?:codebehind|codefile|src)\s*=\s*""[^""]*\.)vb("")", _
            "${1}" & ModJSharp.TargetLanguageFileExtension & "${2}", RegexOptions.IgnoreCase)
        If changed <> text Then File.WriteAllText(fileName, changed, encoding)
    End Sub

#End Region

#Region " Members and overloads "

    ''' <summary>
    ''' The member of type t named by name, which may be dotted: each part is looked up in the type
    ''' of the member before it. Names ignore case; static and instance members are included, and
    ''' non-public ones too when includeProtected is set. Nothing when a part is not found.
    ''' </summary>
    Public Function GetMember(ByVal t As System.Type, ByVal name As String, ByVal includeProtected As Boolean) As MemberInfo
        Dim bf As BindingFlags = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public
        If includeProtected Then bf = bf Or BindingFlags.NonPublic

        Dim member As MemberInfo = Nothing
        Dim current As System.Type = t
        For Each part As String In name.Split("."c)
            If current Is Nothing Then Return Nothing
            Dim members() As MemberInfo = current.GetMember(part, bf)
            If members.Length = 0 Then Return Nothing
            member = members(0)
            current = TypeOfMember(member)
        Next
        Return member
    End Function

    ''' <summary>
    ''' The type a member gives: a field's or property's type, a method's return type, an event's
    ''' handler type, a nested type itself; Nothing for other kinds.
    ''' </summary>
    Private Function TypeOfMember(ByVal member As MemberInfo) As System.Type
        Select Case member.MemberType
            Case MemberTypes.Field
                Return CType(member, FieldInfo).FieldType
            Case MemberTypes.Property
                Return CType(member, PropertyInfo).PropertyType
            Case MemberTypes.Method
                Return CType(member, MethodInfo).ReturnType
            Case MemberTypes.Event
                Return CType(member, EventInfo).EventHandlerType
            Case MemberTypes.NestedType, MemberTypes.TypeInfo
                Return CType(member, System.Type)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' How well definition fits the calling arguments a (Nothing when the call has no parentheses);
    ''' 0 means it does not fit. A definition whose parameters take that many arguments (the rest
    ''' Optional, or a ParamArray last) scores 2, plus 2 for each argument of the parameter's type
    ''' and 1 for each argument the parameter's type can hold. A definition with no parameters called
    ''' with arguments scores 1, as its result is indexed (list.Items(0)).
    ''' </summary>
    Public Function ScoreDefinition(ByVal definition As IIdentifierDefinition, ByVal a As ArgumentCollection) As Integer
        If definition Is Nothing Then Return 0
        Dim parameters As ArgumentDefinitionCollection = definition.Arguments
        Dim count As Integer = 0
        If a IsNot Nothing Then count = a.ContentsCount

        If Not parameters.CompatibleWithCount(count) AndAlso _
           Not (parameters.HasParamArrayArgument() AndAlso count >= parameters.ContentsCount - 1) Then
            If parameters.ContentsCount = 0 Then Return 1
            Return 0
        End If

        Dim score As Integer = 2
        For i As Integer = 0 To Math.Min(count, parameters.ContentsCount) - 1
            Dim parameter As ArgumentDefinition = CType(parameters.Contents(i), ArgumentDefinition)
            If parameter.IsParamArray Then Exit For
            score += ArgumentScore(parameter, CType(a.Contents(i), CallingArgumentTokenCollection))
        Next
        Return score
    End Function

    ''' <summary>
    ''' 2 when the argument has the parameter's type (same full name, or the same known type), 1
    ''' when the parameter's type can hold the argument's, else 0. A type that cannot be worked out
    ''' gives 0.
    ''' </summary>
    Private Function ArgumentScore(ByVal parameter As ArgumentDefinition, ByVal argument As CallingArgumentTokenCollection) As Integer
        Try
            If parameter.Type Is Nothing Then Return 0
            ' Reflection names a ByRef parameter's type with a trailing "&".
            Dim parameterName As String = parameter.Type.FullName.TrimEnd("&"c)
            Dim argumentType As IIdentifierDefinition = argument.Type
            If argumentType IsNot Nothing AndAlso parameterName <> "" AndAlso _
               String.Compare(parameterName, argumentType.FullName, True) = 0 Then Return 2

            Dim parameterSystemType As System.Type = parameter.Type.SystemType
            Dim argumentSystemType As System.Type = argument.SystemType
            If parameterSystemType Is Nothing OrElse argumentSystemType Is Nothing Then Return 0
            If parameterSystemType.IsByRef Then parameterSystemType = parameterSystemType.GetElementType
            If parameterSystemType Is argumentSystemType AndAlso parameterSystemType IsNot GetType(Object) Then Return 2
            If parameterSystemType.IsAssignableFrom(argumentSystemType) Then Return 1
            Return 0
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' True when correctSpelling and spelling are the same name in different case, so the
    ''' definition's spelling should replace the reference's.
    ''' </summary>
    Public Function ShouldCorrectSpelling(ByVal correctSpelling As String, ByVal spelling As String) As Boolean
        Return String.Compare(correctSpelling, spelling, True) = 0 AndAlso _
               String.CompareOrdinal(correctSpelling, spelling) <> 0
    End Function

#End Region

#Region " Target language text "

    ''' <summary>
    ''' The line break of target text; target text is split into lines at it.
    ''' </summary>
    Public Const _CRLF As String = vbCrLf

    ''' <summary>
    ''' Goes after InitializeComponent() in the constructor of a form that is used through its
    ''' default instance: the newest instance made becomes the default one.
    ''' </summary>
    Public Function DefaultInstanceInitialization() As String
        Return _CRLF & "Default = this;"
    End Function

    ''' <summary>
    ''' Goes after the generated constructor of such a form, with FORM_NAME replaced by the form's
    ''' name: the Default field that references to the form's default instance (Form1.Default) use.
    ''' </summary>
    Public Function DefaultInstanceRegion() As String
        Return _CRLF & _CRLF & _
            "// Default instance of the form, as Visual Basic gives each form." & _CRLF & _
            "public static FORM_NAME Default = new FORM_NAME();"
    End Function

    ''' <summary>
    ''' The delegate creation for a handler of an event with no known delegate type: a
    ''' System.EventHandler for handlerName, as in "new System.EventHandler(this.Button1_Click)".
    ''' </summary>
    Public Function EventHandlerClassCreation(ByVal eventName As String, ByVal handlerName As String) As String
        Return "new System.EventHandler(" & handlerName & ")"
    End Function

    ''' <summary>
    ''' The Java keywords and literals, and the J# keywords delegate, multicast and ubyte.
    ''' </summary>
    Private ReadOnly m_TargetReservedWords() As String = { _
        "abstract", "assert", "boolean", "break", "byte", "case", "catch", "char", "class", "const", _
        "continue", "default", "do", "double", "else", "enum", "extends", "final", "finally", "float", _
        "for", "goto", "if", "implements", "import", "instanceof", "int", "interface", "long", _
        "native", "new", "package", "private", "protected", "public", "return", "short", "static", _
        "strictfp", "super", "switch", "synchronized", "this", "throw", "throws", "transient", "try", _
        "void", "volatile", "while", "true", "false", "null", _
        "delegate", "multicast", "ubyte"}

    ''' <summary>
    ''' True when word is reserved in J#, in any case: Visual Basic names ignore case, so a
    ''' definition and its references are renamed alike.
    ''' </summary>
    Public Function IsTargetLanguageReserveWord(ByVal word As String) As Boolean
        Return Array.IndexOf(m_TargetReservedWords, word.ToLower()) >= 0
    End Function

    ''' <summary>
    ''' True when text is one identifier: a letter, "_" or "$" followed by letters, digits, "_" or
    ''' "$".
    ''' </summary>
    Public Function IsTargetIdentifier(ByVal text As String) As Boolean
        If text Is Nothing OrElse text.Length = 0 Then Return False
        If Not (Char.IsLetter(text.Chars(0)) OrElse text.Chars(0) = "_"c OrElse text.Chars(0) = "$"c) Then Return False
        For Each c As Char In text
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c) Then Return False
        Next
        Return True
    End Function

#End Region

#End Region

#Region " Text and expressions "

#Region " Numbers and plain strings "

    ''' <summary>
    ''' The index returned by the index searches when nothing is found.
    ''' </summary>
    Public Const NO_INDEX As Integer = -1

    Public Function Max(ByVal a As Integer, ByVal b As Integer) As Integer
        If a > b Then Return a
        Return b
    End Function

    ''' <summary>
    ''' True when c is a single character from 0 to 9.
    ''' </summary>
    Public Function IsDigit(ByVal c As String) As Boolean
        If c Is Nothing OrElse c.Length <> 1 Then Return False
        Return c >= "0" AndAlso c <= "9"
    End Function

    ''' <summary>
    ''' True when the token starts with a unary plus or minus sign, as in -12 or +1.5.
    ''' </summary>
    Public Function HasLeadingSign(ByVal token As String) As Boolean
        If token Is Nothing OrElse token.Length = 0 Then Return False
        Return token.Chars(0) = "-"c OrElse token.Chars(0) = "+"c
    End Function

    ''' <summary>
    ''' The text without its leading and trailing spaces, tabs and line breaks. Inner white space is
    ''' kept, so "  If x Then" gives "If x Then".
    ''' </summary>
    Public Function StripWhitespace(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Trim()
    End Function

    ''' <summary>
    ''' The 1-based position of the last occurrence of find in s, or 0, so Left(s, result) keeps the
    ''' text up to and including it. For "C:\a\b.vb" and "\" this is 5.
    ''' </summary>
    Public Function InStrLast(ByVal s As String, ByVal find As String) As Integer
        If s Is Nothing OrElse find Is Nothing OrElse find.Length = 0 Then Return 0
        Return s.LastIndexOf(find, StringComparison.Ordinal) + 1
    End Function

    ''' <summary>
    ''' The name with the case of its first letter swapped: "value" gives "Value" and "Value" gives
    ''' "value".
    ''' </summary>
    Public Function ChangeCaseFirstLetter(ByVal s As String) As String
        If s Is Nothing OrElse s.Length = 0 Then Return s
        Dim first As Char = s.Chars(0)
        If Char.IsUpper(first) Then
            first = Char.ToLower(first)
        Else
            first = Char.ToUpper(first)
        End If
        Return first & s.Substring(1)
    End Function

#End Region

#Region " VB names and types "

    ''' <summary>
    ''' True for the VB type characters that may end a name: % Integer, &amp; Long, @ Decimal,
    ''' ! Single, # Double and $ String.
    ''' </summary>
    Public Function IsTypeCharacter(ByVal c As String) As Boolean
        Return GetTypeFromCharacter(c).Length > 0
    End Function

    ''' <summary>
    ''' The VB type name for a type character, as in "Dim s$", or "" for any other character.
    ''' </summary>
    Public Function GetTypeFromCharacter(ByVal c As String) As String
        Select Case c
            Case "%"
                Return "Integer"
            Case "&"
                Return "Long"
            Case "@"
                Return "Decimal"
            Case "!"
                Return "Single"
            Case "#"
                Return "Double"
            Case "$"
                Return "String"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' True when a declared VB name and an upper-cased term name the same identifier. VB names
    ''' ignore case, an escaped name [Name] matches Name, and a trailing type character is not part
    ''' of the name, so s$ matches S.
    ''' </summary>
    Public Function IdentifierMatch(ByVal name As String, ByVal upperTerm As String) As Boolean
        Return BareIdentifier(name) = BareIdentifier(upperTerm)
    End Function

    Private Function BareIdentifier(ByVal name As String) As String
        If name Is Nothing Then Return ""
        Dim s As String = name.Trim()
        If s.Length > 2 AndAlso s.StartsWith("[") AndAlso s.EndsWith("]") Then
            s = s.Substring(1, s.Length - 2)
        End If
        If s.Length > 1 AndAlso IsTypeCharacter(Right(s, 1)) Then
            s = Left(s, s.Length - 1)
        End If
        Return s.ToUpper()
    End Function

    ''' <summary>
    ''' The VB name of a type written in the target language, so it can be declared in a VB line:
    ''' int gives Integer, float gives Single, int[] gives Integer(). Other names, such as
    ''' System.Data.DataTable, are already valid in VB and come back unchanged.
    ''' </summary>
    Public Function ConvertTargetLanguageTypeToVB(ByVal typeName As String) As String
        If typeName Is Nothing Then Return ""
        Dim t As String = typeName.Trim()
        Dim arrayPart As String = ""
        Dim i As Integer = t.IndexOf("["c)
        If i > 0 Then
            arrayPart = t.Substring(i).Replace("["c, "("c).Replace("]"c, ")"c)
            t = t.Substring(0, i).Trim()
        End If
        Select Case t
            Case "int"
                t = "Integer"
            Case "short"
                t = "Short"
            Case "long"
                t = "Long"
            Case "ubyte"
                t = "Byte"
            Case "byte"
                t = "System.SByte"
            Case "float"
                t = "Single"
            Case "double"
                t = "Double"
            Case "decimal"
                t = "Decimal"
            Case "char"
                t = "Char"
            Case "boolean", "bool"
                t = "Boolean"
        End Select
        Return t & arrayPart
    End Function

    ''' <summary>
    ''' The literal that a variable or return value of the target type starts with when the code
    ''' gives none: 0 for the numeric types (and enums, which are written as int), false, the null
    ''' character, zero Decimal, the minimum DateTime, and null for every reference type.
    ''' </summary>
    Public Function DefaultValueForType(ByVal typeName As String) As String
        If typeName Is Nothing Then Return "null"
        Select Case typeName.Trim()
            Case "int", "short", "long", "byte", "ubyte", "float", "double", _
                 "System.Int32", "System.Int16", "System.Int64", "System.Byte", "System.SByte", _
                 "System.Single", "System.Double"
                Return "0"
            Case "boolean", "bool", "System.Boolean"
                Return "false"
            Case "char", "System.Char"
                Return "'\0'"
            Case "decimal", "System.Decimal"
                Return "System.Decimal.Zero"
            Case "DateTime", "System.DateTime"
                Return "System.DateTime.MinValue"
            Case Else
                Return "null"
        End Select
    End Function

#End Region

#Region " Casts and conversions "

    ''' <summary>
    ''' The expression cast to the type, its text in parentheses: CastTo("a + b", "short") gives
    ''' "(short) (a + b)".
    ''' </summary>
    Public Function CastTo(ByVal expression As String, ByVal typeName As String) As String
        Return "(" & typeName & ") (" & expression.Trim() & ")"
    End Function

    ''' <summary>
    ''' The expression of type fromType converted to int.
    ''' </summary>
    Public Function ConvertToInt(ByVal expression As String, ByVal fromType As String) As String
        Return ConvertToType(expression, "int", fromType)
    End Function

    ''' <summary>
    ''' The expression of type fromType converted to toType. The same type leaves the expression as
    ''' it is; a type with a System.Convert method is converted through it, as VB converts (int
    ''' gives System.Convert.ToInt32(x)); any other type gets a cast.
    ''' </summary>
    Public Function ConvertToType(ByVal expression As String, ByVal toType As String, ByVal fromType As String) As String
        If String.Compare(toType, fromType, True) = 0 Then Return expression
        Dim method As String = ConvertMethod(toType)
        If method.Length = 0 Then Return CastTo(expression, toType)
        Return "System.Convert." & method & "(" & expression.Trim() & ")"
    End Function

    Private Function ConvertMethod(ByVal typeName As String) As String
        Select Case typeName.Trim().ToUpper()
            Case "INT", "INT32", "SYSTEM.INT32"
                Return "ToInt32"
            Case "SHORT", "INT16", "SYSTEM.INT16"
                Return "ToInt16"
            Case "LONG", "INT64", "SYSTEM.INT64"
                Return "ToInt64"
            Case "UBYTE", "SYSTEM.BYTE"
                Return "ToByte"
            Case "BYTE", "SBYTE", "SYSTEM.SBYTE"
                Return "ToSByte"
            Case "FLOAT", "SINGLE", "SYSTEM.SINGLE"
                Return "ToSingle"
            Case "DOUBLE", "SYSTEM.DOUBLE"
                Return "ToDouble"
            Case "DECIMAL", "SYSTEM.DECIMAL"
                Return "ToDecimal"
            Case "BOOLEAN", "BOOL", "SYSTEM.BOOLEAN"
                Return "ToBoolean"
            Case "CHAR", "SYSTEM.CHAR"
                Return "ToChar"
            Case "STRING", "SYSTEM.STRING"
                Return "ToString"
            Case "DATETIME", "DATE", "SYSTEM.DATETIME"
                Return "ToDateTime"
            Case Else
                Return ""
        End Select
    End Function

#End Region

#Region " Searching and replacing in a target line "

    ''' <summary>
    ''' The prefix of the target compiler's error numbers, as in VJS1223.
    ''' </summary>
    Public Function CompilerErrorPrefix() As String
        If TargetLanguage = TargetLanguageType.CSharp Then Return "CS"
        Return "VJS"
    End Function

    ''' <summary>
    ''' The 1-based position of the first occurrence of find in the code of a target line, or 0.
    ''' Like InStr, with case, but text inside string and character literals and // comments is not
    ''' searched.
    ''' </summary>
    Public Function SearchTargetLineFor(ByVal s As String, ByVal find As String) As Integer
        If s Is Nothing OrElse find Is Nothing OrElse find.Length = 0 Then Return 0
        Dim mask() As Byte = CodeMask(s)
        Dim i As Integer
        For i = 0 To s.Length - find.Length
            If IsCodeMatch(s, mask, i, find) Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The 1-based position of the last occurrence of find in the code of a target line, or 0.
    ''' </summary>
    Public Function SearchTargetLineBackwordsFor(ByVal s As String, ByVal find As String) As Integer
        If s Is Nothing OrElse find Is Nothing OrElse find.Length = 0 Then Return 0
        Dim mask() As Byte = CodeMask(s)
        Dim i As Integer
        For i = s.Length - find.Length To 0 Step -1
            If IsCodeMatch(s, mask, i, find) Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Every occurrence of find in the code of the target text replaced, with case, leaving string
    ''' and character literals and // comments as they are. The text may hold several lines.
    ''' </summary>
    Public Function TargetLineReplace(ByVal s As String, ByVal find As String, ByVal replacement As String) As String
        If s Is Nothing OrElse s.Length = 0 OrElse find Is Nothing OrElse find.Length = 0 Then Return s
        Dim mask() As Byte = CodeMask(s)
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer = 0
        Do While i < s.Length
            If i <= s.Length - find.Length AndAlso IsCodeMatch(s, mask, i, find) Then
                sb.Append(replacement)
                i += find.Length
            Else
                sb.Append(s.Chars(i))
                i += 1
            End If
        Loop
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The exponentiation the converter writes as "a ^^ b" rewritten as System.Math.Pow(a, b),
    ''' left to right, so a ^^ b ^^ c gives System.Math.Pow(System.Math.Pow(a, b), c). As in VB, a
    ''' sign before the base stays outside the call.
    ''' </summary>
    Public Function ConvertExponent(ByVal s As String) As String
        If s Is Nothing Then Return s
        Dim pos As Integer = SearchTargetLineFor(s, "^^")
        Do While pos > 0
            Dim before As String = Left(s, pos - 1)
            Dim after As String = Mid(s, pos + 2)
            Dim baseStart As Integer = TermStartBackwards(before)
            Dim exponentLength As Integer = ExpressionLength(after)
            If baseStart = before.Length OrElse exponentLength = 0 Then Exit Do
            s = before.Substring(0, baseStart) & "System.Math.Pow(" & before.Substring(baseStart).Trim() & ", " & _
                Left(after, exponentLength).Trim() & ")" & Mid(after, exponentLength + 1)
            pos = SearchTargetLineFor(s, "^^")
        Loop
        Return s
    End Function

#End Region

#Region " Expressions "

    ''' <summary>
    ''' The expression at the start of s, with any white space in front of it: it runs over
    ''' operands and arithmetic and bitwise operators and ends before a comparison, &amp;&amp;,
    ''' ||, ?, :, an assignment, a comma, a semicolon or a closing bracket it did not open. So
    ''' Mid(s, result.Length + 1) is the rest: " a + b) == c" gives " a + b".
    ''' </summary>
    Public Function ExpressionStartingAt(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Substring(0, ScanExpression(s, ExpressionKind.Expression))
    End Function

    ''' <summary>
    ''' The expression at the end of s, with the white space after it, so Left(s, s.Length -
    ''' result.Length) is the text before it. It goes back over operands and arithmetic and bitwise
    ''' operators to a comparison, &amp;&amp;, ||, ?, :, an assignment, a comma, a semicolon, an
    ''' opening bracket it did not close or a return, case, throw or else: "if (x + 1 " gives
    ''' "x + 1 ".
    ''' </summary>
    Public Function ExpressionEndingAt(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Dim mask() As Byte = CodeMask(s)
        Dim depth As Integer = 0
        Dim startIndex As Integer = 0
        Dim i As Integer = s.Length - 1
        Do While i >= 0
            Dim c As Char = s.Chars(i)
            If mask(i) <> CODE Then
                i -= 1
            ElseIf depth > 0 Then
                If IsClosingBracket(c) Then depth += 1
                If IsOpeningBracket(c) Then depth -= 1
                i -= 1
            ElseIf IsClosingBracket(c) Then
                depth = 1
                i -= 1
            ElseIf IsOpeningBracket(c) OrElse c = ","c OrElse c = ";"c Then
                startIndex = i + 1
                Exit Do
            ElseIf Char.IsWhiteSpace(c) Then
                Dim j As Integer = i
                Do While j >= 0 AndAlso Char.IsWhiteSpace(s.Chars(j))
                    j -= 1
                Loop
                If j >= 0 AndAlso IsStatementKeywordEndingAt(s, j) Then
                    startIndex = i + 1
                    Exit Do
                End If
                i = j
            ElseIf IsOperatorChar(c) Then
                Dim runStart As Integer = i
                Do While runStart > 0 AndAlso mask(runStart - 1) = CODE AndAlso IsOperatorChar(s.Chars(runStart - 1))
                    runStart -= 1
                Loop
                Dim stopEnd As Integer = OperatorRunStop(s, runStart, i, ExpressionKind.Expression)
                If Not IsExponentSign(s, i) AndAlso stopEnd <> NO_INDEX Then
                    startIndex = stopEnd
                    Exit Do
                End If
                i = runStart - 1
            Else
                i -= 1
            End If
        Loop
        Do While startIndex < s.Length AndAlso Char.IsWhiteSpace(s.Chars(startIndex))
            startIndex += 1
        Loop
        Return s.Substring(startIndex)
    End Function

    ''' <summary>
    ''' The length of the operand at the start of s, with any white space in front of it: a term
    ''' with its unary operators, cast, member accesses, calls and indexes, ending before the next
    ''' binary operator, a comma, a semicolon or a closing bracket it did not open. So for " b * c;"
    ''' this is 2. Wrapping the operand in a call cannot change how the line groups.
    ''' </summary>
    Public Function ExpressionLength(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Return ScanExpression(s, ExpressionKind.Operand)
    End Function

    ''' <summary>
    ''' The length of the boolean operand at the start of s, with any white space in front of it:
    ''' comparisons and arithmetic are part of it; it ends before &amp;&amp;, ||, ?, :, an
    ''' assignment, a comma, a semicolon or a closing bracket it did not open. " b == c &amp;&amp;
    ''' d" gives 7.
    ''' </summary>
    Public Function BooleanExpressionLength(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Return ScanExpression(s, ExpressionKind.BooleanOperand)
    End Function

    ''' <summary>
    ''' The whole boolean expression at the start of s, with any white space in front of it,
    ''' &amp;&amp; and || included; it ends before ?, :, an assignment, a comma, a semicolon or a
    ''' closing bracket it did not open.
    ''' </summary>
    Public Function BooleanExpressionStartingAt(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Substring(0, ScanExpression(s, ExpressionKind.BooleanExpression))
    End Function

    ''' <summary>
    ''' The length of the text at the start of s up to its first boolean operator (&amp;, |, ^,
    ''' &amp;&amp;, ||) outside brackets: "b &amp;&amp; c" gives 1.
    ''' </summary>
    Public Function ExpressionLengthUntilBoolOperator(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Return ScanExpression(s, ExpressionKind.UntilBooleanOperator)
    End Function

    ''' <summary>
    ''' A whole Select Case label as an if statement on the switch expression: "5" gives
    ''' "if (x == 5)", a comparison such as "&gt; 5" (from Case Is &gt; 5) gives "if (x &gt; 5)",
    ''' "1 To 5" gives "if (x &gt;= 1 &amp;&amp; x &lt;= 5)", and a string literal is compared with
    ''' equals.
    ''' </summary>
    Public Function MakeIfStatementFromCase(ByVal switchExpression As String, ByVal caseExpression As String) As String
        Dim sel As String = switchExpression.Trim()
        Dim e As String = caseExpression.Trim()
        ' A switch expression longer than one operand is grouped, so the test applies to all of it.
        If ExpressionLength(sel) < sel.Length Then sel = "(" & sel & ")"
        Dim condition As String
        Dim toPos As Integer = SearchTargetLineFor(e.ToUpper(), " TO ")
        If e.StartsWith("==") OrElse e.StartsWith("!=") OrElse e.StartsWith("<") OrElse e.StartsWith(">") Then
            condition = sel & " " & e
        ElseIf toPos > 0 Then
            condition = sel & " >= " & Left(e, toPos - 1).Trim() & " && " & sel & " <= " & Mid(e, toPos + 4).Trim()
        ElseIf e.StartsWith("""") Then
            condition = sel & ".equals(" & e & ")"
        Else
            condition = sel & " == " & e
        End If
        Return "if (" & condition & ")"
    End Function

#End Region

#Region " Identifiers and brackets "

    ''' <summary>
    ''' The dotted identifier at the start of s: "System.Console.WriteLine(int)" gives
    ''' "System.Console.WriteLine", and a dot that no name follows is left out.
    ''' </summary>
    Public Function IdentifierStartingAt(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Dim i As Integer = 0
        Do While i < s.Length
            If IsIdentifierChar(s.Chars(i)) Then
                i += 1
            ElseIf s.Chars(i) = "."c AndAlso i > 0 AndAlso i + 1 < s.Length AndAlso IsIdentifierChar(s.Chars(i + 1)) Then
                i += 1
            Else
                Exit Do
            End If
        Loop
        Return s.Substring(0, i)
    End Function

    ''' <summary>
    ''' The length of the term that ends s: names, dots, literals and the calls and indexes they
    ''' carry, so for "y = a.b(c)" it is 6.
    ''' </summary>
    Public Function IdentifierLengthBackwords(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Return s.Length - TermStartBackwards(s)
    End Function

    ''' <summary>
    ''' The 0-based index of the ")" that closes a "(", or NO_INDEX. start is the 0-based index of
    ''' that "(", or of the first character after it: for "f(a(b), c)" both 1 and 2 give 9.
    ''' </summary>
    Public Function FindMatchingRightParen(ByVal s As String, ByVal start As Integer) As Integer
        Return FindMatchingClose(s, start, "("c, ")"c)
    End Function

    ''' <summary>
    ''' The 0-based index of the "]" that closes a "[", or NO_INDEX. start is the 0-based index of
    ''' that "[", or of the first character after it.
    ''' </summary>
    Public Function FindMatchingRightBracket(ByVal s As String, ByVal start As Integer) As Integer
        Return FindMatchingClose(s, start, "["c, "]"c)
    End Function

    ''' <summary>
    ''' The 0-based index of the "[" that opens a "]", or NO_INDEX. start is the 0-based index of
    ''' that "]", or of the last character before it.
    ''' </summary>
    Public Function FindMatchingLeftBracket(ByVal s As String, ByVal start As Integer) As Integer
        If s Is Nothing OrElse start < 0 OrElse start >= s.Length Then Return NO_INDEX
        Dim mask() As Byte = CodeMask(s)
        Dim depth As Integer = 1
        If s.Chars(start) = "]"c AndAlso mask(start) = CODE Then depth = 0
        Dim i As Integer
        For i = start To 0 Step -1
            If mask(i) = CODE Then
                If s.Chars(i) = "]"c Then depth += 1
                If s.Chars(i) = "["c Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            End If
        Next
        Return NO_INDEX
    End Function

    Private Function FindMatchingClose(ByVal s As String, ByVal start As Integer, ByVal openChar As Char, ByVal closeChar As Char) As Integer
        If s Is Nothing OrElse start < 0 OrElse start >= s.Length Then Return NO_INDEX
        Dim mask() As Byte = CodeMask(s)
        Dim depth As Integer = 1
        If s.Chars(start) = openChar AndAlso mask(start) = CODE Then depth = 0
        Dim i As Integer
        For i = start To s.Length - 1
            If mask(i) = CODE Then
                If s.Chars(i) = openChar Then depth += 1
                If s.Chars(i) = closeChar Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            End If
        Next
        Return NO_INDEX
    End Function

    ''' <summary>
    ''' The text with redundant parentheses removed: a pair that only wraps another pair, so
    ''' "super((a, b));" gives "super(a, b);", and a pair around a single name or number that
    ''' stands alone as an argument or value, so "f(a, (x));" gives "f(a, x);". Casts, calls and
    ''' grouping of operators are kept.
    ''' </summary>
    Public Function RemoveRedundantParenthesis(ByVal s As String) As String
        If s Is Nothing Then Return s
        Dim changed As Boolean = True
        Do While changed
            changed = False
            Dim mask() As Byte = CodeMask(s)
            Dim i As Integer
            For i = 0 To s.Length - 1
                If s.Chars(i) <> "("c OrElse mask(i) <> CODE Then Continue For
                Dim closeIndex As Integer = FindMatchingClose(s, i, "("c, ")"c)
                If closeIndex = NO_INDEX Then Continue For
                Dim innerOpen As Integer = NextNonSpace(s, i + 1)
                If innerOpen < closeIndex AndAlso s.Chars(innerOpen) = "("c AndAlso mask(innerOpen) = CODE Then
                    Dim innerClose As Integer = FindMatchingClose(s, innerOpen, "("c, ")"c)
                    If innerClose <> NO_INDEX AndAlso NextNonSpace(s, innerClose + 1) = closeIndex Then
                        s = s.Remove(innerClose, 1).Remove(innerOpen, 1)
                        changed = True
                        Exit For
                    End If
                End If
                If IsSimpleTerm(s.Substring(i + 1, closeIndex - i - 1).Trim()) Then
                    Dim prevIndex As Integer = PreviousNonSpace(s, i - 1)
                    Dim nextIndex As Integer = NextNonSpace(s, closeIndex + 1)
                    If (prevIndex < 0 OrElse "(,=".IndexOf(s.Chars(prevIndex)) >= 0) AndAlso _
                       (nextIndex >= s.Length OrElse "),;".IndexOf(s.Chars(nextIndex)) >= 0) Then
                        s = s.Remove(closeIndex, 1).Remove(i, 1)
                        changed = True
                        Exit For
                    End If
                End If
            Next
        Loop
        Return s
    End Function

    ''' <summary>
    ''' The trimmed expression without the parentheses that enclose all of it: "((a + b))" gives
    ''' "a + b", while "(a) + (b)" and "(int) (x)" stay as they are.
    ''' </summary>
    Public Function RemoveOutsideParenthesis(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Dim t As String = s.Trim()
        Do While t.Length >= 2 AndAlso t.StartsWith("(") AndAlso FindMatchingClose(t, 0, "("c, ")"c) = t.Length - 1
            t = t.Substring(1, t.Length - 2).Trim()
        Loop
        Return t
    End Function

#End Region

#Region " Call arguments "

    ''' <summary>
    ''' The trimmed arguments of the first call in s, the one whose "(" comes first: "f(a, g(b,
    ''' c))" gives "a" and "g(b, c)". No parentheses or "()" give no arguments.
    ''' </summary>
    Public Function Arguments(ByVal s As String) As String()
        Dim bounds As ArrayList = ArgumentBounds(s)
        Dim result(bounds.Count - 1) As String
        Dim i As Integer
        For i = 0 To bounds.Count - 1
            Dim b() As Integer = CType(bounds(i), Integer())
            result(i) = s.Substring(b(0), b(1) - b(0)).Trim()
        Next
        Return result
    End Function

    ''' <summary>
    ''' The trimmed argument number argNumber (from 1) of the first call in s, or "".
    ''' </summary>
    Public Function Argument(ByVal s As String, ByVal argNumber As Integer) As String
        Dim args() As String = Arguments(s)
        If argNumber < 1 OrElse argNumber > args.Length Then Return ""
        Return args(argNumber - 1)
    End Function

    ''' <summary>
    ''' The number of arguments of the first call in s.
    ''' </summary>
    Public Function CountArguments(ByVal s As String) As Integer
        Return ArgumentBounds(s).Count
    End Function

    ''' <summary>
    ''' The 1-based position in s of the first character of argument number argNumber (from 1) of
    ''' the first call in s, or 0 when the call has no such argument: "f(a, b)" and 2 give 6.
    ''' </summary>
    Public Function ArgumentPos(ByVal s As String, ByVal argNumber As Integer) As Integer
        Dim bounds As ArrayList = ArgumentBounds(s)
        If argNumber < 1 OrElse argNumber > bounds.Count Then Return 0
        Dim b() As Integer = CType(bounds(argNumber - 1), Integer())
        Dim i As Integer = NextNonSpace(s, b(0))
        If i >= b(1) Then Return 0
        Return i + 1
    End Function

    ''' <summary>
    ''' The length of the argument at the start of s, without the white space after it: it ends
    ''' before a comma, a semicolon or a closing bracket it did not open, so "(int) x, y)" gives 7.
    ''' </summary>
    Public Function ArgLength(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Return ScanExpression(s, ExpressionKind.Argument)
    End Function

    ''' <summary>
    ''' The start and end (0-based, end excluded) of each argument of the first call in s.
    ''' </summary>
    Private Function ArgumentBounds(ByVal s As String) As ArrayList
        Dim bounds As New ArrayList
        Dim open As Integer = SearchTargetLineFor(s, "(") - 1
        If open < 0 Then Return bounds
        Dim mask() As Byte = CodeMask(s)
        Dim depth As Integer = 0
        Dim argStart As Integer = open + 1
        Dim argEnd As Integer = s.Length
        Dim i As Integer
        For i = open + 1 To s.Length - 1
            If mask(i) = CODE Then
                Dim c As Char = s.Chars(i)
                If IsOpeningBracket(c) Then
                    depth += 1
                ElseIf IsClosingBracket(c) Then
                    If depth = 0 Then
                        argEnd = i
                        Exit For
                    End If
                    depth -= 1
                ElseIf c = ","c AndAlso depth = 0 Then
                    bounds.Add(New Integer() {argStart, i})
                    argStart = i + 1
                End If
            End If
        Next
        bounds.Add(New Integer() {argStart, argEnd})
        ' "()" has no arguments at all.
        If bounds.Count = 1 AndAlso s.Substring(argStart, argEnd - argStart).Trim().Length = 0 Then
            bounds.Clear()
        End If
        Return bounds
    End Function

#End Region

#Region " Scanning "

    Private Const CODE As Byte = 0
    Private Const LITERAL As Byte = 1
    Private Const COMMENT As Byte = 2

    ''' <summary>
    ''' Where an expression scan stops, from the narrowest to the widest.
    ''' </summary>
    Private Enum ExpressionKind
        ' A single operand: stops at every binary operator.
        Operand
        ' Stops at comparisons, logical operators, ?, : and assignments.
        Expression
        ' Stops at &, |, ^, logical operators, ?, : and assignments.
        UntilBooleanOperator
        ' Stops at logical operators, ?, : and assignments.
        BooleanOperand
        ' Stops at ?, : and assignments.
        BooleanExpression
        ' Stops only at a comma, semicolon or unopened closing bracket.
        Argument
    End Enum

    Private Enum OperatorLevel
        Unary
        Assignment
        Conditional
        Logical
        Bitwise
        Comparison
        Arithmetic
    End Enum

    ''' <summary>
    ''' The operators of the target language, longer ones first so the first match is the longest.
    ''' </summary>
    Private ReadOnly m_Operators() As String = { _
        ">>>=", "<<=", ">>=", ">>>", "==", "!=", "<=", ">=", "&&", "||", "+=", "-=", "*=", "/=", "%=", _
        "&=", "|=", "^=", "<<", ">>", "++", "--", "^^", "=", "<", ">", "+", "-", "*", "/", "%", "&", "|", _
        "^", "!", "~", "?", ":"}

    ''' <summary>
    ''' For each character of a target line: CODE, LITERAL (inside a string or character literal,
    ''' quotes included) or COMMENT (a // comment up to the end of its line).
    ''' </summary>
    Private Function CodeMask(ByVal s As String) As Byte()
        Dim mask(s.Length - 1) As Byte
        Dim inLiteral As Boolean = False
        Dim quote As Char
        Dim i As Integer = 0
        Do While i < s.Length
            Dim c As Char = s.Chars(i)
            If inLiteral Then
                mask(i) = LITERAL
                If c = "\"c AndAlso i + 1 < s.Length Then
                    mask(i + 1) = LITERAL
                    i += 1
                ElseIf c = quote Then
                    inLiteral = False
                End If
            ElseIf c = """"c OrElse c = "'"c Then
                mask(i) = LITERAL
                inLiteral = True
                quote = c
            ElseIf c = "/"c AndAlso i + 1 < s.Length AndAlso s.Chars(i + 1) = "/"c Then
                Do While i < s.Length AndAlso s.Chars(i) <> ControlChars.Cr AndAlso s.Chars(i) <> ControlChars.Lf
                    mask(i) = COMMENT
                    i += 1
                Loop
                Continue Do
            End If
            i += 1
        Loop
        Return mask
    End Function

    Private Function IsCodeMatch(ByVal s As String, ByVal mask() As Byte, ByVal index As Integer, ByVal find As String) As Boolean
        If String.CompareOrdinal(s, index, find, 0, find.Length) <> 0 Then Return False
        Dim k As Integer
        For k = index To index + find.Length - 1
            If mask(k) <> CODE Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The end (0-based, excluded) of the expression of the given kind at the start of s: the
    ''' index after its last character that is not white space, or 0 when there is none.
    ''' </summary>
    Private Function ScanExpression(ByVal s As String, ByVal kind As ExpressionKind) As Integer
        Dim mask() As Byte = CodeMask(s)
        Dim depth As Integer = 0
        Dim hasOperand As Boolean = False
        Dim lastEnd As Integer = 0
        Dim i As Integer = 0
        Do While i < s.Length
            Dim c As Char = s.Chars(i)
            If mask(i) = COMMENT Then Exit Do
            If mask(i) = LITERAL Then
                hasOperand = True
                lastEnd = i + 1
                i += 1
                Continue Do
            End If
            If depth > 0 Then
                If IsOpeningBracket(c) Then depth += 1
                If IsClosingBracket(c) Then depth -= 1
                If Not Char.IsWhiteSpace(c) Then lastEnd = i + 1
                i += 1
                Continue Do
            End If
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf IsOpeningBracket(c) Then
                depth = 1
                hasOperand = True
                lastEnd = i + 1
                i += 1
            ElseIf IsClosingBracket(c) OrElse c = ","c OrElse c = ";"c Then
                Exit Do
            ElseIf IsOperatorChar(c) Then
                Dim op As String = OperatorAt(s, i)
                If Not hasOperand Then
                    ' Only a prefix operator can come where an operand is expected.
                    If op <> "!" AndAlso op <> "~" AndAlso op <> "-" AndAlso op <> "+" AndAlso op <> "++" AndAlso op <> "--" Then Exit Do
                    lastEnd = i + op.Length
                    i += op.Length
                ElseIf IsExponentSign(s, i) Then
                    lastEnd = i + 1
                    i += 1
                ElseIf op = "++" OrElse op = "--" Then
                    ' A postfix increment or decrement belongs to its operand.
                    lastEnd = i + op.Length
                    i += op.Length
                Else
                    Dim level As OperatorLevel = LevelOf(op)
                    If level = OperatorLevel.Unary OrElse StopsAt(kind, level) Then Exit Do
                    hasOperand = False
                    i += op.Length
                End If
            Else
                hasOperand = True
                lastEnd = i + 1
                i += 1
            End If
        Loop
        Return lastEnd
    End Function

    Private Function StopsAt(ByVal kind As ExpressionKind, ByVal level As OperatorLevel) As Boolean
        If level = OperatorLevel.Assignment OrElse level = OperatorLevel.Conditional Then
            Return kind <> ExpressionKind.Argument
        End If
        Select Case kind
            Case ExpressionKind.Operand
                Return True
            Case ExpressionKind.Expression
                Return level = OperatorLevel.Logical OrElse level = OperatorLevel.Comparison
            Case ExpressionKind.UntilBooleanOperator
                Return level = OperatorLevel.Logical OrElse level = OperatorLevel.Bitwise
            Case ExpressionKind.BooleanOperand
                Return level = OperatorLevel.Logical
            Case Else
                Return False
        End Select
    End Function

    Private Function LevelOf(ByVal op As String) As OperatorLevel
        Select Case op
            Case "!", "~", "++", "--"
                Return OperatorLevel.Unary
            Case "?", ":"
                Return OperatorLevel.Conditional
            Case "&&", "||"
                Return OperatorLevel.Logical
            Case "&", "|", "^"
                Return OperatorLevel.Bitwise
            Case "==", "!=", "<", ">", "<=", ">="
                Return OperatorLevel.Comparison
            Case "+", "-", "*", "/", "%", "<<", ">>", ">>>", "^^"
                Return OperatorLevel.Arithmetic
            Case Else
                Return OperatorLevel.Assignment
        End Select
    End Function

    ''' <summary>
    ''' The longest operator that starts at index i of s.
    ''' </summary>
    Private Function OperatorAt(ByVal s As String, ByVal i As Integer) As String
        Dim op As String
        For Each op In m_Operators
            If i + op.Length <= s.Length AndAlso String.CompareOrdinal(s, i, op, 0, op.Length) = 0 Then Return op
        Next
        Return s.Chars(i).ToString()
    End Function

    ''' <summary>
    ''' The index after the last operator, in the run of operator characters from runStart to
    ''' runEnd, at which an expression of the given kind stops, or NO_INDEX. In "x=-a" the run "=-"
    ''' stops at "=", so the expression after it is "-a".
    ''' </summary>
    Private Function OperatorRunStop(ByVal s As String, ByVal runStart As Integer, ByVal runEnd As Integer, ByVal kind As ExpressionKind) As Integer
        Dim result As Integer = NO_INDEX
        Dim i As Integer = runStart
        Do While i <= runEnd
            Dim op As String = OperatorAt(s, i)
            If i + op.Length - 1 > runEnd Then op = s.Chars(i).ToString()
            Dim level As OperatorLevel = LevelOf(op)
            If level <> OperatorLevel.Unary AndAlso StopsAt(kind, level) Then result = i + op.Length
            i += op.Length
        Loop
        Return result
    End Function

    ''' <summary>
    ''' True when the + or - at index i is the sign of a number's exponent, as in 1.5E-3.
    ''' </summary>
    Private Function IsExponentSign(ByVal s As String, ByVal i As Integer) As Boolean
        If s.Chars(i) <> "+"c AndAlso s.Chars(i) <> "-"c Then Return False
        If i < 2 OrElse (s.Chars(i - 1) <> "e"c AndAlso s.Chars(i - 1) <> "E"c) Then Return False
        Dim w As Integer = i - 1
        Do While w > 0 AndAlso (Char.IsLetterOrDigit(s.Chars(w - 1)) OrElse s.Chars(w - 1) = "."c)
            w -= 1
        Loop
        Return Char.IsDigit(s.Chars(w)) OrElse (s.Chars(w) = "."c AndAlso Char.IsDigit(s.Chars(w + 1)))
    End Function

    ''' <summary>
    ''' The start (0-based) of the term that ends s, after any white space at its end: names, dots,
    ''' literals and bracketed calls and indexes, with no white space inside. s.Length when there
    ''' is none.
    ''' </summary>
    Private Function TermStartBackwards(ByVal s As String) As Integer
        Dim mask() As Byte = CodeMask(s)
        Dim i As Integer = s.Length - 1
        Do While i >= 0 AndAlso mask(i) = CODE AndAlso Char.IsWhiteSpace(s.Chars(i))
            i -= 1
        Loop
        Dim start As Integer = s.Length
        Dim depth As Integer = 0
        Do While i >= 0
            Dim c As Char = s.Chars(i)
            If mask(i) = CODE AndAlso depth = 0 AndAlso Not (IsIdentifierChar(c) OrElse c = "."c OrElse IsClosingBracket(c)) Then Exit Do
            If mask(i) = CODE Then
                If IsClosingBracket(c) Then depth += 1
                If IsOpeningBracket(c) Then depth -= 1
            End If
            start = i
            i -= 1
        Loop
        Return start
    End Function

    Private Function IsStatementKeywordEndingAt(ByVal s As String, ByVal j As Integer) As Boolean
        Dim w As Integer = j
        Do While w > 0 AndAlso IsIdentifierChar(s.Chars(w - 1))
            w -= 1
        Loop
        If w > 0 AndAlso s.Chars(w - 1) = "."c Then Return False
        Select Case s.Substring(w, j - w + 1)
            Case "return", "case", "throw", "else"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Function IsSimpleTerm(ByVal s As String) As Boolean
        If s.Length = 0 Then Return False
        Dim c As Char
        For Each c In s
            If Not (IsIdentifierChar(c) OrElse c = "."c) Then Return False
        Next
        Return True
    End Function

    Private Function NextNonSpace(ByVal s As String, ByVal i As Integer) As Integer
        Do While i < s.Length AndAlso Char.IsWhiteSpace(s.Chars(i))
            i += 1
        Loop
        Return i
    End Function

    Private Function PreviousNonSpace(ByVal s As String, ByVal i As Integer) As Integer
        Do While i >= 0 AndAlso Char.IsWhiteSpace(s.Chars(i))
            i -= 1
        Loop
        Return i
    End Function

    Private Function IsIdentifierChar(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function

    Private Function IsOperatorChar(ByVal c As Char) As Boolean
        Return "=<>!&|+-*/%^~?:".IndexOf(c) >= 0
    End Function

    Private Function IsOpeningBracket(ByVal c As Char) As Boolean
        Return c = "("c OrElse c = "["c OrElse c = "{"c
    End Function

    Private Function IsClosingBracket(ByVal c As Char) As Boolean
        Return c = ")"c OrElse c = "]"c OrElse c = "}"c
    End Function

#End Region

#End Region

End Module
