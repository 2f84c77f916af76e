' Shows LineDashStyle values through the enum combo box base and matches them by plain equality.
Namespace GraphStylesv2.Designers
Public Class LineDashStyleCombobox
    Inherits quasaNia.GeneralTools.CustomControls.EnumComboBox(Of LineDashStyle)


    Public Overrides Function AreEqual(v1 As LineDashStyle, v2 As LineDashStyle) As Boolean
        Return v1 = v2
    End Function
End Class
End Namespace
