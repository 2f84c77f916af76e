' Names length and area units, maps them to and from display strings, and converts values in them
' to metres or square metres. The FromString functions compare the input with each member's
' display string, so only strings the ToString functions produce are recognized, and anything else
' gives Nothing.
Namespace GeneralTools
    Public Class UnitConversion
        Public Enum ThicknessUnit
            m
            cm
            mm
            µm
            nm
            yd
            ft
            ''' <summary>
            ''' Bracketed because In is a Visual Basic keyword; the member's name, and so its
            ''' display string, is still "in".
            ''' </summary>
            [in]
        End Enum

        Public Enum AreaUnit
            m2
            cm2
            mm2
            µm2
            nm2
            yd2
            ft2
            in2
        End Enum

        ''' <summary>
        ''' "cm²" is recognized but "cm2" is not, because members are compared in display form, with
        ''' the superscript two.
        ''' </summary>
        Public Shared Function AreaUnitFromString(Unit As String) As AreaUnit?
            Dim Units() As AreaUnit = [Enum].GetValues(GetType(AreaUnit)).Cast(Of AreaUnit).ToArray
            For i As Integer = 0 To Units.Count - 1
                If Unit = AreaUnitToString(Units(i)) Then
                    Return Units(i)
                End If
            Next

            Return Nothing
        End Function

        Public Shared Function ThicknessUnitFromString(Unit As String) As ThicknessUnit?
            Dim Units() As ThicknessUnit = [Enum].GetValues(GetType(ThicknessUnit)).Cast(Of ThicknessUnit).ToArray
            For i As Integer = 0 To Units.Count - 1
                If Unit = ThicknessUnitToString(Units(i)) Then
                    Return Units(i)
                End If
            Next

            Return Nothing
        End Function

        Public Shared Function AreaUnitToString(Unit As AreaUnit) As String
            ' Every area member name holds exactly one "2", at its end, which becomes "²".
            Return Unit.ToString.Replace("2"c, "²"c)
        End Function

        Public Shared Function ThicknessUnitToString(Unit As ThicknessUnit) As String
            Return Unit.ToString
        End Function

        ''' <summary>
        ''' Metric factors are the squares of the length factors, so 1 cm² is 1e-4 m². The imperial
        ''' factors are rounded squares of the exact length factors, such as 0.3048² = 0.09290304
        ''' given as 0.092903, while 0.0254² = 0.00064516 is exact.
        ''' </summary>
        Public Shared Function GetSIArea(Value As Double, Unit As AreaUnit) As Double
            Select Case Unit
                Case AreaUnit.m2
                    Return Value
                Case AreaUnit.cm2
                    Return Value / 10000
                Case AreaUnit.mm2
                    Return Value / 1000000
                Case AreaUnit.µm2
                    Return Value / 1000000000000
                Case AreaUnit.nm2
                    Return Value / 1000000000000000000
                Case AreaUnit.yd2
                    Return Value * 0.836127
                Case AreaUnit.ft2
                    Return Value * 0.092903
                Case AreaUnit.in2
                    Return Value * 0.00064516
            End Select

            ' Reached only for a value outside the named members, which is returned unscaled.
            Return Value
        End Function

        ''' <summary>
        ''' Divides by powers of ten for metric units and multiplies by the exact yard, foot and
        ''' inch lengths in metres.
        ''' </summary>
        Public Shared Function GetSIThickness(Value As Double, Unit As ThicknessUnit) As Double
            Select Case Unit
                Case ThicknessUnit.m
                    Return Value
                Case ThicknessUnit.cm
                    Return Value / 100
                Case ThicknessUnit.mm
                    Return Value / 1000
                Case ThicknessUnit.µm
                    Return Value / 1000000
                Case ThicknessUnit.nm
                    Return Value / 1000000000
                Case ThicknessUnit.yd
                    Return Value * 0.9144
                Case ThicknessUnit.ft
                    Return Value * 0.3048
                Case ThicknessUnit.in
                    Return Value * 0.0254
            End Select

            Return Value
        End Function

    End Class
End Namespace
