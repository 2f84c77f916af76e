Imports System.Xml
Imports System.Xml.Serialization

Namespace Common.Analysis
''' <summary>
''' Results of the analysis of a spectrum: the model, its (fitted or user set) parameters and the
''' state of the last fit.
''' </summary>
Public Class AnalysisInfo : Implements IXmlSerializable

    Private ReadOnly _Parameters As New FitparameterCollection

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The model (equivalent circuit) the parameters belong to.
    ''' </summary>
    Public Property Model As String = String.Empty

    Public ReadOnly Property Parameters As FitparameterCollection
        Get
            Return _Parameters
        End Get
    End Property

    ''' <summary>
    ''' The transfer function used by the last fit.
    ''' </summary>
    Public Property LastTransferFunction As String = String.Empty

    ''' <summary>
    ''' The weighting mode used by the last fit.
    ''' </summary>
    Public Property LastWeightingMode As String = String.Empty

    ''' <summary>
    ''' True if the parameters are the result of a fit of the current data and model.
    ''' </summary>
    Public Property IsFitUpToDate As Boolean

#Region "IXmlSerializable implementation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim isEmpty = reader.IsEmptyElement

        reader.Read()
        If isEmpty Then Exit Sub

        ' The order model, lasttransferfunction, lastweightingmode, isfituptodate, parameters
        ' must match WriteXml.
        Me.Model = reader.ReadElementContentAsString("model", reader.NamespaceURI)
        Me.LastTransferFunction = reader.ReadElementContentAsString("lasttransferfunction", reader.NamespaceURI)
        Me.LastWeightingMode = reader.ReadElementContentAsString("lastweightingmode", reader.NamespaceURI)
        Me.IsFitUpToDate = reader.ReadElementContentAsBoolean("isfituptodate", reader.NamespaceURI)

        If Not reader.IsStartElement("parameters") Then Throw New XmlException("Expected start element 'parameters'")
        Me.Parameters.ReadXml(reader)

        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        ' Only the child elements; the wrapper element is written by the caller.
        writer.WriteElementString("model", Me.Model)
        writer.WriteElementString("lasttransferfunction", Me.LastTransferFunction)
        writer.WriteElementString("lastweightingmode", Me.LastWeightingMode)

        writer.WriteStartElement("isfituptodate")
        writer.WriteValue(Me.IsFitUpToDate)
        writer.WriteFullEndElement()

        writer.WriteStartElement("parameters")
        Me.Parameters.WriteXml(writer)
        writer.WriteFullEndElement()
    End Sub
#End Region

End Class
End Namespace
