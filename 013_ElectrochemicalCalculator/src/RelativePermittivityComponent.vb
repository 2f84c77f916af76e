''' <summary>
''' Computes a material's relative permittivity from a measured capacitance and a cell constant, and
''' shows the result in a user control that serves as one calculator component. The constructor
''' wires every input control so that any edit raises ResultChanged, and the host then calls
''' GetResults to read the values again. GetResults gets the cell constant from whichever tab is
''' selected: a direct value, area and thickness, or diameter and thickness. It then applies εr =
''' C·k/ε0. GetPersistString and SetFromPersistString save and restore only the unit combo-box
''' selections on the cell-constant tabs, as comma-separated name=value pairs.
''' </summary>
Public Class RelativePermittivityComponent
    Implements ECComponent
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pbFormula.Image = My.Resources.RelativePermittivity

        'For scalling depending on screen resolution
        Dim scale As Double
        ' Scale is the screen DPI over the 96 DPI baseline, so at 144 DPI combo boxes are widened
        ' by a factor of 1.5.
        Using g As Graphics = Me.CreateGraphics()
            scale = g.DpiX / 96.0F
        End Using

        Dim ControlList As List(Of Control)
        ControlList = OtherTools.GetAllChildControls(Me)
        ' Each input kind gets a change handler that raises ResultChanged, so the host never has
        ' to poll for edits.
        For Each c As Control In ControlList
            If TypeOf c Is GeneralTools.NumericInputbox Then
                AddHandler DirectCast(c, GeneralTools.NumericInputbox).TextChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            ElseIf TypeOf c Is ComboBox Then
                Dim cb As ComboBox = DirectCast(c, ComboBox)
                cb.Width = cb.Width * scale
                AddHandler cb.SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
                ' The handler is attached before the default selection is set, so choosing unit
                ' index 0 already raises ResultChanged during construction.
                cb.SelectedIndex = 0
            ElseIf TypeOf c Is RadioButton Then
                Dim tr = DirectCast(c, RadioButton)
                AddHandler tr.CheckedChanged, Sub(s, e)
                                                  ' Switching radio buttons fires CheckedChanged on
                                                  ' both the old and the new button, and this check
                                                  ' makes only the newly checked one raise an event.
                                                  If tr.Checked = True Then
                                                      RaiseEvent ResultChanged(Me, New EventArgs)
                                                  End If
                                              End Sub
            ElseIf TypeOf (c) Is TabControl Then
                AddHandler DirectCast(c, TabControl).SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            End If
        Next
    End Sub
    Public Event ResultChanged(sender As Object, e As EventArgs) Implements ECComponent.ResultChanged
    Public Function GetResults() As List(Of Result) Implements ECComponent.GetResults
        Dim k As Double = numCellConstCond.Value
        If tcCellConstantCond.SelectedIndex = 0 Then
            ' Index 0 leaves the value unchanged, and the other entries are divided into the
            ' per-centimetre basis that the final ×100 expects.
            Select Case cbCellConstDim.SelectedIndex
                Case 1
                    k = k / 0.1
                Case 2
                    k = k / 100.0
                Case 3
                    k = k / 2.54
            End Select
        ElseIf tcCellConstantCond.SelectedIndex = 1 Then
            Dim A As Double = numArea.Value
            Dim d As Double = numThickness.Value
            ' Area is converted to square centimetres (in² uses 6.4516), and index 0 is left as
            ' entered.
            Select Case cbAreaDim.SelectedIndex
                Case 1
                    A = A * 0.01
                Case 2
                    A = A * 10000.0
                Case 3
                    A = A * 6.4516
            End Select
            ' In this list index 1 is the centimetre entry and is left unscaled, while index 0
            ' multiplies by 0.1.
            Select Case cbThicknessDim.SelectedIndex
                Case 0
                    d = d * 0.1
                Case 2
                    d = d * 100.0
                Case 3
                    d = d * 0.0001
                Case 4
                    d = d * 0.0000001
                Case 5
                    d = d * 0.0000000001
                Case 6
                    d = d * 2.54
            End Select
            ' A zero area gives a Double infinity here, not an exception.
            k = d / A
        ElseIf tcCellConstantCond.SelectedIndex = 2 Then
            Dim Dia As Double = numDiameter.Value
            Select Case cbDiaDim.SelectedIndex
                Case 0
                    Dia = Dia * 0.1
                Case 2
                    Dia = Dia * 100.0
                Case 3
                    Dia = Dia * 0.0001
                Case 4
                    Dia = Dia * 0.0000001
                Case 5
                    Dia = Dia * 0.0000000001
                Case 6
                    Dia = Dia * 2.54
            End Select
            Dim d As Double = NumThicknessDia.Value
            Select Case cbThicknessDiaDim.SelectedIndex
                Case 0
                    d = d * 0.1
                Case 2
                    d = d * 100.0
                Case 3
                    d = d * 0.0001
                Case 4
                    d = d * 0.0000001
                Case 5
                    d = d * 0.0000000001
                Case 6
                    d = d * 2.54
            End Select
            ' The cross-section is taken as a circle, π(Dia/2)², with both lengths in centimetres.
            k = d / (((Dia / 2) ^ 2) * Math.PI)
        End If
        ' Converts the per-centimetre cell constant to per metre, which matches the "1/m" label.
        k = k * 100
        Dim capa As Double = numCapacitance.Value
        ' Capacitance is reduced to farads, with each index a further factor of 1000 smaller.
        Select Case cbCapaDim.SelectedIndex
            Case 0
                capa = capa * 1
            Case 1
                capa = capa * 0.001
            Case 2
                capa = capa * 0.000001
            Case 3
                capa = capa * 0.000000001
            Case 4
                capa = capa * 0.000000000001
        End Select
        ' Uses ε0 = 8.854187e-12 F/m. For example, 1 cm² and 1 mm give k = 0.1/cm, which becomes
        ' 10/m, and 1 nF gives εr ≈ 1e-8/8.854187e-12 ≈ 1129.
        Dim er As Double = capa * k / 8.854187E-12

        Dim R As New List(Of Result)
        R.Add(New Result("K", "1/m", k))
        R.AddRange(Result.GetResultList("Eps_r", "", {0}, er))
        Return R
    End Function
    Public ReadOnly Property Title As String Implements ECComponent.Title
        Get
            Return "Relative Permittivity"
        End Get
    End Property

    Public Sub SetFromPersistString(PersistString As String) Implements ECComponent.SetFromPersistString
        Dim LoadDict As New Dictionary(Of String, String)
        ' Entries that do not split into exactly two parts are ignored, and for a repeated name
        ' the last value wins.
        Dim Elements As String() = PersistString.Split(",")
        For Each e In Elements
            Dim sPair = e.Split("=")
            If sPair.Count = 2 Then
                LoadDict(sPair(0)) = sPair(1)
            End If
        Next

        For Each tp As TabPage In tcCellConstantCond.TabPages
            For Each c_t As Control In Helpers.AllChildControls(tp, GetType(ComboBox))
                Dim c As ComboBox = DirectCast(c_t, ComboBox)
                ' A selection is restored only if the saved item still exists in that combo box,
                ' and setting it raises ResultChanged through the constructor's handler.
                If LoadDict.ContainsKey(c.Name) AndAlso c.Items.Contains(LoadDict(c.Name)) Then
                    c.SelectedItem = LoadDict(c.Name)
                End If
            Next
        Next
    End Sub

    Public Function GetPersistString() As String Implements ECComponent.GetPersistString
        Dim StrB As New Text.StringBuilder
        ' Writes name=item pairs in tab and control order, which is the same walk
        ' SetFromPersistString uses. Names and items must not contain commas or equals signs for
        ' the string to read back.
        For Each tp As TabPage In tcCellConstantCond.TabPages
            For Each c_t As Control In Helpers.AllChildControls(tp, GetType(ComboBox))
                Dim c As ComboBox = DirectCast(c_t, ComboBox)
                ' Combo boxes with no selection are left out rather than written with an empty
                ' value.
                If c.SelectedItem IsNot Nothing Then
                    If StrB.Length > 0 Then
                        StrB.Append(",")
                    End If
                    StrB.Append(c.Name)
                    StrB.Append("=")
                    StrB.Append(c.SelectedItem.ToString)
                End If
            Next
        Next
        Return StrB.ToString
    End Function
End Class
