''' <summary>
''' Builds a tabbed window that hosts one calculator component per listed type, shows the selected
''' tab's results in a grid, and stores every component's state and the always-on-top flag in
''' application settings. The constructor creates each component by reflection and adds it to its
''' own tab. It wires each component's ResultChanged event to save settings and refresh the grid,
''' then restores the saved state. The DontSave flag stays True for the whole constructor, so
''' creating components and restoring their state never writes settings back. Settings are stored as
''' Title::state entries joined by %%.
''' </summary>
Public Class NewMainForm
    Property AlwaysOnTop As Boolean
        Get
            Return _AlwaysOnTop
        End Get
        Set(value As Boolean)
            _AlwaysOnTop = value
            Me.TopMost = value
            ' The checkbox's CheckedChanged handler calls this setter again, and this guard stops
            ' that round trip after one pass.
            If value <> cbAlwaysOnTop.Checked Then cbAlwaysOnTop.Checked = value
            ' Skipped while the constructor is loading, so the saved state is not overwritten
            ' halfway through a restore.
            If Not (DontSave) Then
                SaveSettings()
            End If
        End Set
    End Property
    Sub New()
        ' Kept True until the end of the constructor, because components can raise ResultChanged
        ' while they are built or restored.
        DontSave = True
        InitializeComponent()
        ' The order of this array sets the tab order and the order of entries in the saved
        ' settings string.
        Calculators = New Type() {GetType(ConductivityComponent), GetType(Resistance),
                                  GetType(BrugComponent), GetType(ConcentrationComponent),
                                  GetType(ScaleComponent), GetType(RelativePermittivityComponent),
                                  GetType(AboutComponent)}
        CalculatorObjects = New List(Of ECComponent)

        For Each Calc As Type In Calculators
            ' Each type needs a parameterless constructor and must derive from both ECComponent
            ' and Control, or the casts below throw.
            Dim NewCalcObj As Object = Activator.CreateInstance(Calc)
            Dim page As New TabPage
            page.Text = CType(NewCalcObj, ECComponent).Title
            ' The grid always shows the selected tab, so a change on a hidden tab still triggers a
            ' redraw of the visible results.
            AddHandler CType(NewCalcObj, ECComponent).ResultChanged, Sub(s, e)
                                                                         If Not (DontSave) Then
                                                                             SaveSettings()
                                                                         End If
                                                                         UpdateResults()
                                                                     End Sub
            page.Controls.Add(NewCalcObj)
            CType(NewCalcObj, Control).Dock = DockStyle.Fill
            CType(NewCalcObj, Control).ForeColor = Color.MediumBlue
            CType(NewCalcObj, Control).BackColor = Color.White
            ' The Tag links the page to its component, and GetCurrentComponent reads it back.
            page.Tag = NewCalcObj
            CalculatorObjects.Add(NewCalcObj)
            TabControl1.TabPages.Add(page)
        Next
        ' Runs only after every tab exists, because LoadSettings matches entries by Title and
        ' requires as many entries as components.
        LoadSettings()
        UpdateResults()
        DontSave = False
    End Sub
    Private Function GetCurrentComponent() As ECComponent
        ' If no tab is selected, SelectedTab is Nothing and reading Tag throws.
        Return CType(TabControl1.SelectedTab.Tag, ECComponent)
    End Function
    Private Sub UpdateResults()
        ' The rows are rebuilt from scratch from the current component's GetResults.
        ResultBindingSource.Clear()
        Dim comp = GetCurrentComponent()
        Dim res = comp.GetResults
        For Each r In res
            ResultBindingSource.Add(r)
        Next
    End Sub
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' Column 1 holds the bound Result's Value, so the raw Double is replaced with text from
        ' OtherTools.GetNumberFormatted.
        If e.ColumnIndex = 1 Then
            'Number formatting value column
            Dim res As Result = DataGridView1.Rows.Item(e.RowIndex).DataBoundItem
            e.Value = OtherTools.GetNumberFormatted(res.Value)
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        UpdateResults()
    End Sub

#Region "Config Save and Load"
    Private Sub SaveSettings()

        ' For example, two components give "A::x%%B::y". There is no trailing separator, because
        ' the Last check skips it after the final entry.
        Dim newstr As New System.Text.StringBuilder
        For Each comp As ECComponent In CalculatorObjects
            newstr.Append(comp.Title)
            newstr.Append("::")
            newstr.Append(comp.GetPersistString)
            If comp IsNot CalculatorObjects.Last Then
                newstr.Append("%%")
            End If
        Next
        My.Settings.WindowSettings = newstr.ToString
        My.Settings.Topmost = AlwaysOnTop
        My.Settings.Save()
    End Sub

    Private Sub LoadSettings()
        If Not String.IsNullOrEmpty(My.Settings.WindowSettings) Then
            ' Split yields one string per component entry, and an empty entry list never reaches
            ' this point.
            Dim splitstr() As String = Split(My.Settings.WindowSettings, "%%")
            ' A different entry count, for example after the type list changed, ignores all stored
            ' state, including the topmost flag.
            If splitstr.Count = CalculatorObjects.Count Then
                Dim settingsDict As New Dictionary(Of String, String)
                For Each st In splitstr
                    ' The limit of 2 keeps any "::" inside the state, so "Scale::a::b" gives the
                    ' key "Scale" and the value "a::b".
                    Dim kvp() As String = Split(st, "::", 2)
                    ' A single malformed entry abandons the whole restore, including the topmost
                    ' flag.
                    If kvp.Count <> 2 Then Exit Sub
                    ' With duplicate titles the first entry wins.
                    If Not (settingsDict.ContainsKey(kvp(0))) Then
                        settingsDict.Add(kvp(0), kvp(1))
                    End If
                Next
                For Each comp As ECComponent In CalculatorObjects
                    If settingsDict.ContainsKey(comp.Title) Then
                        comp.SetFromPersistString(settingsDict.Item(comp.Title))
                    End If
                Next
                ' The setter does not save here, because DontSave is still True during
                ' construction.
                AlwaysOnTop = My.Settings.Topmost
            End If
        End If
    End Sub


    Private Calculators As Type()
    Private CalculatorObjects As List(Of ECComponent)
#End Region


    Private DontSave As Boolean
    Private _AlwaysOnTop As Boolean

    Private Sub cbAlwaysOnTop_CheckedChanged(sender As Object, e As EventArgs) Handles cbAlwaysOnTop.CheckedChanged
        ' The setter writes back to the checkbox only when the value differs, which ends the event
        ' loop.
        AlwaysOnTop = Me.cbAlwaysOnTop.Checked
    End Sub
End Class
