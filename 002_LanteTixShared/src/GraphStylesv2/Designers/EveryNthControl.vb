' Edits an every-nth rule and keeps no state of its own. Nth and Offset read and write the Value
' of two child inputs. Definition builds a new EveryNthDefinition from them on each read and
' copies both values back on write.
Namespace GraphStylesv2.Designers
Public Class EveryNthControl
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property Definition As EveryNthDefinition
        Get
            Return New EveryNthDefinition(Nth, Offset)
        End Get
        Set(value As EveryNthDefinition)
            Nth = value.Nth
            Offset = value.Offset
        End Set
    End Property
    Public Property Nth As Integer
        Get
            Return NumNth.Value
        End Get
        Set(value As Integer)
            NumNth.Value = value
        End Set
    End Property
    Public Property Offset As Integer
        Get
            Return NumOffset.Value
        End Get
        Set(value As Integer)
            NumOffset.Value = value
        End Set
    End Property
End Class
End Namespace
