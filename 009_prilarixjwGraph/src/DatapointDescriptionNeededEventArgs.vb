' Event arguments that give a handler the graph, series and datapoint whose description is being
' built, along with a Description it may rewrite. Inheriting CancelEventArgs adds a Cancel flag,
' which starts as False.
Imports SvgNet.SvgGdi

Imports System.ComponentModel

Public Class DatapointDescriptionNeededEventArgs
    Inherits CancelEventArgs

    Public Sub New(graph As jwGraphControl,
                   series As Series,
                   datapoint As Datapoint,
                   description As String)
        _Graph = graph
        _Series = series
        _Datapoint = datapoint
        Me.Description = description
        Me.Cancel = False
    End Sub

    Private _Graph As jwGraphControl
    Public ReadOnly Property Graph As jwGraphControl
        Get
            Return _Graph
        End Get
    End Property
    Private _Series As Series
    Public ReadOnly Property Series As Series
        Get
            Return _Series
        End Get
    End Property

    Private _Datapoint As Datapoint
    Public ReadOnly Property Datapoint As Datapoint
        Get
            Return _Datapoint
        End Get
    End Property

    ''' <summary>
    ''' Apart from Cancel, this is the only writable value; the constructor fills it with the
    ''' incoming description.
    ''' </summary>
    Private _Description As String
    Public Property Description As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property

End Class
