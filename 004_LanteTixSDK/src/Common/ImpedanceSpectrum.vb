Imports System.Xml
Imports System.Xml.Serialization

Namespace Common
''' <summary>
''' This class represents a continous impedance spectrum with as much as metadata as possible.
''' </summary>
Public Class ImpedanceSpectrum : Implements IXmlSerializable

#Region "Member Variables"
    ''' <summary>
    ''' Both strings start out empty and never become Nothing, because their setters replace Nothing
    ''' with an empty string.
    ''' </summary>
    Private _datasource As String
    Private _sourceFilename As String

    ''' <summary>
    ''' The currently loaded dataset
    ''' </summary>
    Private _Data As EISDatapointCollection

    Private _Metadata As MetadataCollection

    ''' <summary>
    ''' Results of the analysis, including model and (fitted or user set) parameters
    ''' </summary>
    Private _Analysis As Analysis.AnalysisInfo

    ''' <summary>
    ''' This string specifies if the dataset is located in a subfolder relative to the users base dataset
    ''' </summary>
    Private _Subfolder As String

    ''' <summary>
    ''' Not set in any constructor, so it starts as False.
    ''' </summary>
    Private _IsEpsOnlySpectrum As Boolean
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    Public Sub New()
        ' Every parameterless instance gets a fresh GUID. This includes spectra created while
        ' reading XML.
        Me.New(System.Guid.NewGuid.ToString())
    End Sub

    ''' <summary>
    ''' The GUID string is stored as given, without any format check. The other fields are
    ''' initialised here, so every overload goes through this constructor.
    ''' </summary>
    Public Sub New(ByVal guid As String)
        Me.GUID = guid
        _Data = New EISDatapointCollection
        _Metadata = New MetadataCollection
        _Analysis = New LanteTix_SDK.Common.Analysis.AnalysisInfo
        _datasource = String.Empty
        _sourceFilename = String.Empty
    End Sub

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="frequencies">A list of frequencies</param>
    ''' <param name="zReal">A list of real impedances</param>
    ''' <param name="zImag">A list of imaginary impedances</param>
    Public Sub New(ByVal frequencies As ICollection(Of Double),
                   ByVal zReal As ICollection(Of Double),
                   ByVal zImag As ICollection(Of Double))

        ' Same as the guid overload, with a freshly generated GUID.
        Me.New(System.Guid.NewGuid.ToString(), frequencies, zReal, zImag)
    End Sub

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="frequencies">A list of frequencies</param>
    ''' <param name="zReal">A list of real impedances</param>
    ''' <param name="zImag">A list of imaginary impedances</param>
    Public Sub New(ByVal frequencies As ICollection(Of Double),
                   ByVal zReal As ICollection(Of Double),
                   ByVal zImag As ICollection(Of Double),
                   ByVal ParamArray metadata() As Metadata)

        Me.New(System.Guid.NewGuid.ToString(), frequencies, zReal, zImag, metadata)
    End Sub

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="guid">A GUID for the new SDK instance</param>
    ''' <param name="frequencies">A list of frequencies</param>
    ''' <param name="zReal">A list of real impedances</param>
    ''' <param name="zImag">A list of imaginary impedances</param>
    Public Sub New(ByVal guid As String,
                   ByVal frequencies As ICollection(Of Double),
                   ByVal zReal As ICollection(Of Double),
                   ByVal zImag As ICollection(Of Double))
        Me.New(guid)

        ' Lists must be non-null, equal in length and non-empty. An empty spectrum is rejected
        ' here, while EISRawData accepts it.
        If frequencies Is Nothing Then Throw New ArgumentNullException("frequencies")
        If zReal Is Nothing Then Throw New ArgumentNullException("zReal")
        If zImag Is Nothing Then Throw New ArgumentNullException("zImag")
        If frequencies.Count <> zReal.Count OrElse frequencies.Count <> zImag.Count Then
            Throw New ArgumentException("Data count mismatch")
        End If
        If frequencies.Count = 0 Then
            Throw New ArgumentException("Data lists are empty")
        End If

        For i = 0 To frequencies.Count - 1
            ' ICollection has no indexer, hence ElementAtOrDefault. For collections that are not
            ' IList it enumerates from the start on each call. The count checks above ensure no
            ' default value is ever used.
            Me.Data.Add(New EISDatapoint(frequencies.ElementAtOrDefault(i),
                                         zReal.ElementAtOrDefault(i),
                                         zImag.ElementAtOrDefault(i)))
        Next

    End Sub

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="guid">A GUID for the new SDK instance</param>
    ''' <param name="frequencies">A list of frequencies</param>
    ''' <param name="zReal">A list of real impedances</param>
    ''' <param name="zImag">A list of imaginary impedances</param>
    Public Sub New(ByVal guid As String,
                   ByVal frequencies As ICollection(Of Double),
                   ByVal zReal As ICollection(Of Double),
                   ByVal zImag As ICollection(Of Double),
                   ByVal ParamArray metadata() As Metadata)
        Me.New(guid)

        If frequencies Is Nothing Then Throw New ArgumentNullException("frequencies")
        If zReal Is Nothing Then Throw New ArgumentNullException("zReal")
        If zImag Is Nothing Then Throw New ArgumentNullException("zImag")
        If frequencies.Count <> zReal.Count OrElse frequencies.Count <> zImag.Count Then
            Throw New ArgumentException("Data count mismatch")
        End If
        If frequencies.Count = 0 Then
            Throw New ArgumentException("Data lists are empty")
        End If

        For i = 0 To frequencies.Count - 1
            Me.Data.Add(New EISDatapoint(frequencies.ElementAtOrDefault(i),
                                         zReal.ElementAtOrDefault(i),
                                         zImag.ElementAtOrDefault(i)))
        Next

        ' Metadata entries are added as given. Their number is not tied to the number of
        ' datapoints.
        For Each m In metadata
            Me.Metadata.Add(m)
        Next
    End Sub

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="data">Spectrum data.</param>
    Public Sub New(ByVal data As IEnumerable(Of EISDatapoint))
        Me.New(System.Guid.NewGuid.ToString(), data)
    End Sub

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <param name="guid">A GUID for the instance.</param>
    ''' <param name="data"> Spectrum data.</param>
    Public Sub New(ByVal guid As String, ByVal data As IEnumerable(Of EISDatapoint))
        Me.New(guid)

        If data Is Nothing Then Throw New ArgumentNullException("data")
        ' Any() reads the sequence once and AddRange reads it again, so a lazily computed sequence
        ' is evaluated twice.
        If data.Any = False Then Throw New ArgumentException("The data list is empty")

        Me.Data.AddRange(data)
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets the measurement datapoints of the dataset.
    ''' </summary>
    Public ReadOnly Property Data() As EISDatapointCollection
        Get
            Return _Data
        End Get
    End Property

    Public ReadOnly Property Metadata() As MetadataCollection
        Get
            Return _Metadata
        End Get
    End Property

    ''' <summary>
    ''' Gets the data analysis information of the dataset, such as the
    ''' fit parameters.
    ''' </summary>
    Public ReadOnly Property Analysis() As Analysis.AnalysisInfo
        Get
            Return _Analysis
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the subfolder of the spectrum relative to the users base dataset
    ''' </summary>
    Public Property Subfolder() As String
        Get
            ' Unlike Datasource, this may be Nothing. WriteXml then writes an empty subfolder
            ' element, which reads back as an empty string.
            Return _Subfolder
        End Get
        Set(ByVal value As String)
            _Subfolder = value
        End Set
    End Property

    Public Property IsEpsOnlySpectrum() As Boolean
        Get
            Return _IsEpsOnlySpectrum
        End Get
        Set(ByVal value As Boolean)
            _IsEpsOnlySpectrum = value
        End Set
    End Property

    Public Property Datasource As String
        Get
            Return _datasource
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _datasource = String.Empty
            Else
                _datasource = value
            End If
        End Set
    End Property

    Public Property SourceFilename As String
        Get
            Return _sourceFilename
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _sourceFilename = String.Empty
            Else
                _sourceFilename = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The GUID is not part of the XML. A spectrum read back from XML carries the new GUID from its
    ''' constructor, not the one it was saved with.
    ''' </summary>
    Public Property GUID() As String

