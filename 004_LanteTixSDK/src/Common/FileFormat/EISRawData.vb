Imports System.Xml
Imports System.Xml.Serialization

Namespace Common.FileFormat
''' <summary>
''' Represents an unsplit EIS dataset as read by a file reader of the
''' LanteTix SDK.
''' </summary>
''' <remarks>
''' This class is for internal use of the LanteTix SDK only to transfer
''' not-yet-splitted raw data points to the client application.
''' It is not required to interact with the actual data here to use the SDK.
''' </remarks>
Public Class EISRawData : Implements IXmlSerializable

#Region "Member Variables"
    ''' <summary>
    ''' The full filename of the source data file
    ''' </summary>
    Private _SourceFilename As String

    ''' <summary>
    ''' Never Nothing after construction, because the Datasource setter stores an empty string in
    ''' place of Nothing.
    ''' </summary>
    Private _datasource As String

    ''' <summary>
    ''' The datapoints of the file. Since these may need to be split later on,
    ''' they get metadata the splitability does not depend on data order.
    ''' </summary>
    Private _Datapoints As New EISMetaDatapointCollection

    ''' <summary>
    ''' This will specify whether and how the client has to split the datasets
    ''' </summary>
    Private _SplitMode As SplitMode

    ''' <summary>
    ''' The number of datapoints each resulting spectrum must have if the split mode is set to manual.
    ''' </summary>
    Private _NoDatapointsPerSpectrum As Integer

    ''' <summary>
    ''' If True, the client has to do the splitting and pass the data back to the sdk, if not, then the SDK will do the splitting
    ''' automatically (respects split duplicate frequencies setting).
    ''' </summary>
    Private _AutomaticSplitAfterSplitMode As Boolean

    ''' <summary>
    ''' True by default, set in the parameterless constructor.
    ''' </summary>
    Private _SplitOnDuplicateFrequencies As Boolean

    ''' <summary>
    ''' Not set in any constructor, so it starts as False.
    ''' </summary>
    Private _IsEpsOnlySpectrum As Boolean
#End Region


