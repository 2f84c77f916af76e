' Observable collections for horizontal, vertical and free markers, each raising notifications
' when its contents change.
Imports System.Collections.ObjectModel

Public Class HorizontalMarkerCollection
    Inherits ObservableCollection(Of HorizontalMarker)

End Class

Public Class VerticalMarkerCollection
    Inherits ObservableCollection(Of VerticalMarker)

End Class

Public Class FreeMarkerCollection
    Inherits ObservableCollection(Of FreeMarker)

End Class
