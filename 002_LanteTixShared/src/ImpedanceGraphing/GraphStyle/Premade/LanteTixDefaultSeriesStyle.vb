' Builds the premade default style by setting only its name, description, identifier, dates and
' default flag; every curve, axis and colour setting keeps whatever a new ImpedancePlotStyle
' carries.
Imports System.Drawing.Drawing2D
Imports prilarix.jwGraph.Series
Imports LanteTix_Shared.ImpedanceGraphing.GraphStyle
Imports LanteTix_Shared.ImpedanceGraphing.GraphStyle.Premade

Namespace ImpedanceGraphing.GraphStyle.Premade

Public Class LanteTixDefaultSeriesStyle

    Public Shared Function GetStyle() As ImpedancePlotStyle
        Dim uid As String = "d593fbef-f9d2-4d53-b7f4-3b9aff1de5bb"
        Dim defaultName As String = "LanteTix Default Style"
        Dim defaultDescription As String = "The default colored style of LanteTix impedance graphs"
        Dim defaultChangeDate As New Date(2018, 9, 13, 12, 0, 0)
        Dim defaultCreationDate As New Date(2018, 9, 11, 12, 0, 0)
        ' A new instance is built on every call, so callers can change it without affecting other
        ' copies.
        Return New ImpedancePlotStyle With {.Name = defaultName, .Description = defaultDescription, .UniqueID = uid, .Changed = defaultChangeDate, .Created = defaultCreationDate, .IsDefaultStyle = True}
    End Function

End Class

End Namespace
