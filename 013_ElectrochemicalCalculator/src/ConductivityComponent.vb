' Computes a conductivity cell constant and a conductivity value from the numeric boxes and unit
' combos on this control, for hosts that use the ECComponent interface. The constructor wires
' every input to the single ResultChanged event, so a host can call GetResults after any edit.
' GetResults picks one of four ways to get the cell constant K in 1/cm from the selected tab of
' tcCellConstantCond, then divides K by the resistance in ohms. GetPersistString and
' SetFromPersistString write and read a comma-separated name=value text using en-US number
' formatting, so that text reads back the same on any machine culture.
Imports System.Text

Public Class ConductivityComponent
    Implements ECComponent

    Public Sub New()
        InitializeComponent()

        Dim XScale As Double
        Dim AllControls As List(Of Control)

        ' The DPI ratio against the 96 dpi baseline widens the combos, so 144 dpi gives 1.5 and a
        ' 100-pixel combo becomes 150.
        Using g As Drawing.Graphics = Me.CreateGraphics
            XScale = g.DpiX / 96
        End Using

        AllControls = OtherTools.GetAllChildControls(Me)

        For Each ctrl As Control In AllControls
            If TypeOf ctrl Is GeneralTools.NumericInputbox Then
                AddHandler DirectCast(ctrl, GeneralTools.NumericInputbox).TextChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            ElseIf TypeOf ctrl Is ComboBox Then
                Dim combo As ComboBox = DirectCast(ctrl, ComboBox)
                combo.Width = CInt(combo.Width * XScale)
                AddHandler combo.SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
                ' The handler is attached before the index is set, so this first selection already
                ' raises ResultChanged.
                combo.SelectedIndex = 0
            ElseIf TypeOf ctrl Is RadioButton Then
                Dim radio As RadioButton = DirectCast(ctrl, RadioButton)
                ' Switching a radio group also fires CheckedChanged on the button being cleared,
                ' so only the newly checked one raises the event.
                AddHandler radio.CheckedChanged, Sub(s, e)
                                                     If radio.Checked Then
                                                         RaiseEvent ResultChanged(Me, New EventArgs)
                                                     End If
                                                 End Sub
            ElseIf TypeOf ctrl Is TabControl Then
                AddHandler DirectCast(ctrl, TabControl).SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            End If
        Next
    End Sub

    Public Event ResultChanged As EventHandler Implements ECComponent.ResultChanged

    Public Function GetResults() As List(Of Result) Implements ECComponent.GetResults
        ' Every branch leaves C as a cell constant in 1/cm. Index 0 of each unit combo means the
        ' value is used unchanged.
        Dim C As Double = numCellConstCond.Value

        ' Tab 0 takes K directly. Dividing by 0.1 turns 5 per unit at index 1 into 50 per cm.
        If tcCellConstantCond.SelectedIndex = 0 Then
            Select Case cbCellConstDim.SelectedIndex
                Case 1
                    C = C / 0.1
                Case 2
                    C = C / 100
                Case 3
                    C = C / 2.54
            End Select
        ElseIf tcCellConstantCond.SelectedIndex = 1 Then
            ' Tab 1 computes K as thickness over area, with area in cm² and thickness in cm.
            Dim Area As Double = numArea.Value
            Dim Thickness As Double = numThickness.Value

            Select Case cbAreaDim.SelectedIndex 'To cm^2
                Case 1
                    Area = Area * 0.01
                Case 2
                    Area = Area * 10000
                Case 3
                    Area = Area * 6.4516
            End Select

            ' Index 1 is the centimetre case and is left unchanged. For example, 2 at index 0
            ' becomes 0.2 cm.
            Select Case cbThicknessDim.SelectedIndex 'To cm
                Case 0
                    Thickness = Thickness * 0.1
                Case 2
                    Thickness = Thickness * 100
                Case 3
                    Thickness = Thickness * 0.0001
                Case 4
                    Thickness = Thickness * 0.0000001
                Case 5
                    Thickness = Thickness * 0.0000000001
                Case 6
                    Thickness = Thickness * 2.54
            End Select

            ' For example, 0.2 cm over 4 cm² gives K = 0.05 1/cm. A zero area makes this Infinity
            ' or NaN, not an exception.
            C = Thickness / Area
        ElseIf tcCellConstantCond.SelectedIndex = 2 Then
            ' Tab 2 treats the sample as a disc and uses its circular face as the area.
            Dim Diameter As Double = numDiameter.Value

            Select Case cbDiaDim.SelectedIndex 'To cm
                Case 0
                    Diameter = Diameter * 0.1
                Case 2
                    Diameter = Diameter * 100
                Case 3
                    Diameter = Diameter * 0.0001
                Case 4
                    Diameter = Diameter * 0.0000001
                Case 5
                    Diameter = Diameter * 0.0000000001
                Case 6
                    Diameter = Diameter * 2.54
            End Select

            Dim Thickness As Double = NumThicknessDia.Value

            Select Case cbThicknessDiaDim.SelectedIndex 'To cm
                Case 0
                    Thickness = Thickness * 0.1
                Case 2
                    Thickness = Thickness * 100
                Case 3
                    Thickness = Thickness * 0.0001
                Case 4
                    Thickness = Thickness * 0.0000001
                Case 5
                    Thickness = Thickness * 0.0000000001
                Case 6
                    Thickness = Thickness * 2.54
            End Select

            ' For example, a diameter of 2 cm and a thickness of 1 cm give an area of π, so K ≈
            ' 0.318 1/cm.
            C = Thickness / ((Diameter / 2) ^ 2 * Math.PI)
        Else
            ' Any tab past index 2 uses a standard solution, with K taken as its conductance times
            ' the measured resistance.
            Dim Conductance As Double = numCellConstStandCondu.Value

            Select Case cbCellConstStandCondu.SelectedIndex
                Case 0
                    Conductance = Conductance * 1
                Case 1
                    Conductance = Conductance * 0.001
                Case 2
                    Conductance = Conductance * 0.000001
                Case 3
                    Conductance = Conductance * 0.000000001
            End Select

            Dim Resistance As Double = numCellConstStandResi.Value

            Select Case cbCellConstStandResi.SelectedIndex
                Case 0
                    Conductance = Conductance * 1
                Case 1
                    Conductance = Conductance * 1000
                Case 2
                    Conductance = Conductance * 1000000
            End Select

            C = Conductance * Resistance
        End If


        ' The resistance is scaled to ohms: index 1 multiplies by 1000 and index 2 by 1,000,000.
        Dim R As Double = numResistance.Value

        Select Case cbResiDim.SelectedIndex
            Case 1
                R = R * 1000
            Case 2
                R = R * 1000000
        End Select

        ' K is added as one result. The conductivity K / R in S/cm is passed with the exponents
        ' -9, -6, -3 and 0. For example, K = 1 and R = 1000 Ω give σ = 0.001. A zero R makes 1 / R
        ' Infinity.
        Dim ConductivityResults As New List(Of Result)
        ConductivityResults.Add(New Result("K", "1/cm", C))
        ConductivityResults.AddRange(Result.GetResultList("σ", "S/cm", {-9, -6, -3, 0}, 1 / R * C))

        Return ConductivityResults
    End Function

    Public ReadOnly Property Title As String Implements ECComponent.Title
        Get
            Return "Conductivity"
        End Get
    End Property

    ''' <summary>
    ''' Keeps the formula picture in step with the method GetResults uses for the selected tab.
    ''' </summary>
    Private Sub tcCellConstantCond_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcCellConstantCond.SelectedIndexChanged
        AdjustConduFormula()
    End Sub

    Private Sub AdjustConduFormula()
        Select Case tcCellConstantCond.SelectedIndex
            Case 0
                pbConductivityFormula.Image = My.Resources.Direct
            Case 1
                pbConductivityFormula.Image = My.Resources.ThicknessArea
            Case 2
                pbConductivityFormula.Image = My.Resources.DiaThickness
            Case Else
                ' Case Else matches GetResults, where every tab past index 2 is the
                ' standard-solution branch.
                pbConductivityFormula.Image = My.Resources.ConduStandard
        End Select
    End Sub

    Public Sub SetFromPersistString(PersistString As String) Implements ECComponent.SetFromPersistString
        ' Input is comma-separated name=value pairs. A part without exactly one '=' is ignored,
        ' and a repeated name keeps the last value.
        Dim setParts As String() = PersistString.Split(","c)

        Dim values As New Dictionary(Of String, String)
        For Each setPart In setParts
            Dim valueData As String() = setPart.Split("="c)

            If valueData.Count = 2 Then
                values(valueData(0)) = valueData(1)
            End If
        Next

        ' en-US is used so the decimal point is '.', the same format GetPersistString writes.
        Dim invariantFormat As System.Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture("en-US")

        If values.ContainsKey("numConductivity") Then
            Dim val As Double
            If Double.TryParse(values("numConductivity"), Globalization.NumberStyles.Number Or Globalization.NumberStyles.AllowExponent, invariantFormat, val) = True Then
                ' The "numConductivity" key feeds the standard-solution conductance box. Text that
                ' does not parse leaves the box as it was.
                numCellConstStandCondu.Value = val
            End If
        End If

        For Each tbpg As TabPage In tcCellConstantCond.TabPages
            Dim combos As IEnumerable(Of Control) = Helpers.AllChildControls(tbpg, GetType(ComboBox))

            For Each combo As ComboBox In combos
                ' A combo is restored only if the saved text matches one of its current items.
                ' Setting SelectedItem raises SelectedIndexChanged and so ResultChanged.
                If values.ContainsKey(combo.Name) AndAlso combo.Items.Contains(values(combo.Name)) Then
                    combo.SelectedItem = values(combo.Name)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes the text that SetFromPersistString reads, for example
    ''' "numConductivity=0.5,cbAreaDim=" followed by the selected item's text.
    ''' </summary>
    Public Function GetPersistString() As String Implements ECComponent.GetPersistString
        Dim persistText As New StringBuilder
        persistText.Append("numConductivity")
        persistText.Append("=")

        Dim invariantFormat As System.Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture("en-US")

        persistText.Append(numCellConstStandCondu.Value.ToString(invariantFormat))

        For Each tbpg As TabPage In tcCellConstantCond.TabPages
            Dim combos As IEnumerable(Of Control) = Helpers.AllChildControls(tbpg, GetType(ComboBox))

            For Each combo As ComboBox In combos
                If combo.SelectedItem IsNot Nothing Then
                    ' The numConductivity part is already in the builder, so the length is never
                    ' zero here and every combo entry gets a leading comma.
                    If persistText.Length > 0 Then
                        persistText.Append(",")
                    End If
                    persistText.Append(combo.Name)
                    persistText.Append("=")
                    ' The item's display text is stored, not its index, and it must still match an
                    ' item when the text is read back.
                    persistText.Append(combo.SelectedItem.ToString)
                End If
            Next
        Next

        Return persistText.ToString
    End Function
End Class
