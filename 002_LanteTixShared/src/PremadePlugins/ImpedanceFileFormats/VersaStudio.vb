' Recognises VersaStudio data files by a marker near the start, but reads no data from them.
' Identification scans at most the first 30 lines for the text name=versastudio, ignoring case.
' GetData returns an empty result in every case and, when the input is a file stream, tells the
' user to export the data in another format instead.
Imports quasaNia.GeneralTools
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports System.IO
Imports System.Windows.Forms
Namespace PremadePlugins.ImpedanceFileFormats
Public Class VersaStudio
    Inherits LanteTixPlugin_FileFormat


    Public Overrides ReadOnly Property Name As String
        Get
            Return "VersaStudio"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Reads impedance data from a VersaStudio Datafile"
        End Get
    End Property


    Private Class Segment
        Public HasData As Boolean = False
        Public Data As New Dictionary(Of String, List(Of Double))
    End Class


    Public Overrides Function IdentifyFile(input As Stream) As Boolean
        ' Disposing the reader also closes the input stream, so the stream cannot be read again
        ' afterwards without reopening it.
        Using s As New StreamReader(input)
            Dim Lines As New List(Of String)
            For i = 1 To 30
                Dim l = s.ReadLine
                If l Is Nothing Then Exit For
                Lines.Add(l)
                If s.EndOfStream Then Exit For
            Next
            Return Lines.Any(Function(line) line.ToLower.Contains("name=versastudio"))
        End Using
    End Function

    Public Overrides Function GetData(input As Stream) As FileFormatResult
        ' Only file streams trigger the message; other stream types get the empty result with no
        ' notice.
        If TypeOf input Is FileStream Then
            MessageBox.Show("Unfortunately, loading Versastudio .PAR files is currently unavailable, since the correctness of the loaded data cannot be guaranteed." & vbNewLine &
                            "Please use Versastudio to export the data in e.g. .Z file format (Data->Export To), which can then be loaded directly in LanteTix." & vbNewLine &
                            "Please check previously imported .PAR data carefully for correctness." & vbNewLine & vbNewLine &
                            "Sorry for the inconvenience.", "Plugin not available", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If


        Return New FileFormatResult
    End Function

End Class
End Namespace
