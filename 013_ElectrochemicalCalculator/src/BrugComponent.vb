''' <summary>
''' Computes a capacitance from constant phase element parameters, either from Q, alpha and
''' resistances or from Q, alpha and a peak frequency, and serves it through the ECComponent
''' interface. The constructor wires numeric boxes, comboboxes, radio buttons and tab changes to
''' ResultChanged so the host can call GetResults again. GetResults reads the active tab, scales
''' each input by its unit combobox and applies the matching formula. UpdateImage shows the formula
''' picture for the same choices. The persist methods save and restore only the unit selections and
''' the serial or parallel choice, not the numeric values.
''' </summary>
Public Class BrugComponent
    Implements ECComponent

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Adjust Form for DPI awareness. 
        'Only necessary for controls with fixed width (like comboboxes).
        Dim s As Double
        Using g = CreateGraphics()
            ' Scale relative to 96 DPI; at 144 DPI s is 1.5, so a 100 pixel combobox becomes 150.
            s = g.DpiX / 96.0F
        End Using

        Dim c As List(Of Control)
        c = OtherTools.GetAllChildControls(Me)
        'Register the ResultChanged event at all input controls.
        For Each d As Control In c
            If TypeOf d Is GeneralTools.NumericInputbox Then
                AddHandler DirectCast(d, GeneralTools.NumericInputbox).TextChanged, Sub(a, b) RaiseEvent ResultChanged(Me, New EventArgs)
            ElseIf TypeOf d Is ComboBox Then
                With CType(d, ComboBox)
                    'Adjust comboboxes length for DPI-Awareness
                    .Width = CInt(.Width * s)
                    AddHandler .SelectedIndexChanged, Sub(a, b) RaiseEvent ResultChanged(Me, New EventArgs)
                    ' Set after the handler is attached, so ResultChanged can fire during
                    ' construction; index 0 leaves Q and resistances unscaled and means Hz for
                    ' cbOmega.
                    .SelectedIndex = 0
                End With
            ElseIf TypeOf d Is RadioButton Then
                With CType(d, RadioButton)
                    AddHandler .CheckedChanged, Sub(sender As Object, ev As EventArgs)
                                                    ' Only the newly checked button raises the event, so
                                                    ' switching between serial and parallel fires once
                                                    ' rather than twice.
                                                    If .Checked Then
                                                        RaiseEvent ResultChanged(Me, New EventArgs)
                                                    End If
                                                End Sub
                End With
            ElseIf TypeOf d Is TabControl Then
                AddHandler DirectCast(d, TabControl).SelectedIndexChanged, Sub(a, b) RaiseEvent ResultChanged(Me, New EventArgs)
            End If
        Next
    End Sub

    Public Event ResultChanged(sender As Object, e As EventArgs) Implements ECComponent.ResultChanged
    Public Function GetResults() As List(Of Result) Implements ECComponent.GetResults
        Dim brugCapcitance As Double = 0.0
        ' Q & Alpha
        If tcCPEType.SelectedIndex = 0 Then
            Dim Q As Double = numQ1.Value
            ' Index 0 keeps Q as entered; 1, 2 and 3 scale by milli, micro and nano, so 5 at index
            ' 2 becomes 5e-6.
            Select Case cbQ1dim.SelectedIndex
                Case 1
                    Q *= 10 ^ -3
                Case 2
                    Q *= 10 ^ -6
                Case 3
                    Q *= 10 ^ -9
            End Select
            Dim alpha As Double = numAlpha1.Value
            Dim RParallel As Double = numRParallel.Value
            ' Index 1 multiplies by 1e3 and index 2 by 1e6; e.g. 2 at index 1 gives 2000.
            Select Case cbRParallelDim.SelectedIndex
                Case 1
                    RParallel *= 10 ^ 3
                Case 2
                    RParallel *= 10 ^ 6

            End Select
            Dim Rel As Double = numREl.Value
            Select Case cbRElUnit.SelectedIndex
                Case 1
                    Rel *= 10 ^ 3
                Case 2
                    Rel *= 10 ^ 6

            End Select

            If rbParallel.Checked Then
                ' Parallel form combines both resistances as reciprocals; with alpha 1 the
                ' exponent 1 - alpha is 0, the denominator is 1 and the result is Q. A zero
                ' resistance makes its reciprocal infinite in Double arithmetic.
                brugCapcitance = (Q / (Rel ^ -1.0 + RParallel ^ -1.0) ^ (1.0 - alpha)) ^ (1.0 / alpha)
            Else
                ' Serial form uses only RParallel; Rel is read but not used here.
                brugCapcitance = ((Q) / (RParallel ^ (alpha - 1.0))) ^ (1.0 / alpha)
            End If

        Else
            ' Omega max & Q


            Dim Q As Double = numQ2.Value
            Select Case cbQ2dim.SelectedIndex
                Case 1
                    Q *= 10 ^ -3
                Case 2
                    Q *= 10 ^ -6
                Case 3
                    Q *= 10 ^ -9
            End Select
            Dim alpha = numalpha2.Value
            Dim OmegaMax = numOmega.Value

            ' Index 0 treats the entry as Hz and turns it into angular frequency, so 10 becomes
            ' about 62.83; other indices use the value unchanged.
            Select Case cbOmega.SelectedIndex
                Case 0
                    OmegaMax *= 2 * Math.PI ' (in Hz)
            End Select
            ' With alpha 1 the exponent is 0 and the capacitance equals Q.
            brugCapcitance = Q * OmegaMax ^ (alpha - 1.0)
        End If

        Dim retVal = New List(Of Result)
        ' The value is passed in farads with the prefix exponents -9, -6, -3 and 0.
        retVal.AddRange(Result.GetResultList("C", "F", {-9, -6, -3, 0}, brugCapcitance))
        Return retVal

    End Function

    Public ReadOnly Property Title As String Implements ECComponent.Title
        Get
            Return "CPE Capacitance"
        End Get
    End Property
    Private Sub UpdateImage()
        If tcCPEType.SelectedIndex = 0 Then
            If rbSerial.Checked Then
                pbBrugFormel.Image = My.Resources.Brug1
            Else
                pbBrugFormel.Image = My.Resources.Brug2
            End If
        Else
            pbBrugFormel.Image = My.Resources.Brug3
        End If
    End Sub
    ''' <summary>
    ''' One handler for both radio buttons and the tab keeps the picture matched to the formula
    ''' GetResults uses.
    ''' </summary>
    Private Sub rbSerial_CheckedChanged(sender As Object, e As EventArgs) Handles rbSerial.CheckedChanged, rbParallel.CheckedChanged, tcCPEType.SelectedIndexChanged
        UpdateImage()
    End Sub

    Public Sub SetFromPersistString(PersistString As String) Implements ECComponent.SetFromPersistString
        Dim vals = PersistString.Split(","c)
        ' A string with fewer than six fields is ignored. Any first field other than PARALLEL
        ' selects serial.
        If vals.Count < 6 Then Exit Sub
        If vals(0) = "PARALLEL" Then
            rbParallel.Checked = True
        Else
            rbSerial.Checked = True
        End If
        ' Fields 1 to 5 follow the order GetPersistString writes them; a changed selection can
        ' raise ResultChanged through the constructor's handlers.
        cbQ1dim.SelectedItem = vals(1)
        cbRParallelDim.SelectedItem = vals(2)
        cbRElUnit.SelectedItem = vals(3)
        cbQ2dim.SelectedItem = vals(4)
        cbOmega.SelectedItem = vals(5)

    End Sub


    Public Function GetPersistString() As String Implements ECComponent.GetPersistString
        Dim retVal As New System.Text.StringBuilder
        retVal.Append(If(rbParallel.Checked, "PARALLEL", "SERIAL"))
        ' SelectedItem is not Nothing here because the constructor gives every combobox index 0.
        retVal.Append("," & cbQ1dim.SelectedItem.ToString)
        retVal.Append("," & cbRParallelDim.SelectedItem.ToString)
        retVal.Append("," & cbRElUnit.SelectedItem.ToString)
        retVal.Append("," & cbQ2dim.SelectedItem.ToString)
        retVal.Append("," & cbOmega.SelectedItem.ToString)

        Return retVal.ToString
    End Function

End Class
