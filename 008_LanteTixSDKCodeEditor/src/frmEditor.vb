Imports LanteTix_Shared

''' <summary>
''' One plug-in document: its source in the code editor control, its language, class name, output
''' DLL and references. The tab shows the file name, with a star while there are unsaved changes.
''' </summary>
Public Class frmEditor
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Private WithEvents Scintilla1 As ScintillaNET.Scintilla
    Private _filename As String = ""
    Private _isChanged As Boolean

    Public Sub New()
        Scintilla1 = New ScintillaNET.Scintilla With {.Dock = DockStyle.Fill, .Name = "Scintilla1"}
        Scintilla1.StyleResetDefault()
        Scintilla1.Styles(ScintillaNET.Style.Default).Font = "Consolas"
        Scintilla1.Styles(ScintillaNET.Style.Default).Size = 10
        Scintilla1.StyleClearAll()
        Scintilla1.Margins(0).Type = ScintillaNET.MarginType.Number
        Scintilla1.Margins(0).Width = 40
        Controls.Add(Scintilla1)
        If Appforms.frmMain IsNot Nothing Then Icon = Appforms.frmMain.Icon
        References = New List(Of String)
        UpdateCaption()
    End Sub

    Public Property Language As PluginCode.eLanguage
    ''' <summary>Class name of the plug-in.</summary>
    Public Property NameStub As String = ""
    ''' <summary>Path of the DLL the code compiles to.</summary>
    Public Property OutputName As String = ""
    Public Property References As List(Of String)
    Public Property IsSaved As Boolean

    Public Property Code As String
        Get
            Return Scintilla1.Text
        End Get
        Set(value As String)
            Scintilla1.Text = value
        End Set
    End Property

    Public Property Filename As String
        Get
            Return _filename
        End Get
        Set(value As String)
            _filename = value
            UpdateCaption()
        End Set
    End Property

    Public Property IsChanged As Boolean
        Get
            Return _isChanged
        End Get
        Set(value As Boolean)
            _isChanged = value
            UpdateCaption()
        End Set
    End Property

    Private Sub Scintilla1_TextChanged(sender As Object, e As EventArgs) Handles Scintilla1.TextChanged
        IsChanged = True
    End Sub

    ' The dock panel learns the active document from window focus hooks, which Mono lacks;
    ' suspending and resuming its layout makes it read the shown document again, so the ribbon
    ' acts on the document in view.
    Private Sub RefreshActiveDocument()
        If DockPanel Is Nothing OrElse IsDisposed Then Return
        DockPanel.SuspendLayout(True)
        DockPanel.ResumeLayout(True, True)
    End Sub

    Private Sub frmEditor_DockStateChanged(sender As Object, e As EventArgs) Handles Me.DockStateChanged
        If IsHandleCreated Then BeginInvoke(New Action(AddressOf RefreshActiveDocument))
    End Sub

    Private Sub Scintilla1_Enter(sender As Object, e As EventArgs) Handles Scintilla1.Enter
        RefreshActiveDocument()
    End Sub

    Private Sub UpdateCaption()
        Text = IO.Path.GetFileName(If(_filename, "")) & If(_isChanged, " *", "")
        ToolTipText = _filename
    End Sub

    ''' <summary>A snapshot of the document for saving and compiling.</summary>
    Public Function ToPluginCode() As PluginCode
        Dim p As New PluginCode With {
            .Code = Code,
            .Language = Language,
            .NameStub = NameStub,
            .OutputName = OutputName,
            .SDKVersion = clsTools.GetSDKVersion()?.ToString
        }
        p.References.AddRange(References)
        Return p
    End Function

    Public Shared Function FromPluginCode(p As PluginCode) As frmEditor
        Dim frm As New frmEditor With {
            .Language = p.Language,
            .Code = p.Code,
            .NameStub = p.NameStub,
            .OutputName = p.OutputName
        }
        frm.References.AddRange(p.References)
        Return frm
    End Function

End Class
