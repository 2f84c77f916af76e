' Builds WCF client proxies that reach the running application over a local named pipe, and
' forwards each ILanteTixWCFLink operation to it unchanged. GetDefaultProxy pairs the binding from
' GetDefaultBinding with a fixed net.pipe endpoint. The timeout overloads start from that default
' binding and replace only the send and receive timeouts. Every interface method is a single
' pass-through to the ClientBase Channel, so arguments and results are serialized across the pipe
' and nothing is cached or altered here. Closing or aborting the proxy is left to the caller
' through the ClientBase methods.
Imports System.ServiceModel

Namespace LanteTixWCFLink
''' <summary>
''' Client proxy for the link to the running application
''' </summary>
Public Class LanteTixWCFLinkProxy
    Inherits ClientBase(Of ILanteTixWCFLink)
    Implements ILanteTixWCFLink

    ''' <summary>
    ''' Returns the default binding used to connect to the application
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetDefaultBinding() As NetNamedPipeBinding
        ' Spectrum lists and image data can easily exceed the 65536 byte default of the binding,
        ' and such calls would fail.
        Dim binding As New NetNamedPipeBinding With {.MaxReceivedMessageSize = Integer.MaxValue}
        ' Reader quotas limit the size and nesting of the XML being deserialized. Setting all of
        ' them to Integer.MaxValue stops large arrays and strings returned by the application from
        ' being rejected with a quota exception.
        With binding.ReaderQuotas
            .MaxDepth = Integer.MaxValue
            .MaxStringContentLength = Integer.MaxValue
            .MaxArrayLength = Integer.MaxValue
            .MaxBytesPerRead = Integer.MaxValue
            .MaxNameTableCharCount = Integer.MaxValue
        End With
        ' On the client, SendTimeout bounds each request-reply call, so a remote operation running
        ' longer than 15 seconds fails with a TimeoutException. OpenTimeout bounds how long
        ' connecting to the pipe may take.
        binding.SendTimeout = TimeSpan.FromSeconds(15)
        binding.ReceiveTimeout = TimeSpan.FromSeconds(15)
        binding.OpenTimeout = TimeSpan.FromSeconds(15)
        Return binding
    End Function

    ''' <summary>
    ''' Returns the default binding with the given operation timeout
    ''' </summary>
    ''' <param name="OperationTimeout"></param>
    ''' <returns></returns>
    Public Shared Function GetDefaultBinding(OperationTimeout As TimeSpan) As NetNamedPipeBinding
        ' Starting from the full default keeps the raised quotas and the 15 s open timeout. For
        ' example, passing TimeSpan.FromMinutes(5) lets a long fit finish, while a server that is
        ' not running still fails within 15 s when the channel opens.
        Dim binding As NetNamedPipeBinding = GetDefaultBinding()
        binding.SendTimeout = OperationTimeout
        binding.ReceiveTimeout = OperationTimeout
        Return binding
    End Function

    ''' <summary>
    ''' Returns a proxy connected to the default endpoint
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetDefaultProxy() As LanteTixWCFLinkProxy
        ' Named pipes in WCF work only on the local machine. This address must match the one the
        ' application hosts, or the first call fails because no endpoint is listening.
        Dim address As New Uri("net.pipe://localhost/LanteTix_WCF/LanteTix_WCFServer")
        Dim endPoint As New EndpointAddress(address)
        Return New LanteTixWCFLinkProxy(GetDefaultBinding(), endPoint)
    End Function

    ''' <summary>
    ''' Returns a proxy connected to the default endpoint with the given operation timeout
    ''' </summary>
    ''' <param name="OperationTimeout"></param>
    ''' <returns></returns>
    Public Shared Function GetDefaultProxy(OperationTimeout As TimeSpan) As LanteTixWCFLinkProxy
        ' Uses the same address as the parameterless overload; only the binding differs, so any
        ' address change must be made in both places.
        Dim address As New Uri("net.pipe://localhost/LanteTix_WCF/LanteTix_WCFServer")
        Dim endPoint As New EndpointAddress(address)
        Return New LanteTixWCFLinkProxy(GetDefaultBinding(OperationTimeout), endPoint)
    End Function

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Binding"></param>
    ''' <param name="EndPoint"></param>
    Public Sub New(Binding As Channels.Binding, EndPoint As EndpointAddress)
        ' ClientBase only stores the binding and endpoint here. The channel is opened later, so an
        ' unreachable endpoint shows up as an exception on the first call, not at construction.
        MyBase.New(Binding, EndPoint)
    End Sub

    ''' <summary>
    ''' Remote faults and pipe errors come back from these calls as exceptions. After a
    ''' communication error the channel may be faulted, and a new proxy is then needed.
    ''' </summary>
    Public Function AddSpectra(Spectra As List(Of Common.ImpedanceSpectrum)) As Boolean Implements ILanteTixWCFLink.AddSpectra
        Return Channel.AddSpectra(Spectra)
    End Function

    Public Function AddAndActivateSpectra(Spectra As List(Of Common.ImpedanceSpectrum)) As Boolean Implements ILanteTixWCFLink.AddAndActivateSpectra
        Return Channel.AddAndActivateSpectra(Spectra)
    End Function

    ''' <summary>
    ''' The result's Status should be checked before reading values, since a fresh LanteTixFitResult
    ''' has Status None, Nothing for both arrays, and NaN for ESS and R2.
    ''' </summary>
    Public Function GetFit(Spectrum As Common.ImpedanceSpectrum, TransferFunction As String, WeightMode As String,
                           FixedIndizes As List(Of Integer)) As LanteTixFitResult Implements ILanteTixWCFLink.GetFit
        Return Channel.GetFit(Spectrum, TransferFunction, WeightMode, FixedIndizes)
    End Function

    Public Function GetParameterNames(Circuit As String) As String() Implements ILanteTixWCFLink.GetParameterNames
        Return Channel.GetParameterNames(Circuit)
    End Function

    Public Function GetTransferFunctions() As String() Implements ILanteTixWCFLink.GetTransferFunctions
        Return Channel.GetTransferFunctions()
    End Function

    Public Function GetWeightModes() As String() Implements ILanteTixWCFLink.GetWeightModes
        Return Channel.GetWeightModes()
    End Function

    ''' <summary>
    ''' The frequency range and NPoints are passed as given; the shape of the returned jagged array
    ''' is decided by the remote application.
    ''' </summary>
    Public Function GetPlotDataNewFreqs(Circuit As String, ParameterValues As Double(), TransferFunction As String,
                                        MinimumFrequency As Double, MaximumFrequency As Double, NPoints As Integer) As Double()() Implements ILanteTixWCFLink.GetPlotDataNewFreqs
        Return Channel.GetPlotDataNewFreqs(Circuit, ParameterValues, TransferFunction, MinimumFrequency, MaximumFrequency, NPoints)
    End Function

    Public Function GetPlotDataFixedFreqs(Circuit As String, ParameterValues As Double(), TransferFunction As String,
                                          Frequencies As Double()) As Double()() Implements ILanteTixWCFLink.GetPlotDataFixedFreqs
        Return Channel.GetPlotDataFixedFreqs(Circuit, ParameterValues, TransferFunction, Frequencies)
    End Function

    Public Function GetMetadataFields() As String() Implements ILanteTixWCFLink.GetMetadataFields
        Return Channel.GetMetadataFields()
    End Function

    ''' <summary>
    ''' With large PopulationCount or MaxGenerations the call can run longer than the default 15 s
    ''' send timeout, so a proxy from GetDefaultProxy(OperationTimeout) may be needed.
    ''' </summary>
    Public Function GetAutoFit(Spectrum As Common.ImpedanceSpectrum, TransferFunction As String, WeightMode As String,
                               PopulationCount As Integer, MaxGenerations As Integer) As LanteTixFitResult Implements ILanteTixWCFLink.GetAutoFit
        Return Channel.GetAutoFit(Spectrum, TransferFunction, WeightMode, PopulationCount, MaxGenerations)
    End Function

    Public Function GetDefaultParameters(Model As String) As List(Of Common.Fitparameter) Implements ILanteTixWCFLink.GetDefaultParameters
        Return Channel.GetDefaultParameters(Model)
    End Function

    ''' <summary>
    ''' SeriesInductivity is nullable, so Nothing can be sent as distinct from an inductivity of
    ''' zero.
    ''' </summary>
    Public Function GetDRTReproduction(TargetFrequencies As IList(Of Double), DRTTaus As IList(Of Double), DRTGammas As IList(Of Double),
                                       SeriesResistance As Double, SeriesInductivity As Double?) As Double()() Implements ILanteTixWCFLink.GetDRTReproduction
        Return Channel.GetDRTReproduction(TargetFrequencies, DRTTaus, DRTGammas, SeriesResistance, SeriesInductivity)
    End Function

    Public Function GetDRT(Spectrum As Common.ImpedanceSpectrum, Settings As DRT.DRTSettings) As DRT.DRTResult Implements ILanteTixWCFLink.GetDRT
        Return Channel.GetDRT(Spectrum, Settings)
    End Function

    Public Function GetCurrentTransferFunction() As String Implements ILanteTixWCFLink.GetCurrentTransferFunction
        Return Channel.GetCurrentTransferFunction()
    End Function

    Public Function GetCurrentWeightingMode() As String Implements ILanteTixWCFLink.GetCurrentWeightingMode
        Return Channel.GetCurrentWeightingMode()
    End Function

    Public Function GetActiveSpectrum() As Common.ImpedanceSpectrum Implements ILanteTixWCFLink.GetActiveSpectrum
        Return Channel.GetActiveSpectrum()
    End Function

    Public Function GetCurrentGroupSpectra() As List(Of Common.ImpedanceSpectrum) Implements ILanteTixWCFLink.GetCurrentGroupSpectra
        Return Channel.GetCurrentGroupSpectra()
    End Function

    Public Function GetCurrentProjectSpectra() As List(Of Common.ImpedanceSpectrum) Implements ILanteTixWCFLink.GetCurrentProjectSpectra
        Return Channel.GetCurrentProjectSpectra()
    End Function

    Public Function ReadEISDataFile(filename As String) As List(Of Common.ImpedanceSpectrum) Implements ILanteTixWCFLink.ReadEISDataFile
        Return Channel.ReadEISDataFile(filename)
    End Function

    ''' <summary>
    ''' The whole byte list travels in one message, so its size counts against the message and array
    ''' limits of the receiving side's binding.
    ''' </summary>
    Public Function ReadEISData(data As IList(Of Byte)) As List(Of Common.ImpedanceSpectrum) Implements ILanteTixWCFLink.ReadEISData
        Return Channel.ReadEISData(data)
    End Function

    Public Function ReadEISDataUnknown(data As IList(Of Byte), formatName As String) As List(Of Common.ImpedanceSpectrum) Implements ILanteTixWCFLink.ReadEISDataUnknown
        Return Channel.ReadEISDataUnknown(data, formatName)
    End Function

    ''' <summary>
    ''' The returned KramersKronigResult, including its ResultData collection, is built by the
    ''' remote application from the given settings.
    ''' </summary>
    Public Function GetKramersKronigTransformation(input As Common.ImpedanceSpectrum,
                                                   settings As KramersKronig.KramersKronigSettings) As KramersKronig.KramersKronigResult Implements ILanteTixWCFLink.GetKramersKronigTransformation
        Return Channel.GetKramersKronigTransformation(input, settings)
    End Function

    ''' <summary>
    ''' The image bytes arrive in a single reply, one of the large payloads the raised
    ''' MaxReceivedMessageSize in GetDefaultBinding is meant to accept.
    ''' </summary>
    Public Function GetModelImageData(model As String, scale As Double, inclBackground As Boolean,
                                      inclElementNames As Boolean) As IReadOnlyCollection(Of Byte) Implements ILanteTixWCFLink.GetModelImageData
        Return Channel.GetModelImageData(model, scale, inclBackground, inclElementNames)
    End Function

End Class
End Namespace
