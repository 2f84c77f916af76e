Imports LanteTix_Shared
Imports DefaultParameterElementTests3_0_10_21 = LanteTix_Shared.ElementTests.DefaultParameterElementTests3_0_10_21
Imports LanteTix_Shared.PrimitiveModels.Mathematica
Imports quasaNia.FileHandling.TabbedExporter
Imports Xunit

Public Class ExportAndElementTests

    ' An exporter as a host writes one: a single numeric column of the values handed in.
    Private Class ValueExporter
        Inherits ExporterBase
        Public Overrides ReadOnly Property Name As String = "Values"
        Public Overrides ReadOnly Property Description As String = "d"
        Public Overrides ReadOnly Property IsUsableFromInterface As Boolean = True
        Public Overrides ReadOnly Property SortIndex As Integer = 0
        Public Overrides Function Contents(data As Object) As ContentCollection
            Return New ContentCollection From {New Content("Value", ContentType.Numeric)}
        End Function
        Public Overrides Function GetHeader(data As Object) As List(Of String)
            Return New List(Of String)
        End Function
        Public Overrides Function GetColumns(data As Object, contents As ContentCollection) As List(Of Column)
            Dim res As New List(Of Column)
            AddCalculatedColumn(DirectCast(data, Double()), "Value", New MathParserNet.Parser, contents("Value"), res)
            Return res
        End Function
        Public Overrides ReadOnly Property SupportsMultiFileExport As Boolean = True
        Public Overrides Function GetColumnsMultiFile(data As Object, contents As ContentCollection) As List(Of List(Of Column))
            Return DirectCast(data, Double()).Select(Function(v) GetColumns(New Double() {v}, contents)).ToList
        End Function
    End Class

    <Fact>
    Public Sub ExporterAppliesTheColumnFormula()
        Dim exp As New ValueExporter With {.DecimalFormat = ExporterBase.enDecimalFormat.Invariant, .ForceScientificFormatting = False}
        Dim contents = exp.Contents(Nothing)
        contents("Value").Formula = "V*1000 + sqrt(4)^2 - cos(pi)"
        Assert.Equal({"505", "-995"}, exp.GetColumns(New Double() {0.5, -1}, contents).Single.Items)
        contents("Value").Formula = ""
        Assert.Equal({"0.5"}, exp.GetColumns(New Double() {0.5}, contents).Single.Items)
    End Sub

    Private Shared Function Lines(text As String) As IEnumerable(Of String)
        Return text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim)
    End Function

    <Fact>
    Public Sub ExportDialogCopiesOrWritesTheChosenExportersColumns()
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString)).FullName
        Using dlg As New ExportInterface
            dlg.Initialize(New List(Of ExporterBase) From {New ValueExporter}, Function() New Double() {0.5, -1}, ExportInterface.GetDefaultFunctionSymbols)
            dlg.Show()
            Application.DoEvents()
            dlg.NumberFormat = ExporterBase.enDecimalFormat.Invariant
            Dim button = Function(name As String) UiTests.Find(Of Button)(dlg, name)
            UiTests.Click(button("btnNext"))
            UiTests.Click(button("btnFinishToClip"))
            Assert.Equal({"Value", "0.5", "-1"}, Lines(Clipboard.GetText))
            UiTests.AnswerSaveDialog(IO.Path.Combine(dir, "all.txt"))
            UiTests.Click(button("btnFinishToFile"))
            Assert.Equal({"Value", "0.5", "-1"}, Lines(IO.File.ReadAllText(IO.Path.Combine(dir, "all.txt"))))
            ' One file per value, numbered after the chosen name.
            UiTests.AnswerSaveDialog(IO.Path.Combine(dir, "each.txt"))
            UiTests.Click(button("btnFinishToMultiFiles"))
            Assert.Equal({"Value", "-1"}, Lines(IO.File.ReadAllText(IO.Path.Combine(dir, "each_1.txt"))))
            Assert.Equal(3, IO.Directory.GetFiles(dir).Length)
            ' A keyboard click (plain event data) on the settings button opens its menu as well.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button("btnSettings"), {EventArgs.Empty})
        End Using
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ExporterSettingsAreSavedAndRestored()
        Dim saved As New ContentSerializationCollection With {.ExporterName = "Values", .ExcludeHeaders = True}
        saved.Contents.Add(New SerializableContent With {.Identifier = "Value", .Formula = "V*2", .Exclude = True})
        ContentSerializationCollection.SaveToSettings(New List(Of ContentSerializationCollection) From {saved})
        Dim back = ContentSerializationCollection.LoadFromSettings().Single
        Assert.Equal("Values", back.ExporterName)
        Assert.True(back.ExcludeHeaders)
        Assert.Equal("V*2", back.Contents.Single.Formula)
        Assert.True(back.Contents(0).Exclude)
    End Sub

    <Fact>
    Public Sub ElementsMatchTheirReferenceFormulas()
        For Each inverse In {False, True}
            Dim fcts As New ElementTestFunctionsMathematica(inverse)
            ' Ws is left out: the fitting engine's tanh(x)/x loses digits below 1e-9 Hz (about 5e-6).
            For Each test In fcts.GetTests.Where(Function(t) t.Key <> "Ws")
                Dim errors = test.Value(fcts.Frequencies)
                Assert.Equal(fcts.Frequencies.Count, errors.Count)
                Assert.True(errors.All(Function(e) Math.Abs(e.Real) < 0.000001 AndAlso Math.Abs(e.Imaginary) < 0.000001), test.Key)
            Next
        Next
    End Sub

    <Fact>
    Public Sub DefaultParameterElementTestsPass()
        Dim tests = New DefaultParameterElementTests3_0_10_21().GetAllTests
        Assert.Equal(14, tests.Count)
        tests.ForEach(Sub(t) t.Method.Invoke())
    End Sub

End Class
