''' <summary>
''' Computes a resistance value from a conductivity and a cell constant, as an ECComponent panel.
''' The tab control picks one of four ways to get the cell constant: typed in directly, thickness
''' over area, thickness over the circular area of a diameter, or from a standard solution. Each
''' route converts its inputs to centimetre and S/cm units first. The constructor hooks every input
''' to ResultChanged so the host can call GetResults again after any edit. GetPersistString and
''' SetFromPersistString round-trip the standard-solution value and the unit selections as
''' comma-separated name=value pairs in en-US number format.
''' </summary>
Public Class Resistance
    Implements ECComponent
    Public Sub New()

        InitializeComponent()

        ' Scale factor from screen DPI to the 96-DPI design size; at 144 DPI f = 1.5, so a
        ' 100-pixel combo box becomes 150 pixels wide.
        Dim f As Double
        Using g = CreateGraphics()
            f = g.DpiX / 96
        End Using

        Dim allControls = OtherTools.GetAllChildControls(Me)

        ' Every numeric box, combo box, radio button and tab control found in the panel raises
        ' ResultChanged, so any edit prompts a recalculation.
        For Each ctr In allControls
            If TypeOf ctr Is GeneralTools.NumericInputbox Then
                AddHandler CType(ctr, GeneralTools.NumericInputbox).TextChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs())
            ElseIf TypeOf ctr Is ComboBox Then
                Dim cb = CType(ctr, ComboBox)
                cb.Width = cb.Width * f
                AddHandler cb.SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs())
                ' Each unit list starts on its first entry, which GetResults reads as that list's
                ' default unit. This fires the handler just attached, but no one has subscribed
                ' yet during construction.
                cb.SelectedIndex = 0
            ElseIf TypeOf (ctr) Is RadioButton Then
                Dim rb As RadioButton = CType(ctr, RadioButton)
                AddHandler rb.CheckedChanged, Sub(s, e)
                                                  ' Only the newly checked button reports, so
                                                  ' switching options in a group raises the event once
                                                  ' even though the unchecked button also fires
                                                  ' CheckedChanged.
                                                  If rb.Checked Then
                                                      RaiseEvent ResultChanged(Me, New EventArgs())
                                                  End If
                                              End Sub
            ElseIf TypeOf (ctr) Is TabControl Then
                AddHandler CType(ctr, TabControl).SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs())
            End If
        Next

    End Sub

    Public Event ResultChanged As EventHandler Implements ECComponent.ResultChanged
    ''' <summary>
    ''' Every route ends with the cell constant K in 1/cm and sigma in S/cm, so R = K / sigma comes
    ''' out in Ω.
    ''' </summary>
    Public Function GetResults() As List(Of Result) Implements ECComponent.GetResults
        Dim cellConst As Double = numCellConstCond.Value
        Dim sigma As Double

        ' Index 0 of the unit list is 1/cm and stays unchanged; for example, 5 per mm / 0.1 gives
        ' 50 per cm.
        If Me.tcCellConstantCond.SelectedIndex = 0 Then
            Select Case Me.cbCellConstDim.SelectedIndex
                Case 1 '1/mm
                    cellConst = cellConst / 0.1
                Case 2 '1/m
                    cellConst = cellConst / 100
                Case 3 '1/inch
                    cellConst = cellConst / 2.54
            End Select
        ElseIf Me.tcCellConstantCond.SelectedIndex = 1 Then
            Dim Area As Double = numArea.Value
            Dim Thickness As Double = numThickness.Value
            Select Case cbAreaDim.SelectedIndex
                Case 1 'mm2
                    Area = Area * 0.01
                Case 2 'm2
                    Area = Area * 10000
                Case 3 'inch2
                    Area = Area * 6.4516
            End Select

            ' Thickness index 1 has no case and is taken as already in cm; the diameter and
            ' thickness lists below follow the same layout.
            Select Case cbThicknessDim.SelectedIndex
                Case 0 'mm
                    Thickness = Thickness * 0.1
                Case 2 'm
                    Thickness = Thickness * 100
                Case 3 'µ
                    Thickness = Thickness * 0.0001
                Case 4 'n
                    Thickness = Thickness * 0.0000001
                Case 5 'p
                    Thickness = Thickness * 0.0000000001
                Case 6 'Inch
                    Thickness = Thickness * 2.54
            End Select


            ' For example, thickness 2 mm becomes 0.2 cm, and with an area of 1 cm² this gives K =
            ' 0.2 per cm. An area of zero yields an infinite or NaN Double rather than an
            ' exception.
            cellConst = Thickness / Area

        ElseIf Me.tcCellConstantCond.SelectedIndex = 2 Then
            Dim Diameter As Double = numDiameter.Value
            Select Case cbDiaDim.SelectedIndex
                Case 0 'mm
                    Diameter = Diameter * 0.1
                Case 2 'm
                    Diameter = Diameter * 100
                Case 3 'µ
                    Diameter = Diameter * 0.0001
                Case 4 'n
                    Diameter = Diameter * 0.0000001
                Case 5 'p
                    Diameter = Diameter * 0.0000000001
                Case 6 'Inch
                    Diameter = Diameter * 2.54
            End Select

            Dim Thickness As Double = NumThicknessDia.Value
            Select Case cbThicknessDiaDim.SelectedIndex
                Case 0 'mm
                    Thickness = Thickness * 0.1
                Case 2 'm
                    Thickness = Thickness * 100
                Case 3 'µ
                    Thickness = Thickness * 0.0001
                Case 4 'n
                    Thickness = Thickness * 0.0000001
                Case 5 'p
                    Thickness = Thickness * 0.0000000001
                Case 6 'Inch
                    Thickness = Thickness * 2.54
            End Select

            ' The face area is π(d/2)²; for d = 1 cm and thickness 1 cm, K = 1 / 0.785 ≈ 1.273 per
            ' cm.
            cellConst = Thickness / (Math.Pow((Diameter / 2), 2) * Math.PI)


        Else
            ' Standard-solution route: the known conductivity is brought to S/cm and multiplied by
            ' the measured resistance to give K.
            Dim gConstCondu = numCellConstStandCondu.Value
            Select Case cbCellConstStandCondu.SelectedIndex
                Case 0 'S/cm
                    gConstCondu *= 1 '1d
                Case 1 'mS/cm
                    gConstCondu *= 0.001
                Case 2 'µS/cm
                    gConstCondu *= 0.000001
                Case 3 'nS/cm
                    gConstCondu *= 0.000000001
            End Select


            Dim gConstResi As Double = numCellConstStandResi.Value
            Select Case cbCellConstStandResi.SelectedIndex
                Case 0 'Ω
                    gConstCondu *= 1
                Case 1 'kΩ
                    gConstCondu *= 1000
                Case 2 'MΩ
                    gConstCondu *= 1000000
            End Select

            cellConst = gConstCondu * gConstResi

        End If


        sigma = numSig.Value
        'S/cm
        Select Case Me.cbResiDim.SelectedIndex
            Case 1
                sigma *= 0.01 '"S / m"
            Case 2
                sigma *= 0.001 '"mS / cm"
            Case 3
                sigma *= 0.00001 '"mS / m"
            Case 4
                sigma *= 0.000001 '"µS / cm"
            Case 5
                sigma *= 0.00000001 '"µS / m"

        End Select

        Dim results As New List(Of Result)

        results.Add(New Result("K", "1/cm", cellConst))
        ' With K = 1 per cm and sigma = 0.01 S/cm, R = 100 Ω, which is passed to GetResultList
        ' along with the exponent list. A sigma of zero gives an infinite Double.
        results.AddRange(Result.GetResultList("R", "Ω", New Integer() {0, -3, 3, 6, 9, 12}, 1 / sigma * cellConst))

        Return results
    End Function

    Public ReadOnly Property Title As String Implements ECComponent.Title
        Get
            Return "Resistance"
        End Get
    End Property

    Private Sub tcCellConstantCond_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcCellConstantCond.SelectedIndexChanged
        AdjustConduFormula()
    End Sub

    ''' <summary>
    ''' Shows the formula picture for the active tab; Case Else covers the standard-solution tab and
    ''' any later tab.
    ''' </summary>
    Private Sub AdjustConduFormula()
        Select Case tcCellConstantCond.SelectedIndex
            Case 0
                pbConductivityFormula.Image = My.Resources.Direct
            Case 1
                pbConductivityFormula.Image = My.Resources.ThicknessArea
            Case 2
                pbConductivityFormula.Image = My.Resources.DiaThickness
            Case Else
                pbConductivityFormula.Image = My.Resources.ConduStandard
        End Select
    End Sub

    ''' <summary>
    ''' Restores what GetPersistString wrote. A combo box is only reselected when its stored text is
    ''' an exact item, so unknown units keep the current selection.
    ''' </summary>
    Public Sub SetFromPersistString(PersistString As String) Implements ECComponent.SetFromPersistString

        Dim parts() = PersistString.Split(","c)

        Dim dic As New Dictionary(Of String, String)

        For Each part In parts
            Dim split = part.Split("="c)
            If split.Count = 2 Then
                ' A repeated key keeps the last value. Entries without exactly one "=" are
                ' skipped.
                dic(split(0)) = split(1)
            End If
        Next

        Dim en As Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture("en-US")
        Dim value As Double

        ' Parsing with en-US matches the format used when saving, so the decimal separator does
        ' not depend on the user's culture.
        If dic.ContainsKey("numConductivity") AndAlso Double.TryParse(dic("numConductivity"), Globalization.NumberStyles.Number Or Globalization.NumberStyles.AllowExponent, en, value) Then
            numCellConstStandCondu.Value = value
        End If

        For Each page As TabPage In tcCellConstantCond.TabPages
            ' Only combo boxes inside the tab pages are restored, which matches the set
            ' GetPersistString writes.
            For Each combo As ComboBox In Helpers.AllChildControls(page, GetType(ComboBox))
                If dic.ContainsKey(combo.Name) Then
                    If combo.Items.Contains(dic(combo.Name)) Then
                        combo.SelectedItem = dic(combo.Name)
                    End If
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Produces "numConductivity=value" followed by ",name=item" for each combo box in the tab
    ''' pages that has a selection.
    ''' </summary>
    Public Function GetPersistString() As String Implements ECComponent.GetPersistString

        Dim sb As New Text.StringBuilder
        sb.Append("numConductivity")
        sb.Append("=")
        Dim en As Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture("en-US")
        sb.Append(Me.numCellConstStandCondu.Value.ToString(en))

        For Each page As TabPage In tcCellConstantCond.TabPages
            For Each combo As ComboBox In Helpers.AllChildControls(page, GetType(ComboBox))
                If combo.SelectedItem IsNot Nothing Then
                    ' The builder already holds the numConductivity pair, so each combo pair gets
                    ' a leading comma.
                    If sb.Length > 0 Then sb.Append(",")
                    sb.Append(combo.Name)
                    sb.Append("=")
                    sb.Append(combo.SelectedItem.ToString)
                End If
            Next
        Next

        Return sb.ToString()

    End Function


End Class
