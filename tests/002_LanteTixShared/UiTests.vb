Imports System.IO
Imports LanteTix.MathNG.EISModels
Imports LanteTix_Shared.EISModels
Imports LanteTix_Shared.EISModels.Controls.ModelBuilder
Imports LanteTix_Shared.EISModels.Controls.ModelLibrary
Imports LanteTix_Shared.EISModels.Controls.TLM
Imports LanteTix_Shared.GraphStylesv2
Imports LanteTix_Shared.GraphStylesv2.Designers
Imports LanteTix_Shared.ImpedanceGraphing
Imports LibraryFile = quasaNia.EquivalentCircuitv2.ModelLibrary.LibraryFile
Imports Xunit

' Dialogs and controls driven as a user would, on the X display of the test run.
Public Class UiTests

    Private Shared ReadOnly Provider As New EISModelProvider(New DoubleCircuitElementFactory)

    Friend Shared Function Find(Of T As Control)(root As Control, Optional name As String = Nothing) As T
        For Each c As Control In root.Controls
            If TypeOf c Is T AndAlso (name Is Nothing OrElse c.Name = name) Then Return DirectCast(c, T)
            Dim inner = Find(Of T)(c, name)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ' A left click as the mouse gives it; the buttons here take no focus, so PerformClick does nothing.
    Friend Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    <Fact>
    Public Sub ModelProviderParsesPrintsAndDrawsAModel()
        Dim model = Provider.Parse("R-(R)(C)")
        Assert.Equal("R-(R)(C)", Provider.Print(model))
        Assert.Equal(3, Provider.GetElementBounds(model, 1, False).Count)
        Dim size = Provider.MeasureModelImage(model, 2)
        Using image = DirectCast(Provider.GetModelImage(model, 2, Color.White), Bitmap)
            Assert.Equal(size.Width + 3, image.Width)
            Dim dark = Enumerable.Range(0, image.Width).SelectMany(Function(x) Enumerable.Range(0, image.Height).Select(Function(y) image.GetPixel(x, y))).Count(Function(c) c.GetBrightness < 0.5)
            Assert.True(dark > 50, "dark pixels: " & dark)
        End Using
        ' Names are drawn down to the smallest scale.
        Provider.GetModelImage(model, 0.1, Nothing, Nothing, True).Dispose()
        Dim svg = Provider.GetSVGImage(model, 1, Nothing)
        Assert.StartsWith("<svg", svg.Substring(svg.IndexOf("<svg")))
        Assert.True(svg.Split({"<rect"}, StringSplitOptions.None).Length > 3, svg)
    End Sub

    Private Shared Function Library(ParamArray models As LibraryModel()) As String
        Dim file = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".xml")
        Call New ModelLibraryLoader(New LibraryFile(file, False)).SaveModels(models)
        Return file
    End Function

    <Fact>
    Public Sub ModelBuilderTakesClickedGroupsAndLibraryModels()
        Dim builtin = Library(New LibraryModel With {.Model = "R-(R)(P)-W", .Group = "Mine"})
        Using f As New Form With {.Size = New Size(900, 600)}, builder As New ModelBuilder With {.Dock = DockStyle.Fill}
            f.Controls.Add(builder)
            builder.Setup(Provider, builtin, Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".xml"))
            f.Show()
            Assert.Equal("R-(R)(C)", builder.Model)
            ' The element buttons show in full above the group buttons.
            Dim elements = Find(Of FlowLayoutPanel)(builder, "flpMainButtons")
            Assert.True(elements.Height >= elements.Controls(0).Bottom, "element area height: " & elements.Height)
            ' An empty box has no element at the caret.
            builder.Model = ""
            Assert.Equal("", Find(Of ModelInputBox)(builder).ElementAtCursor)
            builder.Model = "R"
            Click(Find(Of Button)(builder, "btnRCpar"))
            Assert.Equal("R-(R)(C)", builder.Model)
            Click(Find(Of Button)(builder, "btnRPser"))
            Assert.Equal(Provider.Print(Provider.Parse(builder.Model)), Find(Of TextBox)(builder, "tbOptimized").Text)
            Assert.True(builder.OKButton.Enabled, builder.Model)
            ' A left click on a library tile puts its model into the box.
            Click(Find(Of DisplayModel)(builder))
            Assert.Equal("R-(R)(P)-W", builder.Model)
        End Using
        IO.File.Delete(builtin)
        ' A library file that cannot be parsed is kept as it is when a model is added.
        Dim broken = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".xml")
        IO.File.WriteAllText(broken, "<?xml version=""1.0""?><SerializedModelLibrary><Models><LibraryModel><M>R</M>")
        Assert.False(New ModelLibraryLoader(New LibraryFile(broken, True)).AddModel(New LibraryModel With {.Model = "RC", .Group = "G"}))
        Assert.EndsWith("<M>R</M>", IO.File.ReadAllText(broken))
        IO.File.Delete(broken)
        ' An empty library lists no categories and no rows.
        Using l As New ModelList
            l.ShowModels(New List(Of LibraryModel))
            Assert.Equal(0, Find(Of DataGridView)(l).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TlmWizardBuildsUserDefinedAndLibraryCircuits()
        Using wizard As New TLMWizard(Provider, "", "")
            wizard.Circuit = "Tlmx[R,(R)(C),(R)(P),0,inf]"
            Assert.Equal("Tlmx[R,(R)(C),(R)(P),0,inf]", wizard.Circuit)
            Provider.Parse(wizard.Circuit)
            For Each d As quasaNia.EquivalentCircuitv2.TLMDescriptions.TLMDescription In {New quasaNia.EquivalentCircuitv2.TLMDescriptions.TLMDescription_Tlmqo,
                                                                                       New quasaNia.EquivalentCircuitv2.TLMDescriptions.TLMDescription_Bs}
                wizard.Circuit = d.Circuit
                Assert.Equal(d.Circuit, wizard.Circuit)
                Provider.Parse(wizard.Circuit)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SelectModelReturnsTheCheckedModelsOfALibraryFile()
        Dim file = Library(New LibraryModel With {.Model = "R-(R)(C)", .Group = "A"}, New LibraryModel With {.Model = "RC", .Group = "B"},
                           New LibraryModel With {.Model = "R-(R)(P)", .Group = "A"})
        Using dlg As New SelectModel(Nothing)
            dlg.ListModels(New ModelLibraryLoader(New LibraryFile(file, False)).LoadLibrary.Models)
            dlg.Show()
            ' Checking a group checks its models.
            Find(Of TreeView)(dlg).Nodes(0).Nodes(0).Checked = True
            Assert.Equal({"R-(R)(C)", "R-(R)(P)"}, dlg.GetSelectedModels.Select(Function(m) m.Model).OrderBy(Function(m) m))
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub EveryLicenceEntryShowsItsText()
        ' The menu reads Licenses/ beside the running program, here the test runner: the folder the
        ' build puts beside this assembly is lent to it.
        Dim dir = Path.Combine(Application.StartupPath, "Licenses")
        Dim lent = Not Directory.Exists(dir)
        FileIO.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Licenses"), dir, True)
        Try
            Using menu As New LanteTix_Shared.UserInterface.LicenseContextMenu
                For Each item In menu.Items.OfType(Of ToolStripMenuItem).Where(Function(i) i.Enabled)
                    Dim text = ""
                    AnswerDialog(Function(f) f.Text = "License", Sub(f)
                                                                     text = Find(Of RichTextBox)(f).Text
                                                                     f.Close()
                                                                 End Sub)
                    item.PerformClick()
                    Assert.StartsWith(item.Text, text)
                Next
            End Using
        Finally
            If lent Then Directory.Delete(dir, True)
        End Try
    End Sub

    ' Acts on the next modal dialog that fits, as a user would, from a timer of its message loop.
    Friend Shared Sub AnswerDialog(fits As Func(Of Form, Boolean), act As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso fits(f))
                               If dlg Is Nothing Then Return
                               t.Dispose()
                               act(dlg)
                           End Sub
        t.Start()
    End Sub

    Private Shared Sub AnswerDesignerDialog(act As Action(Of Form))
        AnswerDialog(Function(f) TypeOf f Is DefaultDesignerForm, Sub(dlg)
                                                                     Try
                                                                         act(dlg)
                                                                     Finally
                                                                         Click(Find(Of Button)(dlg, "BtnOK"))
                                                                     End Try
                                                                 End Sub)
    End Sub

    ' Types the file name into Mono's save dialog and presses Save.
    Friend Shared Sub AnswerSaveDialog(file As String)
        AnswerDialog(Function(f) f.Text = "Save As", Sub(dlg)
                                                         dlg.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                                         dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                                     End Sub)
    End Sub

    <Fact>
    Public Sub StyleEditorsReturnTheDesignedStyleThatThenAppliesToAGraph()
        Dim plot = New DefaultStyles.LanteTixDefaultStyle().PlotStyles(0)
        Dim series = plot.SeriesStylesY1(0).Duplicate
        AnswerDesignerDialog(Sub(f) Find(Of SeriesDesigner)(f).Controls.OfType(Of TableLayoutPanel).Single.Controls.OfType(Of NumericUpDown).First.Value = 11)
        Assert.True(DesignTools.EditSeriesStyle(New GraphStyleControlFactory, Nothing, plot.GraphAreaStyle, 1, series))
        Dim area = plot.GraphAreaStyle.Duplicate
        AnswerDesignerDialog(Sub(f) Find(Of GraphAreaStyleDesigner)(f).Controls.OfType(Of TableLayoutPanel).Single.Controls.OfType(Of TextBox).First.Text = "Designed")
        Assert.True(DesignTools.EditOuterStyle(New GraphStyleControlFactory, Nothing, area, 1, area))
        Assert.Equal(plot.SeriesStylesY1(0).LineColor.ToGDI, series.LineColor.ToGDI)
        Using graph As New JwGraphGS
            Dim s = graph.Series.AddSeries(prilarix.jwGraph.Series.enumSeriesType.Line, prilarix.jwGraph.Axis.enumAxisLocation.Primary)
            series.ApplyStyle(s)
            area.Apply(graph)
            Assert.Equal(11, s.MarkerSize)
            Assert.Equal("Designed", graph.Title.Title)
        End Using
    End Sub

    <Fact>
    Public Sub SeriesStyleListTakesAClickOnTheEditHeader()
        Using f As New Form, editor As New SeriesStyleCollectionEditor With {.Dock = DockStyle.Fill}
            f.Controls.Add(editor)
            editor.Bind(New DefaultStyles.LanteTixDefaultStyle().PlotStyles(0).SeriesStylesY1, New GraphStyleControlFactory)
            f.Show()
            Dim grid = Find(Of DataGridView)(editor)
            Assert.Equal("ColEdit", grid.Columns(0).Name)
            ' A click on the header text of the Edit column comes with row index -1 (Mono's grid
            ' does not pass it on, so the handler is called as the grid does on Windows).
            GetType(SeriesStyleCollectionEditor).GetMethod("HandleCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
                editor, {grid, New DataGridViewCellEventArgs(0, -1)})
        End Using
    End Sub

    <Fact>
    Public Sub GraphStyleDesignerEditsAPlotStyleThatThenScalesTheGraph()
        Using f As New Form, designer As New GraphStyleDesigner With {.Dock = DockStyle.Fill}
            f.Controls.Add(designer)
            designer.AcceptFactory(New GraphStyleControlFactory)
            designer.SelectedStyle = New DefaultStyles.LanteTixDefaultStyle
            f.Show()
            ' "Edit..." on the first plot style.
            AnswerDesignerDialog(Sub(dlg) Find(Of NumericUpDown)(dlg, "NumScalingFactor").Value = 2)
            GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
                Find(Of DataGridView)(designer), {New DataGridViewCellEventArgs(2, 0)})
            Dim plot = designer.SelectedStyle.PlotStyles(0)
            Using graph As New JwGraphGS
                plot.Apply(graph)
                Assert.Equal(2, graph.ScalingFactor)
            End Using
        End Using
    End Sub

End Class
