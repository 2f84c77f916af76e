' Supplies a drop-down of marker style enum values, comparing two selections by plain enum
' equality.
Imports prilarix.jwGraph.Series
Imports quasaNia.GeneralTools.CustomControls

Namespace GraphStylesv2.Designers
Public Class MarkerCombobox
    Inherits EnumComboBox(Of prilarix.jwGraph.Series.enumMarkerStyle)

    Public Overrides Function AreEqual(v1 As prilarix.jwGraph.Series.enumMarkerStyle, v2 As prilarix.jwGraph.Series.enumMarkerStyle) As Boolean
        Return v1 = v2
    End Function
End Class
End Namespace
