''' <summary>
''' The target language of this edition, J#: its keywords, type names, file and project names,
''' code provider and trial limits.
''' </summary>
Public Module ModJSharp

    Public Const TargetLanguage As ModMain.TargetLanguageType = ModMain.TargetLanguageType.JSharp

#Region "Program"

    ''' <summary>
    ''' The program's name, shown in the About window and messages and sent in the usage reports.
    ''' </summary>
    Public Const Program As String = "VB.Net to J# Converter"

    ''' <summary>
    ''' The language's name in messages and warning comments.
    ''' </summary>
    Public Const TargetLanguageName As String = "J#"

#End Region

#Region "Keywords"

    ''' <summary>
    ''' Me is written as this.
    ''' </summary>
    Public Const TargetMeKeyword As String = "this"

    ''' <summary>
    ''' MyBase is written as super.
    ''' </summary>
    Public Const TargetMyBaseKeyword As String = "super"

    ''' <summary>
    ''' MyClass has no J# keyword of its own; this is used.
    ''' </summary>
    Public Const TargetMyClassKeyword As String = "this"

    ''' <summary>
    ''' Keywords of a member Const; the modifiers are written before them.
    ''' </summary>
    Public Const TargetConstKeyword As String = "static final"

    ''' <summary>
    ''' Keyword of a Const inside a routine.
    ''' </summary>
    Public Const TargetLocalConstKeyword As String = "final"

    ''' <summary>
    ''' J# methods are virtual unless final, so Overridable writes nothing.
    ''' </summary>
    Public Const TargetOverridableKeyword As String = ""

    ''' <summary>
    ''' A J# method overrides by its signature alone, so Overrides writes nothing.
    ''' </summary>
    Public Const TargetOverridesKeyword As String = ""

    ''' <summary>
    ''' NotOverridable is written as final.
    ''' </summary>
    Public Const TargetNotOverridableKeyword As String = "final"

    ''' <summary>
    ''' NotInheritable is written as final.
    ''' </summary>
    Public Const TargetNotInheritableKeyword As String = "final"

    ''' <summary>
    ''' An Enum becomes a class of int constants (see EnumMemberLine); the modifiers come before.
    ''' </summary>
    Public Const TargetEnumKeyword As String = "final class"

    ''' <summary>
    ''' A Structure becomes a class; the modifiers come before.
    ''' </summary>
    Public Const TargetStructureKeyword As String = "final class"

    ''' <summary>
    ''' A ParamArray parameter carries the ParamArray attribute. No space follows it: the
    ''' parameter's type comes straight after the closing comment.
    ''' </summary>
    Public Const TargetParamArrayKeyword As String = "/** @attribute System.ParamArray() */"

    ''' <summary>
    ''' J# has no by-reference parameters, so ByRef writes nothing.
    ''' </summary>
    Public Const TargetByRef As String = ""

    ''' <summary>
    ''' Keyword after the modifiers of a routine whose body is external.
    ''' </summary>
    Public Const TargetExternalKeyword As String = "native"

    ''' <summary>
    ''' Keywords of a Declare routine, written after its visibility.
    ''' </summary>
    Public Const TargetExternalMethodKeyword As String = "static native"

    ''' <summary>
    ''' Opens the DllImport attribute of a Declare routine; the library name follows.
    ''' </summary>
    Public Const TargetExternalMethodDllImportPrefix As String = "/** @attribute DllImport("

    ''' <summary>
    ''' Closes the DllImport attribute after its closing parenthesis.
    ''' </summary>
    Public Const TargetExternalMethodDllImportClosing As String = " */"

    ''' <summary>
    ''' Written on its own line before a Declare routine whose parameters are not CLS compliant.
    ''' </summary>
    Public Const TargetCLSCompliantAttribute As String = "/** @attribute System.CLSCompliant(false) */"

    ''' <summary>
    ''' The type test of "TypeOf x Is T".
    ''' </summary>
    Public Const TargetIs As String = "instanceof"

    ''' <summary>
    ''' The reference comparison of "a Is b".
    ''' </summary>
    Public Const TargetEquals As String = "=="

    ''' <summary>
    ''' A Catch with no variable; J# needs a typed variable, and System.Exception catches all.
    ''' </summary>
    Public Const TargetCatchWithNoArguments As String = "catch (System.Exception ex)"

    ''' <summary>
    ''' Replaces TargetCatchWithNoArguments when its variable name is already taken.
    ''' </summary>
    Public Const TargetCatchWithNoArguments2 As String = "catch (System.Exception ex2)"

    ''' <summary>
    ''' The function name CByte is written as; the arguments follow in parentheses.
    ''' </summary>
    Public Const TargetCByteFunction As String = "System.Convert.ToByte"

    ''' <summary>
    ''' Prefix of a name that is reserved in the target language. J# has no way to escape a
    ''' reserved name, so nothing is added.
    ''' </summary>
    Public Const TargetSpecialChar As String = ""

