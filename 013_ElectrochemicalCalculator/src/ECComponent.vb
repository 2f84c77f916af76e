''' <summary>
''' Contract for a titled component that round-trips its state as a string and reports changing
''' results.
''' </summary>
Public Interface ECComponent

    Sub SetFromPersistString(PersistString As String)

    Function GetPersistString() As String
    Event ResultChanged As EventHandler
    Function GetResults() As List(Of Result)
    ReadOnly Property Title As String


End Interface
