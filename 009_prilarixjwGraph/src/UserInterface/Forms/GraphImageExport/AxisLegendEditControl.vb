' Edits the per-axis title overrides and legend texts for an exported graph image. Initialize
' copies the chart's state into the control. The legend title and one entry per series go into a
' list exposed read-only through LegendTexts, and each axis sets its checkbox and text box. The
' Override properties read and write those controls directly, so callers read results from them
' afterwards. Each checkbox enables its axis row, and all edit buttons share one dialog helper.
Option Strict On
Option Explicit On

Imports prilarix.Tools.Graphics

Namespace UserInterface.Forms.GraphImageExport
Friend Class AxisLegendEditControl
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler cbX1.CheckedChanged, AddressOf HandleCheckedChanged
        AddHandler cbY1.CheckedChanged, AddressOf HandleCheckedChanged
        AddHandler cbY2.CheckedChanged, AddressOf HandleCheckedChanged
        legendTextsField = New List(Of LegendText)

        ' CheckedChanged fires only when a value actually changes, so this call brings the rows in
        ' line with the designer's starting checkbox states.
        UpdateEnabled()
    End Sub
    Public Property OverrideX() As Boolean
        Get
            Return cbX1.Checked
        End Get
        Set(value As Boolean)
            cbX1.Checked = value
        End Set
    End Property
    Public Property OverrideXTitle() As String
        Get
            Return tbX1.Text
        End Get
        Set(value As String)
            tbX1.Text = value
        End Set
    End Property
    Public Property OverrideY1() As Boolean
        Get
            Return cbY1.Checked
        End Get
        Set(value As Boolean)
            cbY1.Checked = value
        End Set
    End Property
    Public Property OverrideY1Title() As String
        Get
            Return tbY1.Text
        End Get
        Set(value As String)
            tbY1.Text = value
        End Set
    End Property
    Public Property OverrideY2() As Boolean
        Get
            Return cbY2.Checked
        End Get
        Set(value As Boolean)
            cbY2.Checked = value
        End Set
    End Property
    Public Property OverrideY2Title() As String
        Get
            Return tbY2.Text
        End Get
        Set(value As String)
            tbY2.Text = value
        End Set
    End Property
    Private ReadOnly legendTextsField As List(Of LegendText)
    Public ReadOnly Property LegendTexts As IReadOnlyList(Of LegendText)
        Get
            Return legendTextsField
        End Get
    End Property

    Public Sub Initialize(chart As jwGraphControl)
        ' Clearing first means a second call replaces the entries instead of appending to them.
        ' The legend title entry is always at index 0, followed by the series in chart order.
        legendTextsField.Clear()
        legendTextsField.Add(New LegendText("Legend Title", chart.Legend.LegendTitle, Nothing) With {.Exclude = chart.Legend.HideTitle})
        For Each s As Series In chart.Series
            legendTextsField.Add(New LegendText(s.Name, s.LegendText, s))
        Next

        InitializeAxis(chart.XAxis, cbX1, tbX1)
        InitializeAxis(chart.Y1Axis, cbY1, tbY1)
        InitializeAxis(chart.Y2Axis, cbY2, tbY2)
    End Sub

    Private Sub InitializeAxis(axe As Axis, cb As System.Windows.Forms.CheckBox, tb As System.Windows.Forms.TextBox)
        ' When an axis has no override, the text box is emptied so text from a previously
        ' initialized chart does not linger.
        If (axe.DoOverrideTitle) Then
            cb.Checked = True
            tb.Text = axe.OverrideTitle
        Else
            cb.Checked = False
            tb.Text = String.Empty
        End If
    End Sub

    Private Sub HandleCheckedChanged(sender As Object, e As EventArgs)
        UpdateEnabled()
    End Sub
    Private Sub UpdateEnabled()
        tbX1.Enabled = cbX1.Checked
        btnEditX.Enabled = cbX1.Checked
        tbY1.Enabled = cbY1.Checked
        btnEditY1.Enabled = cbY1.Checked
        tbY2.Enabled = cbY2.Checked
        btnEditY2.Enabled = cbY2.Checked
    End Sub

    Private Sub btnEditLegend_Click(sender As Object, e As EventArgs) Handles btnEditLegend.Click
        ' The dialog receives the same list instance that LegendTexts returns, not a copy.
        GraphImageExport.frmEditLegendTexts.ShowDialog(Me, legendTextsField)
    End Sub
    ''' <summary>
    ''' Returns Nothing unless the dialog closes with OK, and the edit handlers use that to keep the
    ''' current text. The Using block disposes the form either way.
    ''' </summary>
    Private Function EditWithDialog(initial As String) As String
        Using edit As New frmEditStyledText
            edit.DefinedText = initial
            If (edit.ShowDialog(Me) = DialogResult.OK) Then
                Return edit.DefinedText
            End If
        End Using
        Return Nothing
    End Function
    Private Sub btnEditX_Click(sender As Object, e As EventArgs) Handles btnEditX.Click
        Dim newVal As String = EditWithDialog(tbX1.Text)
        If Not newVal Is Nothing Then
            tbX1.Text = newVal
        End If
    End Sub
    Private Sub btnEditY1_Click(sender As Object, e As EventArgs) Handles btnEditY1.Click
        Dim newVal As String = EditWithDialog(tbY1.Text)
        If Not newVal Is Nothing Then
            tbY1.Text = newVal
        End If
    End Sub
    Private Sub btnEditY2_Click(sender As Object, e As EventArgs) Handles btnEditY2.Click
        Dim newVal As String = EditWithDialog(tbY2.Text)
        If Not newVal Is Nothing Then
            tbY2.Text = newVal
        End If
    End Sub
End Class
End Namespace
