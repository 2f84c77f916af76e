' A control that edits one ExporterBase.Content in place. Initialize stores the reference and
' paints it. After that, formula and exclude edits are written straight into that same object by
' the event handlers. Handlers are detached around every programmatic update so that filling the
' controls does not echo back into content. Initialize must run before UpdateDisplayValues, which
' refreshes the editable fields after content changes elsewhere.
Namespace UserInterface.Exporting
Public Class ContentEditor2

    Private content As ExporterBase.Content

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Initialize(ByVal content As ExporterBase.Content)
        AttachEvents(False)
        Me.content = content
        UpdateDisplay()
        AttachEvents(True)
    End Sub

    Public Sub UpdateDisplayValues()
        AttachEvents(False)
        cbExclude.Checked = content.Exclude
        tbFormula.Text = content.Formula
        AttachEvents(True)
    End Sub

    Private Sub UpdateDisplay()
        If (content.IsDistinguished = False) Then
            Me.BackColor = Color.AliceBlue
            Me.ForeColor = Color.MediumBlue
        Else
            Me.BackColor = Color.RoyalBlue
            Me.ForeColor = Color.White
        End If

        ' This comes after the distinguished colors, so a separator always ends up with a
        ' RoyalBlue background.
        If (content.Type = ExporterBase.ContentType.Separator) Then
            Me.TableLayoutPanel2.Visible = False
            Me.Height = 5
            Me.BackColor = Color.RoyalBlue
        End If

        lblName.Text = content.Name
        cbExclude.Checked = content.Exclude
        tbFormula.Text = content.Formula
        tbFormula.Enabled = content.Type = ExporterBase.ContentType.Numeric
        ' Label items hide the exclude and formula controls and let column 3 of the layout size to
        ' its content.
        If (content.Type = ExporterBase.ContentType.Label) Then
            Label1.Visible = False
            cbExclude.Visible = False
            tbFormula.Visible = False
            TableLayoutPanel2.ColumnStyles(3).SizeType = SizeType.AutoSize
        End If

    End Sub

    Private Sub AttachEvents(ByVal enabled As Boolean)

        ' Removing the handlers first means that repeated AttachEvents(True) calls still leave
        ' exactly one subscription per event.
        RemoveHandler tbFormula.TextChanged, AddressOf HandleFormulaUpdated
        RemoveHandler cbExclude.CheckedChanged, AddressOf HandleExcludeCheckedChanged
        If (enabled) Then
            AddHandler tbFormula.TextChanged, AddressOf HandleFormulaUpdated
            AddHandler cbExclude.CheckedChanged, AddressOf HandleExcludeCheckedChanged
        End If

    End Sub

    Private Sub HandleFormulaUpdated(sender As Object, e As EventArgs)
        Dim formula = tbFormula.Text
        ' The change goes into the shared content object on every keystroke, so the caller holding
        ' that reference sees it at once.
        content.Formula = formula
    End Sub

    Private Sub HandleExcludeCheckedChanged(sender As Object, e As EventArgs)
        Dim exclude = cbExclude.Checked
        content.Exclude = exclude
    End Sub
End Class
End Namespace
