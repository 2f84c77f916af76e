Imports System.IO
Imports System.Reflection
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Common
Imports System.Windows.Forms

Namespace PremadePlugins.ImpedanceFileFormats.NovaNox

Friend Class NoxFromExternal
	Private Const PluginFilename As String = "NoxLoader.dll"

	Private Loader As Object = Nothing
	Private LoaderTried As Boolean = False


	Public Function GetSpectra(input As Stream) As FileFormatResult
		' While no loader library is found, every call tries again. Nothing makes the caller use the
		' built-in parser.
		If Loader Is Nothing AndAlso Not LoaderTried Then LoadLoader()
		If Loader Is Nothing Then Return Nothing
		' Found by name through reflection. The result must be exactly List(Of Double()()),
		' because a subtype fails the type check.
		Dim LoaderMember = Loader.GetType.GetMethod("ReadSpectra")
		If LoaderMember Is Nothing Then Return Nothing
		Dim SpectraObject As Object
		Try
			SpectraObject = LoaderMember.Invoke(Loader, New Object() {input})
		Catch ex As Exception
			' Any loader exception falls back to the built-in parser.
			Return Nothing
		End Try
		If SpectraObject Is Nothing OrElse SpectraObject.GetType IsNot GetType(List(Of Double()())) Then Return Nothing
		Dim Spectra As List(Of Double()()) = SpectraObject
		Dim returnValue As New FileFormatResult
		For Each spec In Spectra
			Dim TempsSpectrum As New ImpedanceSpectrum(spec(0), spec(1), spec(2))
			returnValue.Spectra.Add(TempsSpectrum)
		Next
		Return returnValue

	End Function

	Private Sub LoadLoader()
		Dim DLLfilename As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, PluginFilename)
		' The application base folder is tried first, then the application startup folder.
		If Not IO.File.Exists(DLLfilename) Then
			DLLfilename = IO.Path.Combine(Application.StartupPath, PluginFilename)
		End If
		If Not IO.File.Exists(DLLfilename) Then Exit Sub
		LoaderTried = True
		Try
			'No permanent lock, creates read-only stream, which will be disposed on load.
			Dim DymicAssembly = Assembly.Load(IO.File.ReadAllBytes(DLLfilename))
			Loader = DymicAssembly.CreateInstance("NoxLoader.LoadInterface")
		Catch ex As Exception
		End Try
	End Sub

End Class

End Namespace
