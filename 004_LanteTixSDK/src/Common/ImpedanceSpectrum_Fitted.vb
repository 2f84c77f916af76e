' Converts an ImpedanceSpectrum into flat parallel lists of frequency, real and imaginary
' impedance, and back again. FromImpedanceSpectrum reads the spectrum's points, metadata and
' analysis into a new instance, and ApplyTo writes an instance back over an existing spectrum.
' Which points are active is not stored per point but as a frequency range. A pair of sentinel
' limits marks the case where no point is active. The eps-only flag travels as an "IsEpsOnlyData"
' metadata entry, which ApplyTo removes again and turns back into the spectrum's flag.
Imports LanteTix_SDK.Common

Namespace Common
''' <summary>
''' Provides backwards compatibility.
''' </summary>
<Obsolete("Please use ImpedanceSpectrum instead. This class is only kept to provide backwards compatibility.")>
Public Class ImpedanceSpectrum_Fitted

    ''' <summary>
    ''' Sentinel pair written by FromImpedanceSpectrum when no point is active; ApplyTo recognises
    ''' only this exact pair of values as meaning all points are inactive.
    ''' </summary>
    Private Const ALLINACTIVEMINFREQ As Double = -1.12412232E+304
    Private Const ALLINACTIVEMAXFREQ As Double = 1.12412232E+304
    Private _Frequencies As List(Of Double)
    Public Property Frequencies() As List(Of Double)
        Get
            Return _Frequencies
        End Get
        Set(ByVal Value As List(Of Double))
            _Frequencies = Value
        End Set
    End Property

    Private _ZReal As List(Of Double)
    Public Property ZReal() As List(Of Double)
        Get
            Return _ZReal
        End Get
        Set(ByVal Value As List(Of Double))
            _ZReal = Value
        End Set
    End Property

    Private _ZImag As List(Of Double)
    Public Property ZImag() As List(Of Double)
        Get
            Return _ZImag
        End Get
        Set(ByVal Value As List(Of Double))
            _ZImag = Value
        End Set
    End Property

    Private _Metadata As MetadataCollection
    Public Property Metadata() As MetadataCollection
        Get
            Return _Metadata
        End Get
        Set(ByVal Value As MetadataCollection)
            _Metadata = Value
        End Set
    End Property

    Private _Datasource As String
    Public Property Datasource() As String
        Get
            Return _Datasource
        End Get
        Set(ByVal Value As String)
            _Datasource = Value
        End Set
    End Property

    Private _SourceFilename As String
    Public Property SourceFilename() As String
        Get
            Return _SourceFilename
        End Get
        Set(ByVal Value As String)
            _SourceFilename = Value
        End Set
    End Property

    Private _Circuit As String
    Public Property Circuit() As String
        Get
            Return _Circuit
        End Get
        Set(ByVal Value As String)
            _Circuit = Value
        End Set
    End Property

    Private _Fitparameters As List(Of Fitparameter)
    Public Property Fitparameters() As List(Of Fitparameter)
        Get
            Return _Fitparameters
        End Get
        Set(ByVal Value As List(Of Fitparameter))
            _Fitparameters = Value
        End Set
    End Property

    Public Function ParameterValues() As Double()
        ' Returns the values in list order; fails if Fitparameters has been set to Nothing.
        Return (From fitparam In Me.Fitparameters Select fitparam.Value).ToArray
    End Function

    Private _LastWeightingMode As String
    Public Property LastWeightingMode() As String
        Get
            Return _LastWeightingMode
        End Get
        Set(ByVal Value As String)
            _LastWeightingMode = Value
        End Set
    End Property

    Private _LastTransferFunction As String
    Public Property LastTransferFunction() As String
        Get
            Return _LastTransferFunction
        End Get
        Set(ByVal Value As String)
            _LastTransferFunction = Value
        End Set
    End Property

    Private _LowerFrequencyLimit As Double
    Public Property LowerFrequencyLimit() As Double
        Get
            Return _LowerFrequencyLimit
        End Get
        Set(ByVal Value As Double)
            _LowerFrequencyLimit = Value
        End Set
    End Property

    Private _UpperFrequencyLimit As Double
    Public Property UpperFrequencyLimit() As Double
        Get
            Return _UpperFrequencyLimit
        End Get
        Set(ByVal Value As Double)
            _UpperFrequencyLimit = Value
        End Set
    End Property

    Private _IsFitUpToDate As Boolean
    Public Property IsFitUpToDate() As Boolean
        Get
            Return _IsFitUpToDate
        End Get
        Set(ByVal Value As Boolean)
            _IsFitUpToDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The subfolder to use when displaying this spectrum in LanteTix.
    ''' </summary>
    Private _Subfolder As String
    Public Property Subfolder() As String
        Get
            Return _Subfolder
        End Get
        Set(ByVal Value As String)
            _Subfolder = Value
        End Set
    End Property

    ''' <summary>
    ''' Infinite limits by default, so ApplyTo on a fresh instance marks every point active.
    ''' </summary>
    Public Sub New()
        Frequencies = New List(Of Double)
        ZReal = New List(Of Double)
        ZImag = New List(Of Double)
        Metadata = New MetadataCollection
        Circuit = String.Empty
        Datasource = String.Empty
        SourceFilename = String.Empty
        Fitparameters = New List(Of Fitparameter)
        LastTransferFunction = ""
        LastWeightingMode = ""
        IsFitUpToDate = False
        LowerFrequencyLimit = Double.NegativeInfinity
        UpperFrequencyLimit = Double.PositiveInfinity
    End Sub

    Public Shared Function FromImpedanceSpectrum(ByVal spectrum As ImpedanceSpectrum) As ImpedanceSpectrum_Fitted
        Dim result As New ImpedanceSpectrum_Fitted()

        Dim AllData As IEnumerable(Of EISDatapoint) = spectrum.Data.GetPart(EISDataPart.All)
        Dim ActiveData As IEnumerable(Of EISDatapoint) = spectrum.Data.GetPart(EISDataPart.Active)
        ' The three lists are filled from the same AllData sequence in the same order, so index i
        ' of each describes one point; ApplyTo depends on this alignment and checks the counts.
        result.Frequencies.AddRange(From d As EISDatapoint In AllData Select d.Impedance.Frequency)
        result.ZReal.AddRange(From d As EISDatapoint In AllData Select d.Impedance.Real)
        result.ZImag.AddRange(From d As EISDatapoint In AllData Select d.Impedance.Imaginary)

        ' Only the lowest and highest active frequencies are kept. Example: points at 10, 100 and
        ' 1000 Hz with 100 and 1000 active give limits 100 to 1000. Any inactive point whose
        ' frequency lies inside the range comes back active after ApplyTo.
        If ActiveData.Any Then
            Dim orgfreqs As IEnumerable(Of Double) = From d As EISDatapoint In ActiveData Select d.Impedance.Frequency
            result.LowerFrequencyLimit = orgfreqs.Min
            result.UpperFrequencyLimit = orgfreqs.Max
        Else
            ' Without the sentinels an empty ActiveData would make Min and Max throw.
            result.LowerFrequencyLimit = ALLINACTIVEMINFREQ
            result.UpperFrequencyLimit = ALLINACTIVEMAXFREQ
        End If

        ' New Metadata objects are built so the result does not share entries with the source
        ' spectrum. AddRange merges entries by name, so a duplicated name keeps only its last
        ' value.
        result.Metadata.AddRange(From m As Metadata In spectrum.Metadata Select New Metadata(m.Name, m.Value))
        result.Datasource = spectrum.Datasource
        result.SourceFilename = spectrum.SourceFilename
        result.Circuit = spectrum.Analysis.Model

        result.Fitparameters.AddRange(From p In spectrum.Analysis.Parameters Select New Fitparameter(p))
        result.LastWeightingMode = spectrum.Analysis.LastWeightingMode
        result.LastTransferFunction = spectrum.Analysis.LastTransferFunction
        result.IsFitUpToDate = spectrum.Analysis.IsFitUpToDate

        result.Subfolder = spectrum.Subfolder

        ' This class has no field for the eps-only state, so it is carried as a metadata entry
        ' with value 1.0.
        If spectrum.IsEpsOnlySpectrum Then
            result.Metadata.Add(New Metadata("IsEpsOnlyData", 1.0))
        End If

        Return result
    End Function

    Public Sub ApplyTo(ByVal spectrum As ImpedanceSpectrum)
        ' Both checks run before spectrum.Data.Clear, so invalid lists throw without touching the
        ' target spectrum.
        If Frequencies Is Nothing OrElse ZReal Is Nothing OrElse ZImag Is Nothing Then
            Throw New InvalidOperationException("Invalid data")
        End If

        If Not (Frequencies.Count = ZReal.Count AndAlso Frequencies.Count = ZImag.Count) Then
            Throw New InvalidOperationException("Invalid data length")
        End If

        ' This flag is needed because the sentinel range is so wide that the range test alone
        ' would mark nearly every point active.
        Dim allinactive = Me.LowerFrequencyLimit = ALLINACTIVEMINFREQ AndAlso Me.UpperFrequencyLimit = ALLINACTIVEMAXFREQ

        spectrum.Data.Clear()
        Dim i As Integer
        For i = 0 To Frequencies.Count - 1
            Dim f As Double = Frequencies(i)
            Dim z_re As Double = ZReal(i)
            Dim z_im As Double = ZImag(i)
            ' Limits are inclusive. With limits 100 to 1000, a point at 100 Hz becomes active and
            ' a point at 10 Hz does not.
            Dim active As Boolean = f >= Me.LowerFrequencyLimit AndAlso f <= Me.UpperFrequencyLimit AndAlso Not allinactive
            spectrum.Data.Add(New EISDatapoint(f, z_re, z_im, active))
        Next

        spectrum.Metadata.Clear()
        ' The flag is reset first, so it ends up True only when an "IsEpsOnlyData" entry with
        ' value exactly 1.0 is present. That entry is never copied into the spectrum's metadata.
        spectrum.IsEpsOnlySpectrum = False
        If Metadata IsNot Nothing Then
            For Each mdat In Metadata
                If mdat.Name = "IsEpsOnlyData" Then
                    spectrum.IsEpsOnlySpectrum = (mdat.Value = 1.0)
                Else
                    spectrum.Metadata.Add(New Metadata(mdat.Name, mdat.Value))
                End If
            Next
        End If

        spectrum.Analysis.IsFitUpToDate = Me.IsFitUpToDate
        spectrum.Analysis.Model = Me.Circuit
        ' The parameters are cleared even when Fitparameters is Nothing, which leaves the spectrum
        ' with no parameters.
        spectrum.Analysis.Parameters.Clear()
        If Me.Fitparameters IsNot Nothing Then
            spectrum.Analysis.Parameters.AddRange(From p As Fitparameter In Me.Fitparameters Select New Fitparameter(p))
        End If
        spectrum.Datasource = Me.Datasource
        spectrum.SourceFilename = Me.SourceFilename
        spectrum.Analysis.LastTransferFunction = Me.LastTransferFunction
        spectrum.Analysis.LastWeightingMode = Me.LastWeightingMode
        spectrum.Subfolder = Me.Subfolder
    End Sub

End Class
End Namespace
