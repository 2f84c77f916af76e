Public Class ScaleComponent
    Implements ECComponent

    Public ReadOnly Property Title As String Implements ECComponent.Title
        Get
            Return "Potential Scales"
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        'Change size depending on DPI
        Dim ScaleFactor As Double
        Using g As Graphics = Me.CreateGraphics
            ' Designer widths assume 96 DPI. At 144 DPI the factor is 1.5, so a 44 px box becomes
            ' 66 px.
            ScaleFactor = g.DpiX / 96.0F
        End Using

        Dim ChildControls As List(Of Control) = OtherTools.GetAllChildControls(Me)
        For Each ctrl In ChildControls
            If TypeOf (ctrl) Is GeneralTools.NumericInputbox Then
                With DirectCast(ctrl, GeneralTools.NumericInputbox)
                    'Scale size of textboxes
                    .Width *= ScaleFactor
                    'attach a handler to TextChanged
                    AddHandler .TextChanged, Sub(s As Object, e As EventArgs) RaiseEvent ResultChanged(Me, New EventArgs)
                End With
            Else
                If TypeOf (ctrl) Is ComboBox Then 'ComboBoxen
                    With DirectCast(ctrl, ComboBox)
                        AddHandler .SelectedIndexChanged, Sub(s As Object, e As EventArgs) RaiseEvent ResultChanged(Me, New EventArgs)
                        ' This runs before anyone can subscribe, so the ResultChanged it raises
                        ' reaches no handler.
                        .SelectedIndex = 0
                    End With
                ElseIf TypeOf (ctrl) Is RadioButton Then 'RadioButtons
                    With DirectCast(ctrl, RadioButton)
                        AddHandler .CheckedChanged, Sub(s As Object, e As EventArgs)
                                                        If .Checked Then RaiseEvent ResultChanged(Me, New EventArgs)
                                                    End Sub
                    End With
                End If
            End If
        Next

    End Sub

    Public Event ResultChanged As EventHandler Implements ECComponent.ResultChanged

    Public Function GetResults() As List(Of Result) Implements ECComponent.GetResults
        ' With one shared point on each scale, the slope m is always +1 (proportional) or -1
        ' (antiproportional), so the division never divides by zero.
        Dim VP1 = numVoltScale1.Value
        Dim V1 = VP1 + 0.5
        Dim VP2 = numVoltScale2.Value
        Dim V2 As Double
        If cbScaling.SelectedIndex = 0 Then 'proportional
            V2 = VP2 + 0.5
        Else
            V2 = VP2 - 0.5
        End If

        'V1 = m * VP1 + b
        'V2 = m * VP2 + b

        Dim m = (V2 - VP2) / (V1 - VP1)
        ' Proportional gives b = VP2 - VP1. For example, 0.2 V and 0.5 V give b = 0.3, so 1.0 V on
        ' Scale 1 reads 1.3 V on Scale 2. Antiproportional gives b = VP1 + VP2 = 0.7, so 1.0 V
        ' reads -0.3 V.
        Dim b = V2 - m * V1

        Dim AskedResult As Double = 0
        If cbPotentialAskedScale.SelectedIndex = 0 Then
            AskedResult = m * numPotentialAsked.Value + b
        Else
            ' This inverts the mapping, turning a Scale 2 value back into Scale 1.
            AskedResult = (numPotentialAsked.Value - b) / m
        End If

        Scale1.Center = VP1
        Scale2.Center = VP2
        Scale2.IsAntiProportional = Not cbScaling.SelectedIndex = 0
        Return New List(Of Result) From {New Result("E", "V", AskedResult)}
    End Function

    Public Sub SetFromPersistString(PersistString As String) Implements ECComponent.SetFromPersistString

        Dim Values = PersistString.Split(","c)
        Dim Dict As New Dictionary(Of String, String)
        'Populate the dictionary of Name-values
        For Each Value As String In Values
            Dim NameValueString = Value.Split("="c)
            ' Entries without exactly one "=" are skipped. A repeated name keeps the last value.
            If NameValueString.Count = 2 Then Dict(NameValueString(0)) = NameValueString(1)
        Next

        'Iterate over all child controls of this component and set their values if a same named key in Dict was found
        Dim controls = Helpers.AllChildControls(Me, GetType(ComboBox))
        For Each cbx As ComboBox In controls
            ' Unknown item text leaves the current selection unchanged.
            If Dict.ContainsKey(cbx.Name) AndAlso cbx.Items.Contains(Dict(cbx.Name)) Then
                cbx.SelectedItem = Dict(cbx.Name)
            End If
        Next

    End Sub
    Public Function GetPersistString() As String Implements ECComponent.GetPersistString
        Dim result As New System.Text.StringBuilder
        'Iterate over all child controls of this component and collect their selected values as Name=Value pairs
        Dim controls = Helpers.AllChildControls(Me, GetType(ComboBox))
        For Each cbx As ComboBox In controls
            If cbx.SelectedItem IsNot Nothing Then
                If result.Length > 0 Then result.Append(",")
                result.Append(cbx.Name)
                result.Append("=")
                result.Append(cbx.SelectedItem.ToString)
            End If
        Next
        Return result.ToString
    End Function
End Class
