''' <summary>
''' A control that shows one ExporterBase.Content item and can build a new Content from its current
''' state. SetFromContent copies the name, exclude flag, formula, type and identifier into the
''' controls and private fields. GetContent reads them back into a fresh object, so the two calls
''' round-trip the item. Setting IsDistinguished repaints the colors immediately.
''' </summary>
Public Class ContentEditor

    ''' <summary>
    ''' Type and Identifier have no control of their own; they are kept only so GetContent can
    ''' return them unchanged.
    ''' </summary>
    Private Type As ExporterBase.ContentType
    Private Identifier As String

    Private _IsDistinguished As Boolean
    Public Property IsDistinguished As Boolean
        Get
            Return _IsDistinguished
        End Get
        Set(value As Boolean)
            _IsDistinguished = value
            UpdateBackground()
        End Set
    End Property

    Private Sub UpdateBackground()
        If (IsDistinguished = False) Then
            BackColor = Color.AliceBlue
            ForeColor = Color.MediumBlue
        Else
            BackColor = Color.RoyalBlue
            ForeColor = Color.White
        End If
    End Sub

    Public Sub SetFromContent(ByVal content As ExporterBase.Content)

        IsDistinguished = content.IsDistinguished

        ' This runs after IsDistinguished is set, so for separators the RoyalBlue background here
        ' overrides whatever UpdateBackground chose, and the row shrinks to a 5-pixel strip.
        If (content.Type = ExporterBase.ContentType.Separator) Then
            Me.TableLayoutPanel2.Visible = False
            Me.Height = 5
            Me.BackColor = Color.RoyalBlue
        End If

        lblName.Text = content.Name
        cbExclude.Checked = content.Exclude
        tbFormula.Text = content.Formula
        ' The formula box is editable only for Numeric content, but its text is still shown and
        ' returned for every type.
        tbFormula.Enabled = content.Type = ExporterBase.ContentType.Numeric

        Type = content.Type
        Identifier = content.Identifier

    End Sub

    Public Function GetContent() As ExporterBase.Content
        Dim ret As ExporterBase.Content = New ExporterBase.Content(lblName.Text, Type)
        ret.Exclude = cbExclude.Checked
        ret.Formula = tbFormula.Text
        ret.Identifier = Identifier
        ret.IsDistinguished = IsDistinguished
        Return ret
    End Function

End Class
