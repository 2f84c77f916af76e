Imports LanteTix_SDK.Common

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions

    ''' <summary>
    ''' Contains the data which should be evaluated in a job.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Data

        ''' <summary>
        ''' Indicates the type of input data
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum enumDataType

            ''' <summary>
            ''' The format fo the data is a list of impedance spectra.
            ''' </summary>
            ImpedanceSpectra

            ''' <summary>
            ''' The data is stored as an entire ecl_whole file in the given base64 string.
            ''' </summary>
            ''' <remarks></remarks>
            Base64String

            ''' <summary>
            ''' The data is stored as an entire text file in the given base64 string.
            ''' </summary>
            ''' <remarks></remarks>
            TextData
        End Enum

        Public Property Type As enumDataType

        ''' <summary>
        ''' The type base64 data if used.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Base64Data As String

        ''' <summary>
        ''' Contains the sample data in a text file (e.g. in form of CSV). In such a case, <see cref="Type"/> must be set to
        ''' <see cref="enumDataType.TextData">TextData</see>. <see cref="TextDataFormatName"/> must also be set to the internal name of the
        ''' format with which the data should be loaded.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TextData As String

        ''' <summary>
        ''' The internal name of the format with which <see cref="TextData"/> is loaded.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TextDataFormatName As String

        ''' <summary>
        ''' The collection of impedance spectra.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ImpedanceSpectra As List(Of ImpedanceSpectrum)

        Public Sub New()
            Type = enumDataType.ImpedanceSpectra
            Base64Data = ""
            ImpedanceSpectra = New List(Of ImpedanceSpectrum)
        End Sub

    End Class

End Namespace
