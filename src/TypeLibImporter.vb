Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Runtime.InteropServices

''' <summary>
''' Converts a COM type library file into a managed interop assembly written to disk.
''' </summary>
Public NotInheritable Class TypeLibImporter

	' This class is used to convert the 
	' TypeLib to a managed assembly.
	Private Class InnerSink
		Implements ITypeLibImporterNotifySink

		Public Sub New()
		End Sub 'New

		Public Overridable Function ResolveRef(ByVal typeLib As [Object]) As [Assembly] Implements ITypeLibImporterNotifySink.ResolveRef
			Dim myAssembly As [Assembly] = Nothing

			' if you want to load other assemblies
			' you can do that here, by default
			' we return nothing

			Return myAssembly
		End Function 'ResolveRef


		''' <summary>
		''' Importer events are discarded, so conversion warnings are never shown.
		''' </summary>
		Public Overridable Sub ReportEvent(ByVal eventKind As ImporterEventKind, ByVal eventCode As Integer, ByVal eventMsg As String) Implements ITypeLibImporterNotifySink.ReportEvent
		End Sub


	End Class 'InnerSink

	Public Enum REGKIND
		REGKIND_DEFAULT = 0
		REGKIND_REGISTER = 1
		REGKIND_NONE = 2
	End Enum

	' This method pinvokes the OLEAUT32 LoadTypeLibEx()
	' API to obtain the UCOMITypeLib for the type library.
	Public Declare Auto Sub LoadTypeLibEx Lib "oleaut32.dll" (ByVal strTypeLibName As String, ByVal registrationKind As REGKIND, ByRef TypeLib As UCOMITypeLib)
	' external filename
	Private typeLibFileName As String
	Private tlb As UCOMITypeLib = Nothing ' interface to the typelib

	' constructors
	Public Sub New(ByVal typLibfileName As String)
		typeLibFileName = typLibfileName
	End Sub

	'
	' This method converts a COM type library
	' to .NET Framework Metadata (.dll)
	Public Sub ConvertToAssembly(ByVal asmName As String, ByVal dirName As String)
		' Zero selects the default conversion options.
		Const VALID_FLAGS As Integer = 0

		' REGKIND_NONE loads the library without registering it. The call's result code is
		' discarded, so only a non-Nothing tlb shows success, and otherwise nothing is written.
		LoadTypeLibEx(typeLibFileName, REGKIND.REGKIND_NONE, tlb)
		If Not tlb Is Nothing Then
			Dim tlibConverter As New TypeLibConverter()

			' dirName is joined without a separator, so it must end with one. "out\" and "Lib.dll"
			' give "out\Lib.dll".
			Dim fullName As String = dirName & asmName
			' Use our own notification here so
			' we can handle assembly resolution.
			Dim myNotifySink As New InnerSink()

			' Convert the typelib
			Dim asmBuilder As AssemblyBuilder = _
							tlibConverter.ConvertTypeLibToAssembly(tlb, _
							fullName, VALID_FLAGS, myNotifySink, Nothing, _
							Nothing, _
							False)


			' Save the Assembly to disk
			asmBuilder.Save(asmName)
		End If
	End Sub

End Class
