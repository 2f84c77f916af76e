' Holds one legend line for a series: an entry string fixed at construction, plus a title and an
' exclusion flag that stay editable afterwards.
Namespace UserInterface.Forms.GraphImageExport
Public Class LegendText

    Sub New(Entry As String, Title As String, Series As Series)
        _Entry = Entry
        Me.Title = Title
        ' Every new entry starts included until Exclude is set.
        Exclude = False

        SourceSeries = Series
    End Sub

    Private _Entry As String
    Public ReadOnly Property Entry As String
        Get
            Return _Entry
        End Get
    End Property


    Dim _Exclude As Boolean
    Public Property Exclude As Boolean
        Set(Value As Boolean)
            _Exclude = Value
        End Set
        Get
            Return _Exclude
        End Get
    End Property

    Dim _Title As String
    Public Property Title As String
        Set(Value As String)
            _Title = Value
        End Set
        Get
            Return _Title
        End Get
    End Property

    ''' <summary>
    ''' A public field, so the linked series can be replaced after construction, unlike Entry.
    ''' </summary>
    Public SourceSeries As Series

End Class
End Namespace