#End Region

#Region "Public methods"
    Public Function Duplicate() As ImpedanceSpectrum
        ' The copy gets its own new GUID, not the GUID of this spectrum.
        Dim result As New ImpedanceSpectrum
        result.Datasource = Me.Datasource
        result.SourceFilename = Me.SourceFilename
        result.IsEpsOnlySpectrum = Me.IsEpsOnlySpectrum

        For Each p In Me.Data
            ' New datapoint objects carrying frequency, real and imaginary parts and the Active
            ' flag.
            result.Data.Add(New EISDatapoint(p.Impedance.Frequency,
                                             p.Impedance.Real,
                                             p.Impedance.Imaginary,
                                             p.Active))
        Next

        For Each p In Me.Metadata
            result.Metadata.Add(New Metadata(p.Name, p.Value))
        Next

        result.Subfolder = Me.Subfolder
        ' Fit state is taken over so the copy reports the same fit status, transfer function,
        ' weighting mode and model as the source.
        result.Analysis.IsFitUpToDate = Me.Analysis.IsFitUpToDate
        result.Analysis.LastTransferFunction = Me.Analysis.LastTransferFunction
        result.Analysis.LastWeightingMode = Me.Analysis.LastWeightingMode
        result.Analysis.Model = Me.Analysis.Model

        For Each p In Me.Analysis.Parameters
            ' Each parameter is rebuilt through the copy constructor, so editing the copy's
            ' parameters does not affect the original's Fitparameter objects.
            result.Analysis.Parameters.Add(New Fitparameter(p))
        Next

        Return result
    End Function
