' Stand-in for Microsoft's J# compiler provider, Microsoft.VJSharp.VJSharpCodeProvider (vjc).
' No J# compiler exists here: compiling checks nothing and builds nothing, so every compile
' returns results with no errors and no assembly. Only what TargetLanguageCompiler calls is here.

Imports System.CodeDom
Imports System.CodeDom.Compiler

Namespace Microsoft.VJSharp

    ''' <summary>
    ''' The J# CodeDom provider. CreateCompiler gives a compiler that reports no errors; there is
    ''' no code generator.
    ''' </summary>
    Public Class VJSharpCodeProvider
        Inherits CodeDomProvider

        ''' <summary>
        ''' The compiler that TargetLanguageCompiler compiles the converted project with.
        ''' </summary>
        Public Overrides Function CreateCompiler() As ICodeCompiler
            Return New VJSharpCodeCompiler
        End Function

        ''' <summary>
        ''' No code generator exists here; nothing in the product asks for one.
        ''' </summary>
        Public Overrides Function CreateGenerator() As ICodeGenerator
            Throw New NotImplementedException("No J# code generator exists here.")
        End Function

        ''' <summary>
        ''' A compiler that cannot compile J#: each call returns results with no errors, no output
        ''' and no assembly, holding the temporary files of the parameters given.
        ''' </summary>
        Private NotInheritable Class VJSharpCodeCompiler
            Implements ICodeCompiler

            Private Function NoErrors(ByVal options As CompilerParameters) As CompilerResults
                Return New CompilerResults(options.TempFiles)
            End Function

            Public Function CompileAssemblyFromDom(ByVal options As CompilerParameters, ByVal compilationUnit As CodeCompileUnit) As CompilerResults Implements ICodeCompiler.CompileAssemblyFromDom
                Return NoErrors(options)
            End Function

            Public Function CompileAssemblyFromDomBatch(ByVal options As CompilerParameters, ByVal compilationUnits() As CodeCompileUnit) As CompilerResults Implements ICodeCompiler.CompileAssemblyFromDomBatch
                Return NoErrors(options)
            End Function

            Public Function CompileAssemblyFromFile(ByVal options As CompilerParameters, ByVal fileName As String) As CompilerResults Implements ICodeCompiler.CompileAssemblyFromFile
                Return NoErrors(options)
            End Function

            Public Function CompileAssemblyFromFileBatch(ByVal options As CompilerParameters, ByVal fileNames() As String) As CompilerResults Implements ICodeCompiler.CompileAssemblyFromFileBatch
                Return NoErrors(options)
            End Function

            Public Function CompileAssemblyFromSource(ByVal options As CompilerParameters, ByVal source As String) As CompilerResults Implements ICodeCompiler.CompileAssemblyFromSource
                Return NoErrors(options)
            End Function

            Public Function CompileAssemblyFromSourceBatch(ByVal options As CompilerParameters, ByVal sources() As String) As CompilerResults Implements ICodeCompiler.CompileAssemblyFromSourceBatch
                Return NoErrors(options)
            End Function
        End Class

    End Class

End Namespace
