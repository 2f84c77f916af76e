''' <summary>
''' Calculator panel with four tabbed conversions: mass from volume, concentration and molar mass;
''' concentration from mass, molar mass and volume; volume from mass and density; and mass from
''' volume and density. The constructor wires each numeric box, combo box, radio button and tab
''' control among the child controls so that a change raises ResultChanged, and GetResults then
''' computes for whichever tab is selected. The unit combo boxes decide a factor that scales each
''' input before its formula runs. GetPersistString and SetFromPersistString save and restore only
''' the chosen unit texts, as comma-separated Name=item pairs.
''' </summary>
Public Class ConcentrationComponent
    Implements ECComponent
    Public Sub New()

        ' Diese Methode wird vom Designer benötigt.
        InitializeComponent()
        Dim zoomFactor As Double
        Using gr = CreateGraphics()
            ' Screen DPI over the 96 DPI baseline, so 144 DPI gives 1.5; it is used only to widen
            ' the combo boxes.
            zoomFactor = gr.DpiX / 96
        End Using
        For Each c As Control In OtherTools.GetAllChildControls(Me)
            If TypeOf c Is GeneralTools.NumericInputbox Then
                AddHandler DirectCast(c, GeneralTools.NumericInputbox).TextChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            ElseIf TypeOf c Is ComboBox Then
                With DirectCast(c, ComboBox)
                    .Width *= zoomFactor
                    AddHandler .SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
                    ' Set after the handler is attached, so selecting the first unit also raises
                    ' ResultChanged once for each combo box.
                    .SelectedIndex = 0
                End With
            ElseIf TypeOf c Is RadioButton Then
                With DirectCast(c, RadioButton)
                    AddHandler .CheckedChanged, Sub(s, e)
                                                    ' Only the newly checked button raises the event, so
                                                    ' switching within a group fires once, not twice.
                                                    If .Checked Then RaiseEvent ResultChanged(Me, New EventArgs)
                                                End Sub
                End With
            ElseIf TypeOf c Is TabControl Then
                AddHandler DirectCast(c, TabControl).SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            End If
        Next

    End Sub

    Public Event ResultChanged As EventHandler Implements ECComponent.ResultChanged

    Public Function GetResults() As System.Collections.Generic.List(Of Result) Implements ECComponent.GetResults
        Dim ResultList As New List(Of Result)
        ' The selected tab picks the formula; any index other than 0, 1 or 2 falls to the last
        ' branch.
        If tcMain.SelectedIndex = 0 Then
            Dim Molar = numM.Value
            Dim conc = numc.Value
            Dim V = numV.Value
            Select Case cbVDim.SelectedIndex
                Case 1
                    V = V * 1000
                Case 2
                    V = V * 0.001
            End Select
            Select Case cbcdim.SelectedIndex
                Case 1 ' mol/L
                    conc = conc * 1000
            End Select
            ' Concentration is first brought to the index 0 unit by multiplying mol/L by 1000.
            ' Example: V 2, c 0.5 mol/L becoming 500, M 58.44 gives 2 × 500 × 58.44 × 0.000001 =
            ' 0.05844 g.
            Dim m = V * conc * Molar * 0.000001 'get g
            ResultList.AddRange(Result.GetResultList("m", "g", {0, -3, 3, -6}, m))
            Return ResultList
        ElseIf tcMain.SelectedIndex = 1 Then
            Dim Molar = numCfmM.Value
            Dim mass = numCfmmass.Value
            Dim V = numCfmV.Value
            Select Case cbCfmVunit.SelectedIndex
                Case 1
                    V = V * 1000
                Case 2
                    V = V * 0.001
            End Select
            Select Case cbCfmMassUnit.SelectedIndex
                Case 1
                    mass = mass * 0.001
                Case 2
                    mass = mass * 1000
            End Select
            ' Example: mass 5.844, M 58.44, V 100 gives 5.844 / 58.44 / 100 × 1000 = 1 mol/L, and
            ' the second result shows 1000.
            Dim c = mass / Molar / V * 1000
            ResultList.Add(New Result("c =", "mol/L", c))
            ResultList.Add(New Result("c =", "mol/m³ = mmol/L", 1000 * c))
            Return ResultList

        ElseIf tcMain.SelectedIndex = 2 Then
            Dim m = numm1.Value
            Dim rho = numrho1.Value
            Select Case cbm1dim.SelectedIndex
                Case 1
                    m = m * 0.001
                Case 2
                    m = m * 1000
            End Select
            Select Case cbRhoDim.SelectedIndex
                Case 1 ' g/L
                    rho = rho * 0.001
                Case 2 ' g/m³
                    rho = rho * 0.000001
                Case 3 ' kg/m³
                    ' g/L and kg/m³ are the same density, which is why this uses the same factor
                    ' as case 1.
                    rho = rho * 0.001
            End Select
            ' Example: m 10, rho 1 gives 10 / 1 / 1000 = 0.01 L.
            Dim v = m / rho / 1000 ' to get L
            ResultList.AddRange(Result.GetResultList("V", "L", {-3, 0, -6}, v))
            Return ResultList
        Else
            Dim v = numV2.Value
            Dim rho = numRho2.Value

            Select Case cbV2dim.SelectedIndex
                Case 1
                    v = v * 0.001
                Case 2
                    v = v * 1000
                Case 3
                    v = v * 1000000
            End Select

            Select Case cbRho2Dim.SelectedIndex
                Case 1 ' g/L
                    rho = rho * 0.001
                Case 2 ' g/m³
                    rho = rho * 0.000001
                Case 3 ' kg/m³
                    rho = rho * 0.001
            End Select
            ' Unlike the volume tab, the product is taken as grams with no extra factor, so v 2
            ' and rho 3 give 6.
            Dim m = v * rho
            ResultList.AddRange(Result.GetResultList("m", "g", {0, -3, 3, -6}, m))
            Return ResultList
        End If
    End Function

    Public ReadOnly Property Title As String Implements ECComponent.Title
        Get
            Return "Concentrations"
        End Get
    End Property

    Public Sub SetFromPersistString(ByVal PersistString As String) Implements ECComponent.SetFromPersistString
        Dim splitPersistString() = PersistString.Split(","c)
        Dim PSDictionary As New Dictionary(Of String, String)
        For Each kv In splitPersistString
            ' Only the first "=" separates, so unit texts such as "mL=cm³" stay whole.
            Dim splitkv() = kv.Split(New Char() {"="c}, 2)
            If splitkv.Count = 2 Then
                ' Pairs without "=" are ignored, and so are items whose text contains ','. A
                ' repeated name keeps the last value.
                PSDictionary(splitkv(0)) = splitkv(1)
            End If
        Next
        ' Only combo boxes found on the tab pages are restored. A name that is missing from the
        ' string, or a text that is not among the box's items, leaves that box's current
        ' selection. Each change made here raises ResultChanged through the constructor's handler.
        For Each tp As TabPage In tcMain.TabPages
            Dim allCBs = Helpers.AllChildControls(tp, GetType(ComboBox))
            For Each cb As ComboBox In allCBs
                If PSDictionary.ContainsKey(cb.Name) Then
                    If cb.Items.Contains(PSDictionary.Item(cb.Name)) Then
                        cb.SelectedItem = PSDictionary.Item(cb.Name)
                    End If
                End If
            Next
        Next
    End Sub

    Public Function GetPersistString() As String Implements ECComponent.GetPersistString
        Dim sb As New Text.StringBuilder
        ' Walks the same tab pages as SetFromPersistString, so the names written here are the ones
        ' it looks up. Boxes with no selection are left out.
        For Each tp As TabPage In tcMain.TabPages
            Dim allCBs = Helpers.AllChildControls(tp, GetType(ComboBox))
            For Each cb As ComboBox In allCBs
                If cb.SelectedItem IsNot Nothing Then
                    ' The comma goes only between pairs, so the string has no leading or trailing
                    ' separator.
                    If sb.Length > 0 Then
                        sb.Append(",")
                    End If
                    sb.Append(cb.Name)
                    sb.Append("=")
                    sb.Append(cb.SelectedItem.ToString)
                End If
            Next
        Next
        Return sb.ToString
    End Function
End Class
