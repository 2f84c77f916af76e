' A compound control pairing a title text box with an edit button, locked to the height of the
' taller of the two. Title reads and writes the text box directly, and every text change raises
' TitleChanged. The button opens a dialog owned by the parent form and prefilled with Title, and
' writes the result back only on OK.
Imports prilarix.jwGraph

Namespace LanteTixUI
<System.ComponentModel.Designer(GetType(FixedHeightControlDesigner))>
Public Class StyledTextTextbox

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetStyle(ControlStyles.FixedHeight, True)


        AddHandler TbTitle.TextChanged, AddressOf HandleTextChanged
        AddHandler BtnEdit.Click, AddressOf HandleEditClick
    End Sub

    Public Event TitleChanged As EventHandler
    Public Overridable ReadOnly Property PreferredHeight() As Integer

        Get

            Dim tbHeight As Integer = TbTitle.PreferredHeight
            Dim BtnHeight As Integer = BtnEdit.PreferredSize.Height

            ' give you the max of the two
            Return Math.Max(tbHeight, BtnHeight)

        End Get

    End Property

    ''' <summary>
    ''' Every resize request, whether from layout, docking or the designer, has its height
    ''' overridden, so only width and position can change.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        height = PreferredHeight
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Public Property Title() As String
        Get
            Return TbTitle.Text
        End Get
        Set(value As String)
            TbTitle.Text = value
        End Set
    End Property

    Protected Overridable Sub OnTitleChanged(e As EventArgs)
        RaiseEvent TitleChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Changes made through the Title setter also arrive here, so edits from the dialog raise
    ''' TitleChanged too.
    ''' </summary>
    Private Sub HandleTextChanged(sender As Object, e As EventArgs)
        OnTitleChanged(EventArgs.Empty)
    End Sub
    Private Sub HandleEditClick(sender As Object, e As EventArgs)
        Using editVarNameForm As New frmEditStyledText
            editVarNameForm.DefinedText = Title
            If editVarNameForm.ShowDialog(ParentForm) = DialogResult.OK Then
                Title = editVarNameForm.DefinedText
            End If
        End Using
    End Sub
End Class
End Namespace
