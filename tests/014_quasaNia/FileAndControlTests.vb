Imports quasaNia.FileHandling
Imports quasaNia.GeneralTools
Imports Xunit

Public Class FileAndControlTests
    <Fact>
    Public Sub ReadsIniAndTabbedFilesAndExportsColumns()
        Dim ini As New InifileHandling.IniFile2(New IO.StringReader("# c" & vbCrLf & "[Fit]" & vbCrLf & "Lambda=0.25" & vbCrLf & "[Fit]" & vbCrLf & "Lambda=1,5"))
        Dim v As Double
        Assert.Equal(2, ini.GetSections("Fit").Count)
        Assert.True(ini.GetSections("Fit").First().TryGetDouble("Lambda", Globalization.CultureInfo.InvariantCulture, v))
        Assert.Equal(0.25, v)
        Dim old As New IniFile("[A]" & vbCrLf & "x=2.5" & vbCrLf)
        Dim x As Double = 0
        old.SetValueToKeyValue(x, "A", "x")
        Assert.Equal(2.5, x)
        Assert.Equal({"A", "B"}, New IniFile("[A]" & vbCrLf & "x=1" & vbCrLf & "[B]").Sections)

        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "1" & vbTab & "2,5" & vbTab & "a" & vbCrLf & "3" & vbTab & "4.5" & vbTab & "b" & vbCrLf)
        Dim cols = TabbedImport.TabbedFileToDouble(file, vbTab, 2)
        Assert.Equal({1.0, 3.0}, cols(0))
        Assert.Equal({2.5, 4.5}, cols(1))
        Assert.True(Double.IsNaN(cols(2)(0)))
        Assert.Empty(TabbedImport.TabbedDataToDouble("a" & vbCrLf & "b", vbTab, 2))

        Dim exp As New TabbedExporter.TabbedExporter()
        exp.Header.Add("Title")
        Dim c1 As New TabbedExporter.Column("f") : c1.Items.AddRange({"1", "2"})
        Dim c2 As New TabbedExporter.Column("Z") : c2.Items.Add("9")
        exp.Columns.AddRange({c1, c2})
        Assert.True(exp.DoExport(file))
        Assert.Equal("Title" & vbCrLf & "f" & vbTab & "Z" & vbCrLf & "1" & vbTab & "9" & vbCrLf & "2" & vbTab & vbCrLf, IO.File.ReadAllText(file))
        IO.File.WriteAllText(file, "  1  20" & vbCrLf & " 10   2" & vbCrLf)
        Dim nct As New NumericColTextfile(file, NumericColTextfile.enDelimiter.Whitespace)
        Assert.Equal(2, nct.Columns.Count)
        Assert.Equal({1.0, 10.0}, nct.Columns(0).ToArray)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub NumericInputboxParsesAndColoursInput()
        Dim nib As New NumericInputbox With {.Minimum = 0, .Maximum = 10, .ChangeBackcolor = True, .ValidForeColor = Color.Green, .InvalidForeColor = Color.Red, .ValidBackColor = Color.White, .InvalidBackColor = Color.Pink}
        nib.Text = "2,5"
        Assert.True(nib.IsValid)
        Assert.Equal(2.5, nib.Value)
        Assert.Equal(Color.Green, nib.ForeColor)
        nib.Text = "12"
        Assert.False(nib.IsValid)
        Assert.Equal(2.5, nib.Value)
        Assert.Equal(Color.Red, nib.ForeColor)
        Assert.Equal(Color.Pink, nib.BackColor)
        nib.Value = 7
        Assert.Equal("7", nib.Text)
        Assert.Equal(7, nib.IntValue)
        Dim nib2 As New CustomControls.NumericInputBoxV2 With {.UseInvariantCulture = True}
        nib2.Text = "1,234.5"
        Assert.Equal(1234.5, nib2.Value)
    End Sub

    <Fact>
    Public Sub RtfWriterKeepsBackslashesAndBracesAsText()
        Dim w As New RTFWriter()
        w.AppendLine("C:\temp\{a}")
        w.AppendBullet("}")
        Using rtb As New RichTextBox()
            rtb.Rtf = w.RTF
            Assert.Equal("C:\temp\{a}", rtb.Text.Split({vbLf}, StringSplitOptions.None)(0))
        End Using
        Assert.Contains("C:\\temp\\\{a\}", w.RTF)
    End Sub

    <Fact>
    Public Sub MarkedDgvCopiesAndPastesCellBlocks()
        Using f As New Form()
            Dim dgv As New MarkedDGV.MarkedDGV() With {.AllowUserToAddRows = False}
            f.Controls.Add(dgv)
            dgv.Columns.Add("a", "a") : dgv.Columns.Add("b", "b")
            dgv.Rows.Add(2)
            f.Show()
            dgv.CurrentCell = dgv(0, 0)
            dgv.PasteText("1" & vbTab & "2" & vbCrLf & "3" & vbTab & "4" & vbCrLf & "5" & vbTab & "6")
            Assert.Equal("4", dgv(1, 1).Value)
            dgv.SelectAll()
            Assert.Equal("1" & vbTab & "2" & vbCrLf & "3" & vbTab & "4" & vbCrLf, dgv.GetSelectionText())
        End Using
    End Sub

    <Fact>
    Public Sub LicenceKeyFileThatIsNotAValidKeyIsRefused()
        Dim file = IO.Path.GetTempFileName()
        Dim id As Object() = Nothing
        For Each k As quasaNia.Security.clsBaseKey In {New quasaNia.Security.clsUnlimitedKey(), New quasaNia.Security.clsTimeLimitedKey(), New quasaNia.Security.clsTrialExpansionKey()}
            For Each content In {New Byte() {}, New Byte(16) {}, Enumerable.Range(0, 64).Select(Function(i) CByte(i)).ToArray()}
                IO.File.WriteAllBytes(file, content)
                Assert.False(k.CheckFile(file, id))
            Next
            Assert.False(k.CompareKey({"n", "c", "p", "co", "1"}, "not-the-key"))
        Next
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub JobQueueRunsOnAfterAFailedJobAndRestartsAfterStopAfterComplete()
        Dim results As New Concurrent.BlockingCollection(Of Integer)
        Dim r As Integer
        Using q As New JobQueue(Of Integer, Integer)(Function(i)
                                                         If i = 1 Then Throw New InvalidOperationException()
                                                         Return i
                                                     End Function) With {.MaximumConcurrentThreads = 1, .ResultHandler = Sub(v) results.Add(v)}
            q.AddJob(1) : q.AddJob(2) : q.Start()
            Assert.True(results.TryTake(r, 5000))
            Assert.Equal(2, r)
            q.Pause() : q.Start() : q.AddJob(4)
            Assert.True(results.TryTake(r, 5000))
            Assert.Equal(4, r)
            Dim stopped As New Threading.ManualResetEvent(False)
            q.StopAfterComplete(stopped)
            Assert.True(stopped.WaitOne(5000))
            q.AddJob(3) : q.Start()
            Assert.True(results.TryTake(r, 5000))
            Assert.Equal(3, r)
        End Using
    End Sub
End Class
