' Combo box listing NumberFormat values, where two values match when they compare equal.
Imports quasaNia.GeneralTools.CustomControls

Namespace GraphStylesv2.Designers
Public Class NumberFormatCombobox
    Inherits EnumComboBox(Of NumberFormat)

    Public Overrides Function AreEqual(v1 As NumberFormat, v2 As NumberFormat) As Boolean
        Return v1 = v2

    End Function
End Class
End Namespace
