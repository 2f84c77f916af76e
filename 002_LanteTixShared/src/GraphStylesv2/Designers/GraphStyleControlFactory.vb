' Defines the designer's form factory and two enum combo boxes. The combo boxes for series type
' and tick direction compare enum values directly. The factory's one overridable method lets a
' subclass supply a different display form.
Namespace GraphStylesv2.Designers

    Public Class GraphStyleControlFactory

        ''' <summary>
        ''' Returns a new DefaultDesignerForm on every call. Subclasses override this to supply
        ''' another IControlDisplayForm.
        ''' </summary>
        Public Overridable Function GetControlDisplayForm() As IControlDisplayForm

            Return New DefaultDesignerForm()

        End Function

    End Class

    Public Class SeriesTypeCombobox
        Inherits quasaNia.GeneralTools.CustomControls.EnumComboBox(Of prilarix.jwGraph.Series.enumSeriesType)

        ''' <summary>
        ''' Equal means the same enum value; the base combo box uses this test to match the selected
        ''' item.
        ''' </summary>
        Public Overrides Function AreEqual(v1 As prilarix.jwGraph.Series.enumSeriesType, v2 As prilarix.jwGraph.Series.enumSeriesType) As Boolean

            Return v1 = v2

        End Function

    End Class

    Public Class TickDirectionCombobox
        Inherits quasaNia.GeneralTools.CustomControls.EnumComboBox(Of TickDirection)

        ''' <summary>
        ''' Compares two tick directions by plain value equality.
        ''' </summary>
        Public Overrides Function AreEqual(v1 As TickDirection, v2 As TickDirection) As Boolean

            Return v1 = v2

        End Function

    End Class

End Namespace