#End Region

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Dim isEmpty = reader.IsEmptyElement

        ' For an empty wrapper, the method returns right away and the data, metadata and analysis
        ' objects are left untouched.
        reader.Read()
        If isEmpty Then Exit Sub

        ' The order datasource, sourcefilename, isepsonly, subfolder, data, metadata, analysisinfo
        ' must match WriteXml. Any other element name raises an XmlException.
        Me.Datasource = reader.ReadElementContentAsString("datasource",
                                                          reader.NamespaceURI)

        Me.SourceFilename = reader.ReadElementContentAsString("sourcefilename",
                                                              reader.NamespaceURI)

        Me.IsEpsOnlySpectrum = reader.ReadElementContentAsBoolean("isepsonly",
                                                                  reader.NamespaceURI)

        Me.Subfolder = reader.ReadElementContentAsString("subfolder",
                                                         reader.NamespaceURI)

        If Not reader.IsStartElement("data") Then Throw New XmlException("Expected start element 'data'")
        Me.Data.ReadXml(reader)

        If Not reader.IsStartElement("metadata") Then Throw New XmlException("Expected start element 'metadata'")
        Me.Metadata.ReadXml(reader)

        If Not reader.IsStartElement("analysisinfo") Then Throw New XmlException("Expected start element 'analysisinfo'")
        Me.Analysis.ReadXml(reader)

        ' Closes the wrapper element that the caller opened.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml

        writer.WriteElementString("datasource",
                                  Me.Datasource)

        writer.WriteElementString("sourcefilename",
                                  Me.SourceFilename)

        writer.WriteStartElement("isepsonly")
        writer.WriteValue(Me.IsEpsOnlySpectrum)
        writer.WriteFullEndElement()

        ' A Subfolder of Nothing produces an empty element here.
        writer.WriteElementString("subfolder",
                                  Me.Subfolder)

        writer.WriteStartElement("data")
        Me.Data.WriteXml(writer)
        writer.WriteFullEndElement()

        writer.WriteStartElement("metadata")
        Me.Metadata.WriteXml(writer)
        writer.WriteFullEndElement()

        writer.WriteStartElement("analysisinfo")
        Me.Analysis.WriteXml(writer)
        writer.WriteFullEndElement()
    End Sub

#End Region
End Class
End Namespace