#End Region

#Region "Types"

    ''' <summary>
    ''' Boolean is the J# primitive boolean.
    ''' </summary>
    Public Const TargetBooleanType As String = "boolean"

    ''' <summary>
    ''' VB's Byte is unsigned: J#'s byte is signed, ubyte is System.Byte.
    ''' </summary>
    Public Const TargetByteType As String = "ubyte"

    ''' <summary>
    ''' String is java.lang.String, the same type as System.String.
    ''' </summary>
    Public Const TargetStringType As String = "String"

    ''' <summary>
    ''' Object is java.lang.Object, the same type as System.Object.
    ''' </summary>
    Public Const TargetObjectClass As String = "Object"

    ''' <summary>
    ''' In J#, Exception means java.lang.Exception, so the full .NET name is written.
    ''' </summary>
    Public Const TargetExceptionClass As String = "System.Exception"

    ''' <summary>
    ''' Suffix that replaces the D of a Decimal literal. J# has no Decimal literal suffix, so the
    ''' number is written bare.
    ''' </summary>
    Public Const TargetDecimalModifier As String = ""

#End Region

#Region "Files and projects"

    ''' <summary>
    ''' The subfolder of the VB project's folder that receives the converted project.
    ''' </summary>
    Public Const TargetLanguageDirectory As String = "JS"

    ''' <summary>
    ''' Extension of J# source files, without the dot.
    ''' </summary>
    Public Const TargetLanguageFileExtension As String = "jsl"

    ''' <summary>
    ''' Extension of J# project files, without the dot.
    ''' </summary>
    Public Const TargetLanguageProjectExtension As String = "vjsproj"

    ''' <summary>
    ''' Added to the VB project's name to name the J# project, so both can be in one solution.
    ''' </summary>
    Public Const TargetLanguageProjectSuffix As String = "JS"

    ''' <summary>
    ''' The element that takes the place of VisualBasic in a VS 2002/2003 project file.
    ''' </summary>
    Public Const TargetLanguageNameInProjectFile As String = "VJSharp"

    ''' <summary>
    ''' The language part of the MSBuild targets file a VS 2005 project imports.
    ''' </summary>
    Public Const TargetLanguageNameInProjectFileMixedCase As String = "VisualJSharp"

    ''' <summary>
    ''' The J# project type GUID, without braces; it replaces the Visual Basic one.
    ''' </summary>
    Public Const TARGET_PROJECT_TYPE_GUID As String = "E6FDF86B-F3D1-11D4-8576-0002A516ECE8"

#End Region

#Region "Compiler"

    ''' <summary>
    ''' True: the converted project is added to the open solution and compiled by a Visual Studio
    ''' build, whose Build pane gives the J# compiler's messages.
    ''' </summary>
    Public Const TargetUseVSCompiler As Boolean = True

    ''' <summary>
    ''' Warnings of the converted project are kept apart from its errors.
    ''' </summary>
    Public Const TargetTreatWarningsAsErrors As Boolean = False

    ''' <summary>
    ''' As TargetTreatWarningsAsErrors, for a VS 2005 project.
    ''' </summary>
    Public Const TargetTreatWarningsAsErrors2005 As Boolean = False

    ''' <summary>
    ''' For the test compile of TargetSampleCode against one referenced assembly.
    ''' </summary>
    Public Const TargetTreatWarningsAsErrorsAssemblyTest As Boolean = False

    ''' <summary>
    ''' The smallest J# program, compiled as an executable to test that an assembly can be
    ''' referenced.
    ''' </summary>
    Public Const TargetSampleCode As String = "public class SampleCode" & vbCrLf & _
        "{" & vbCrLf & _
        "    public static void main(String[] args)" & vbCrLf & _
        "    {" & vbCrLf & _
        "    }" & vbCrLf & _
        "}" & vbCrLf

    ''' <summary>
    ''' A new J# code provider, which compiles the converted text of a Try Code script.
    ''' </summary>
    Public Function NewTargetCodeProvider() As System.CodeDom.Compiler.CodeDomProvider
        Return New Microsoft.VJSharp.VJSharpCodeProvider()
    End Function

#End Region

#Region "Trial"

    ''' <summary>
    ''' True when the VB project has more lines than the trial version converts, counted as
    ''' DoConversion counts them.
    ''' </summary>
    Public Function ExceedTrialLimitations(ByVal project As EnvDTE.Project) As Boolean
        Return New VBProjectFile(project).TotalLines > ModMain.TrialLines
    End Function

#End Region

End Module
