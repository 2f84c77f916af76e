' Observable list of datapoints that raises notifications when its contents change.
Imports System.Collections.ObjectModel

Public Class DatapointCollection
    Inherits ObservableCollection(Of Datapoint)
End Class
