' Builds a context menu that lists the program suite and a set of third-party components, and
' opens each one's license text in a dialog when its item is clicked. The constructor creates
' every item, SetupComponents gives each its name, size and caption, and Items.AddRange then adds
' them in display order. Each Click handler builds a path under the Licenses folder next to the
' executable and passes it to ShowLicense, which reads the file into a RichTextBox and shows it in
' an RxBaseIOForm. SetParent stores the window used as the dialog owner, and it should be called
' before the menu is shown.
Imports System.IO
Imports LanteTix_Shared.LanteTixUI
Namespace UserInterface
Public Class LicenseContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Heads the menu above the first separator and has its own Click handler, like every other
    ''' clickable item.
    ''' </summary>
    Private WithEvents LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem As ToolStripMenuItem
    Private WithEvents ToolStripSeparator1 As ToolStripSeparator
    Private WithEvents DockPanelSuiteToolStripMenuItem As ToolStripMenuItem
    Private WithEvents OfficeRibbonToolStripMenuItem As ToolStripMenuItem
    Private WithEvents MathParserNETToolStripMenuItem As ToolStripMenuItem
    Private WithEvents BindingListViewToolStripMenuItem As ToolStripMenuItem
    Private WithEvents ScintillaToolStripMenuItem As ToolStripMenuItem
    Private WithEvents ScintillaNETToolStripMenuItem As ToolStripMenuItem
    Private WithEvents AdditionalToolsToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' This item and the one below are disabled and have no handlers, so together they show a
    ''' single two-line sentence split across them.
    ''' </summary>
    Private WithEvents NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem As ToolStripMenuItem
    Private WithEvents PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem As ToolStripMenuItem
    Private WithEvents ToolStripSeparator2 As ToolStripSeparator
    ''' <summary>
    ''' Declaration order here does not set what the user sees; the on-screen order comes only from
    ''' the AddRange call in the constructor.
    ''' </summary>
    Private WithEvents AlglibToolStripMenuItem As ToolStripMenuItem
    Private WithEvents SvgNetToolStripMenuItem As ToolStripMenuItem
    Private WithEvents Nzy3dapiToolStripMenuItem As ToolStripMenuItem
    Private WithEvents OpenTKToolStripMenuItem As ToolStripMenuItem
    Private WithEvents PlotlyjsToolStripMenuItem As ToolStripMenuItem
    Private WithEvents NewtonsoftJsonToolStripMenuItem As ToolStripMenuItem
    Private WithEvents TransparentSplashScreenToolStripMenuItem As ToolStripMenuItem
    Private WithEvents RoslynNETCompilerToolStripMenuItem As ToolStripMenuItem
    Private WithEvents MatFileHandlerToolStripMenuItem As ToolStripMenuItem
    Private WithEvents BouncyCastleToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Set only by SetParent and Nothing until then; ShowLicense passes it unchanged to the dialog
    ''' as its owner.
    ''' </summary>
    Private parentWindow As IWin32Window

    ''' <summary>
    ''' Creates the items, configures them, and then adds them, in that order, to the menu's item
    ''' collection.
    ''' </summary>
    Public Sub New()
        MyBase.New
        LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem = New ToolStripMenuItem()
        PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        DockPanelSuiteToolStripMenuItem = New ToolStripMenuItem()
        OfficeRibbonToolStripMenuItem = New ToolStripMenuItem()
        MathParserNETToolStripMenuItem = New ToolStripMenuItem()
        BindingListViewToolStripMenuItem = New ToolStripMenuItem()
        ScintillaToolStripMenuItem = New ToolStripMenuItem()
        ScintillaNETToolStripMenuItem = New ToolStripMenuItem()
        TransparentSplashScreenToolStripMenuItem = New ToolStripMenuItem()
        AlglibToolStripMenuItem = New ToolStripMenuItem()
        SvgNetToolStripMenuItem = New ToolStripMenuItem()
        Nzy3dapiToolStripMenuItem = New ToolStripMenuItem()
        OpenTKToolStripMenuItem = New ToolStripMenuItem()
        PlotlyjsToolStripMenuItem = New ToolStripMenuItem()
        NewtonsoftJsonToolStripMenuItem = New ToolStripMenuItem()
        RoslynNETCompilerToolStripMenuItem = New ToolStripMenuItem()
        MatFileHandlerToolStripMenuItem = New ToolStripMenuItem()
        BouncyCastleToolStripMenuItem = New ToolStripMenuItem()
        AdditionalToolsToolStripMenuItem = New ToolStripMenuItem()
        ' Has to run after every item above is instantiated, because it sets properties on each
        ' field; moving it earlier would dereference Nothing and throw.
        SetupComponents()
        ' This array fixes the display order, and the separators fall at positions two and five.
        ' To add a license, declare the field, create it above, configure it in SetupComponents,
        ' insert it here, and add a Click handler.
        Me.Items.AddRange(New ToolStripItem() {LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem, ToolStripSeparator1, NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem, PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem, ToolStripSeparator2, DockPanelSuiteToolStripMenuItem, OfficeRibbonToolStripMenuItem, MathParserNETToolStripMenuItem, BindingListViewToolStripMenuItem, ScintillaToolStripMenuItem, ScintillaNETToolStripMenuItem, TransparentSplashScreenToolStripMenuItem, AlglibToolStripMenuItem, SvgNetToolStripMenuItem, Nzy3dapiToolStripMenuItem, OpenTKToolStripMenuItem, PlotlyjsToolStripMenuItem, NewtonsoftJsonToolStripMenuItem, RoslynNETCompilerToolStripMenuItem, MatFileHandlerToolStripMenuItem, BouncyCastleToolStripMenuItem, AdditionalToolsToolStripMenuItem})
    End Sub

    ''' <summary>
    ''' The owner is only read when a dialog opens, so calling this again later just changes the
    ''' owner for later dialogs.
    ''' </summary>
    Public Sub SetParent(parent As IWin32Window)
        parentWindow = parent
    End Sub

    ''' <summary>
    ''' When the file does not exist, the method returns without showing anything, so a missing
    ''' license file gives the user no feedback at all.
    ''' </summary>
    Private Sub ShowLicense(filePath As String)
        If File.Exists(filePath) = True Then
            ' The nested Using blocks dispose the text box first and then the form, once
            ' ShowDialog has returned.
            Using form = New RxBaseIOForm
                Using textBox = New RichTextBox
                    ' A fixed-width font keeps column-aligned license text lined up, and with
                    ' WordWrap off each line stays as written in the file, with long lines
                    ' scrolling horizontally.
                    textBox.Font = New Drawing.Font("Consolas", 8)
                    textBox.WordWrap = False

                    ' The existence check and the read are separate steps, so the file can vanish
                    ' or be locked in between; the Catch covers that case as well as access
                    ' errors.
                    Try
                        ' File.ReadAllText detects the encoding from a byte-order mark and
                        ' otherwise reads the file as UTF-8.
                        textBox.Text = File.ReadAllText(filePath)
                    Catch ex As Exception
                        ' The error is shown in place of the license in the same dialog, for
                        ' example "Failed to read license file: <path>" followed by the exception
                        ' message on the next line.
                        textBox.Text = $"Failed to read license file: {filePath}" & Environment.NewLine & $"Error: {ex.Message}"
                    End Try

                    ' The dialog gets the caption "License" and the filled text box; the Using
                    ' blocks only dispose them after this call returns.
                    form.ShowDialog(Me.parentWindow, "License", textBox)
                End Using
            End Using
        End If
    End Sub

    Private Sub LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem.Click
        ' The path is built from the executable's folder, not the current working directory.
        ' Example: the file is read from the startup folder's Licenses\LanteTix.txt.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "LanteTix.txt")
        ShowLicense(licensePath)
    End Sub

    ''' <summary>
    ''' Every handler from here on follows the same pattern; only the file name under Licenses
    ''' changes, and that name does not always match the menu caption.
    ''' </summary>
    Private Sub DockPanelSuiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DockPanelSuiteToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "DockPanelSuite.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub OfficeRibbonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OfficeRibbonToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "OfficeRibbon.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub MathParserNETToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MathParserNETToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "MathParserNET.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub BindingListViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BindingListViewToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "BindingListView.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub ScintillaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScintillaToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "Scintilla.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub ScintillaNETToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScintillaNETToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "ScintillaNET.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub AdditionalToolsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdditionalToolsToolStripMenuItem.Click
        ' The "Additional tools" item reads Additional.txt, not a file named after its caption.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "Additional.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub AlglibToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlglibToolStripMenuItem.Click
        ' This file name is all lowercase, unlike most others; on the usual case-insensitive
        ' Windows volumes a differently cased file on disk is still found.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "alglib.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub SvgNetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SvgNetToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "SvgNet.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub Nzy3dapiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Nzy3dapiToolStripMenuItem.Click
        ' The hyphen appears only in the file name and not in the member name, so the file must be
        ' named exactly nzy3d-api.txt.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "nzy3d-api.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub OpenTKToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenTKToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "OpenTK.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub PlotlyjsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlotlyjsToolStripMenuItem.Click
        ' Path.Combine keeps the inner dot, so the expected file is literally plotly.js.txt.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "plotly.js.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub NewtonsoftJsonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewtonsoftJsonToolStripMenuItem.Click
        ' The Newtonsoft Json item reads Json.txt, so renaming that file would make this item do
        ' nothing without any message.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "Json.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub TransparentSplashScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransparentSplashScreenToolStripMenuItem.Click
        ' The "Transparent Splash Screen" item reads SplashScreen.txt.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "SplashScreen.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub RoslynNETCompilerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RoslynNETCompilerToolStripMenuItem.Click
        ' The "Roslyn .NET Compiler" item reads Roslyn.txt.
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "Roslyn.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub MatFileHandlerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MatFileHandlerToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "MatFileHandler.txt")
        ShowLicense(licensePath)
    End Sub

    Private Sub BouncyCastleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BouncyCastleToolStripMenuItem.Click
        Dim licensePath = Path.Combine(Application.StartupPath, "Licenses", "BouncyCastle.txt")
        ShowLicense(licensePath)
    End Sub

    ''' <summary>
    ''' Sets the name, size and caption of each item in the same order as the AddRange array. Each
    ''' Name matches its field name, so code can look up an item by that key in Items.
    ''' </summary>
    Private Sub SetupComponents()
        Me.LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem.Name = "LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem"
        ' Every clickable or text item gets 292 by 22, and the two separators get 289 by 6, which
        ' gives the menu a uniform width.
        Me.LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.LanteTixCircuitSimulatorQuasaNiaToolStripMenuItem.Text = "LanteTix program suite"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New Drawing.Size(289, 6)
        'NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem
        Me.NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Enabled = False
        Me.NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Name = "NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem"
        Me.NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Size = New Drawing.Size(292, 22)
        ' The caption is split mid-sentence across this item and the next, so editing one half
        ' means checking the other.
        Me.NoneOfTheAuthorsEndorseOrPromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Text = "None of the following authors endorse or"
        'PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem
        Me.PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Enabled = False
        Me.PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Name = "PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem"
        Me.PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Size = New Drawing.Size(292, 22)
        ' Completes the sentence begun by the previous disabled item.
        Me.PromoteTheUseOfTheirWorkInLanteTixToolStripMenuItem.Text = "promote the use of their work in LanteTix!"
        'ToolStripSeparator2
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New Drawing.Size(289, 6)
        'DockPanelSuiteToolStripMenuItem
        Me.DockPanelSuiteToolStripMenuItem.Name = "DockPanelSuiteToolStripMenuItem"
        Me.DockPanelSuiteToolStripMenuItem.Size = New Drawing.Size(292, 22)
        ' The caption the user sees differs from the license file name the handler reads,
        ' DockPanelSuite.txt.
        Me.DockPanelSuiteToolStripMenuItem.Text = "DockPanel Suite"
        'OfficeRibbonToolStripMenuItem
        Me.OfficeRibbonToolStripMenuItem.Name = "OfficeRibbonToolStripMenuItem"
        Me.OfficeRibbonToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.OfficeRibbonToolStripMenuItem.Text = "Office Ribbon"
        'MathParserNETToolStripMenuItem
        Me.MathParserNETToolStripMenuItem.Name = "MathParserNETToolStripMenuItem"
        Me.MathParserNETToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.MathParserNETToolStripMenuItem.Text = "Math Parser .NET"
        'BindingListViewToolStripMenuItem
        Me.BindingListViewToolStripMenuItem.Name = "BindingListViewToolStripMenuItem"
        Me.BindingListViewToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.BindingListViewToolStripMenuItem.Text = "BindingListView"
        'ScintillaToolStripMenuItem
        Me.ScintillaToolStripMenuItem.Name = "ScintillaToolStripMenuItem"
        Me.ScintillaToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.ScintillaToolStripMenuItem.Text = "Scintilla"
        'ScintillaNETToolStripMenuItem
        Me.ScintillaNETToolStripMenuItem.Name = "ScintillaNETToolStripMenuItem"
        Me.ScintillaNETToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.ScintillaNETToolStripMenuItem.Text = "ScintillaNET"
        'TransparentSplashScreenToolStripMenuItem
        Me.TransparentSplashScreenToolStripMenuItem.Name = "TransparentSplashScreenToolStripMenuItem"
        Me.TransparentSplashScreenToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.TransparentSplashScreenToolStripMenuItem.Text = "Transparent Splash Screen"
        'AlglibToolStripMenuItem
        Me.AlglibToolStripMenuItem.Name = "AlglibToolStripMenuItem"
        Me.AlglibToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.AlglibToolStripMenuItem.Text = "alglib"
        'SvgNetToolStripMenuItem
        Me.SvgNetToolStripMenuItem.Name = "SvgNetToolStripMenuItem"
        Me.SvgNetToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.SvgNetToolStripMenuItem.Text = "SvgNet"
        'Nzy3dapiToolStripMenuItem
        Me.Nzy3dapiToolStripMenuItem.Name = "Nzy3dapiToolStripMenuItem"
        Me.Nzy3dapiToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.Nzy3dapiToolStripMenuItem.Text = "nzy3d-api"
        'OpenTKToolStripMenuItem
        Me.OpenTKToolStripMenuItem.Name = "OpenTKToolStripMenuItem"
        Me.OpenTKToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.OpenTKToolStripMenuItem.Text = "OpenTK"
        'PlotlyjsToolStripMenuItem
        Me.PlotlyjsToolStripMenuItem.Name = "PlotlyjsToolStripMenuItem"
        Me.PlotlyjsToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.PlotlyjsToolStripMenuItem.Text = "plotly.js"
        'NewtonsoftJsonToolStripMenuItem
        Me.NewtonsoftJsonToolStripMenuItem.Name = "NewtonsoftJsonToolStripMenuItem"
        Me.NewtonsoftJsonToolStripMenuItem.Size = New Drawing.Size(292, 22)
        ' The caption names the library in full, while the handler reads the shorter Json.txt.
        Me.NewtonsoftJsonToolStripMenuItem.Text = "Newtonsoft Json"
        'RoslynNETCompilerToolStripMenuItem
        Me.RoslynNETCompilerToolStripMenuItem.Name = "RoslynNETCompilerToolStripMenuItem"
        Me.RoslynNETCompilerToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.RoslynNETCompilerToolStripMenuItem.Text = "Roslyn .NET Compiler"
        'MatFileHandlerToolStripMenuItem
        Me.MatFileHandlerToolStripMenuItem.Name = "MatFileHandlerToolStripMenuItem"
        Me.MatFileHandlerToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.MatFileHandlerToolStripMenuItem.Text = "MatFileHandler"
        'BouncyCastleToolStripMenuItem
        Me.BouncyCastleToolStripMenuItem.Name = "BouncyCastleToolStripMenuItem"
        Me.BouncyCastleToolStripMenuItem.Size = New Drawing.Size(292, 22)
        Me.BouncyCastleToolStripMenuItem.Text = "BouncyCastle"
        'AdditionalToolsToolStripMenuItem
        Me.AdditionalToolsToolStripMenuItem.Name = "AdditionalToolsToolStripMenuItem"
        Me.AdditionalToolsToolStripMenuItem.Size = New Drawing.Size(292, 22)
        ' Added last by the AddRange array, so it sits at the bottom of the menu even though its
        ' field is declared among the first.
        Me.AdditionalToolsToolStripMenuItem.Text = "Additional tools"
    End Sub

End Class
End Namespace