#Region "Constructor"
    ''' <summary>
    ''' Defaults: automatic split mode, SDK splits afterwards, zero points per spectrum, splitting
    ''' on repeated frequencies. Every other constructor runs this first, so these defaults hold
    ''' there too.
    ''' </summary>
    Public Sub New()
        Me.SourceFilename = String.Empty
        Me.Datasource = String.Empty
        Me.SplitMode = SplitMode.Automatic
        Me.AutomaticSplitAfterSplitMode = True
        Me.NoDatapointsPerSpectrum = 0
        Me.SplitOnDuplicateFrequencies = True
    End Sub

    ''' <summary>
    ''' The three lists must be non-null and of equal length, and point i is built from element i of
    ''' each. Empty lists are accepted and give no datapoints, unlike ImpedanceSpectrum, which
    ''' rejects empty input.
    ''' </summary>
    Public Sub New(ByVal frequencies As IList(Of Double),
                   ByVal zReal As IList(Of Double),
                   ByVal zImag As IList(Of Double))
        Me.New()

        If frequencies Is Nothing Then Throw New ArgumentNullException("frequencies")
        If zReal Is Nothing Then Throw New ArgumentNullException("zReal")
        If zImag Is Nothing Then Throw New ArgumentNullException("zImag")
        If frequencies.Count <> zReal.Count OrElse frequencies.Count <> zImag.Count Then
            Throw New ArgumentException("Invalid data list lengths")
        End If

        For i = 0 To frequencies.Count - 1
            Me.Datapoints.Add(New EISMetaDatapoint(frequencies(i),
                                                   zReal(i),
                                                   zImag(i)))
        Next
    End Sub

    ''' <summary>
    ''' Same as the constructor above, plus one metadata list per extra argument. With no metadata
    ''' lists given, the result matches the three-list constructor.
    ''' </summary>
    Public Sub New(ByVal frequencies As IList(Of Double),
                   ByVal zReal As IList(Of Double),
                   ByVal zImag As IList(Of Double),
                   ByVal ParamArray metadata() As MetadataValueList)
        Me.New()

        If frequencies Is Nothing Then Throw New ArgumentNullException("frequencies")
        If zReal Is Nothing Then Throw New ArgumentNullException("zReal")
        If zImag Is Nothing Then Throw New ArgumentNullException("zImag")
        If frequencies.Count <> zReal.Count OrElse frequencies.Count <> zImag.Count Then
            Throw New ArgumentException("Invalid data list lengths")
        End If

        ' Every metadata list is checked before any point is built. Each list must have exactly
        ' one value per frequency.
        For Each l In metadata
            If l Is Nothing Then Throw New ArgumentNullException("metadata")
            If l.Count <> frequencies.Count Then
                Throw New ArgumentException("Invalid metadata list lengths")
            End If
        Next

        For i = 0 To frequencies.Count - 1
            Dim ePoint As New EISMetaDatapoint(frequencies(i), zReal(i), zImag(i))

            For Each l In metadata
                ' Each point receives one Metadata entry per list, in argument order. For example,
                ' with lists A and B, point 3 gets A(3) and then B(3), named by each list's
                ' MetadataName.
                ePoint.Metadata.Add(New Metadata(l.MetadataName, l(i)))
            Next

            Me.Datapoints.Add(ePoint)
        Next
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets the datapoints of the file. These may need to be split later
    ''' on and get therefore metadata to be splitable again into single spectra.
    ''' </summary>
    ''' <value>The datapoints of the file.</value>
    ''' <returns>The datapoints of the file.</returns>
    Public ReadOnly Property Datapoints As EISMetaDatapointCollection
        Get
            Return _Datapoints
        End Get
    End Property

    ''' <summary>
    ''' Gets the split mode used by LanteTix to split the file. It specifies
    ''' whether and how the client has to split the datasets after loading the
    ''' file.
    ''' </summary>
    ''' <value>The split mode used by LanteTix to split the file. It specifies
    ''' whether and how the client has to split the datasets after loading the
    ''' file.</value>
    ''' <returns>The split mode used by LanteTix to split the file. It specifies
    ''' whether and how the client has to split the datasets after loading the
    ''' file.</returns>
    Public Property SplitMode As SplitMode
        Get
            Return _SplitMode
        End Get
        Set(ByVal value As SplitMode)
            _SplitMode = value
        End Set
    End Property

    ''' <summary>
    ''' The number of data points each resulting spectrum must have if the
    ''' split mode is set to manual.
    ''' </summary>
    Public Property NoDatapointsPerSpectrum As Integer
        Get
            Return _NoDatapointsPerSpectrum
        End Get
        Set(ByVal value As Integer)
            _NoDatapointsPerSpectrum = value
        End Set
    End Property

    ''' <summary>
    ''' True if your client has to do the splitting and pass the data
    ''' back to the SDK, false if the SDK will do the splitting
    ''' automatically (respects splitt duplicate frequencies setting).
    ''' </summary>
    Public Property AutomaticSplitAfterSplitMode As Boolean
        Get
            Return _AutomaticSplitAfterSplitMode
        End Get
        Set(ByVal value As Boolean)
            _AutomaticSplitAfterSplitMode = value
        End Set
    End Property

    Public Property SplitOnDuplicateFrequencies As Boolean
        Get
            Return _SplitOnDuplicateFrequencies
        End Get
        Set(ByVal value As Boolean)
            _SplitOnDuplicateFrequencies = value
        End Set
    End Property

    ''' <summary>
    ''' Hint for the client the filename/filepath of the source file, 
    ''' </summary>
    ''' <value>The filename/filepath of the source file, 
    ''' in case there is one determined.</value>
    ''' <returns>The filename/filepath of the source file, 
    ''' In case that there is one determined.</returns>
    Public Property SourceFilename As String
        Get
            Return _SourceFilename
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _SourceFilename = String.Empty
            Else
                _SourceFilename = value
            End If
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

    Public Property IsEpsOnlySpectrum As Boolean
        Get
            Return _IsEpsOnlySpectrum
        End Get
        Set(ByVal value As Boolean)
            _IsEpsOnlySpectrum = value
        End Set
    End Property

#End Region

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' IsEmptyElement must be taken before Read(), because Read() moves past the start tag. For
        ' an empty wrapper, all values stay as they were, which after construction means the
        ' defaults.
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Exit Sub

        ' Elements must come in exactly the order WriteXml writes them. ReadElementContentAs*
        ' throws an XmlException when the next element has a different name.
        Me.Datasource = reader.ReadElementContentAsString("datasource",
                                                          reader.NamespaceURI)

        Me.SourceFilename = reader.ReadElementContentAsString("sourcefilename",
                                                              reader.NamespaceURI)

        Me.IsEpsOnlySpectrum = reader.ReadElementContentAsBoolean("isepsonly",
                                                                  reader.NamespaceURI)

        ' The split mode is stored as its integer value. The cast does not check that the number
        ' is a defined SplitMode member.
        Me.SplitMode = CType(reader.ReadElementContentAsInt("splitmode",
                                                            reader.NamespaceURI), SplitMode)

        Me.NoDatapointsPerSpectrum = reader.ReadElementContentAsInt("nodatapoints",
                                                                    reader.NamespaceURI)

        Me.SplitOnDuplicateFrequencies = reader.ReadElementContentAsBoolean("splitonduplicates",
                                                                            reader.NamespaceURI)

        Me.AutomaticSplitAfterSplitMode = reader.ReadElementContentAsBoolean("autosplitafterwards",
                                                                             reader.NamespaceURI)

        ' Datapoints.ReadXml is called positioned on the data element itself.
        If Not reader.IsStartElement("data") Then Throw New XmlException("Expected start element 'data'")
        Me.Datapoints.ReadXml(reader)

        ' Consumes the end tag of the wrapper element that the caller opened.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        ' Only the child elements are written here. The wrapper element (rawdata in
        ' EISRawDataCollection) is written by the caller.
        writer.WriteElementString("datasource",
                                  Me.Datasource)

        writer.WriteElementString("sourcefilename",
                                  Me.SourceFilename)

        WriteBool(writer, "isepsonly",
                  Me.IsEpsOnlySpectrum)

        WriteInt(writer, "splitmode",
                  CInt(Me.SplitMode))

        WriteInt(writer, "nodatapoints",
                  Me.NoDatapointsPerSpectrum)

        WriteBool(writer, "splitonduplicates",
                  Me.SplitOnDuplicateFrequencies)

        WriteBool(writer, "autosplitafterwards",
                  Me.AutomaticSplitAfterSplitMode)

        writer.WriteStartElement("data")
        Me.Datapoints.WriteXml(writer)
        ' Always writes an explicit end tag, never a self-closing data element.
        writer.WriteFullEndElement()
    End Sub


    ''' <summary>
    ''' WriteValue formats the value culture-invariantly as XML data (true/false, plain integers),
    ''' which is what ReadElementContentAsBoolean and ReadElementContentAsInt expect.
    ''' </summary>
    Private Shared Sub WriteBool(ByVal writer As XmlWriter, ByVal name As String, ByVal value As Boolean)
        writer.WriteStartElement(name)
        writer.WriteValue(value)
        writer.WriteFullEndElement()
    End Sub

    Private Shared Sub WriteInt(ByVal writer As XmlWriter, ByVal name As String, ByVal value As Integer)
        writer.WriteStartElement(name)
        writer.WriteValue(value)
        writer.WriteFullEndElement()
    End Sub

#End Region
End Class
End Namespace
