' Hosts an equivalent-circuit model editor that links a text input box, a live preview, element
' buttons and a model library through one shared chain provider. Setup stores the provider and
' library paths, and SetupInternal hands them to each child control. It also subscribes to their
' events. Those events either push text into the input box or read from it. Every model change
' updates the OK button's enabled state and the cleaned-up circuit text. The class can also open a
' floating quick-reference window beside the parent form.
Namespace EquivalentCircuitv2.ModelBuilder
Public Class ModelBuilder

    ''' <summary>
    ''' Guards event subscription so that calling Setup more than once does not attach each handler
    ''' twice.
    ''' </summary>
    Private isBound As Boolean
    Private provider As clsChainProvider
    Private libBuiltinPath As String
    Private libUserPath As String
    Private preview As EquivalentCircuitPreview
    Private modelInput As ModelInputBox
    Private library As ModelLibrary.ModelLibraryDisplay
    Private buttons As ElementButtons
    Private quickReference As Form

    Public Property Model As String
        Get
            ' In design mode, or before Setup has assigned the input box, the getter returns an
            ' empty string and the setter does nothing.
            If DesignMode Then Return ""
            If modelInput Is Nothing Then Return ""
            Return modelInput.Model
        End Get
        Set(value As String)
            If DesignMode OrElse modelInput Is Nothing Then Return
            modelInput.Model = value
            modelInput.SetCursorToEnd()
        End Set
    End Property

    Public ReadOnly Property OKButton() As Button
        Get
            Return btnOk
        End Get
    End Property

    Public ReadOnly Property CancelButton() As Button
        Get
            Return btnCancel
        End Get
    End Property

    ''' <summary>
    ''' Becomes True only when the user closes the quick-reference window. Reopening it through the
    ''' button resets it to False.
    ''' </summary>
    Dim wasQuickReferenceClosed As Boolean
    Public ReadOnly Property WasQuickRefManuallyClosed As Boolean
        Get
            Return wasQuickReferenceClosed
        End Get
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        isBound = False
        wasQuickReferenceClosed = False
    End Sub

    ''' <summary>
    ''' Must run before FocusBox, because modelInput stays Nothing until this method assigns it. If
    ''' the control has no parent form yet, OK and Cancel are not wired to Enter and Escape.
    ''' </summary>
    Public Sub Setup(provider As clsChainProvider, libraryBuiltinPath As String, libraryUserPath As String)
        Me.provider = provider
        Me.libBuiltinPath = libraryBuiltinPath
        Me.libUserPath = libraryUserPath
        preview = EquivalentCircuitPreview1
        modelInput = ModelInputBox1
        library = ModelLibraryDisplay1
        buttons = ElementButtons1
        If ParentForm IsNot Nothing Then
            ' Set ok and cancel buttons for parent form
            ParentForm.AcceptButton = btnOk
            ParentForm.CancelButton = btnCancel
        End If
        SetupInternal()
    End Sub

    Public Sub FocusBox()
        modelInput.FocusBox()
    End Sub

    Public Sub SetPredefinedModels(models As IEnumerable(Of String))
        ' Calls the designer control directly, so it works even before Setup.
        ModelInputBox1.SetPredefinedModels(models)
    End Sub


    Private Sub SetupInternal()
        ' The preview receives the provider before modelInput.Setup gets both of them. Each Setup
        ' call resets the model to the default text.
        preview.Provider = provider
        modelInput.Setup(provider, preview)
        buttons.Setup(provider, libBuiltinPath, libUserPath)
        library.Setup(libBuiltinPath, libUserPath, provider)
        modelInput.Model = "R-(R)(C)"
        modelInput.SetCursorToEnd()
        ' Called directly because on the first Setup the change handler is not subscribed until
        ' after this point.
        UpdateOnModelChange()

        If Not isBound Then
            AddHandler modelInput.EnteredModelChanged, AddressOf ModelChangedHandler
            AddHandler buttons.AddElementRequested, AddressOf AddElementRequested
            AddHandler buttons.FullReplacementRequested, AddressOf FullReplacementRequested
            AddHandler buttons.CurrentElementRequested, AddressOf CurrentElementRequested
            AddHandler library.CurrentModelRequested, AddressOf CurrentModelRequested
            AddHandler library.ModelClicked, AddressOf ModelClickedHandler
            isBound = True
        End If
    End Sub

    Private Sub UpdateOnModelChange()
        btnOk.Enabled = modelInput.IsModelValid
        ' OK is enabled only while the input is valid. tbOptimized shows the provider's cleaned-up
        ' form of the raw text.
        tbOptimized.Text = clsChainProvider.CleanupCircuit(modelInput.Model)
    End Sub

    Private Sub ModelChangedHandler(sender As Object, e As EventArgs)
        UpdateOnModelChange()
    End Sub

    Private Sub AddElementRequested(sender As Object, e As AddElementRequestedEventArgs)
        modelInput.InsertElement(e.Element, e.Connection)
    End Sub

    Private Sub CurrentElementRequested(sender As Object, e As AddElementRequestedEventArgs)
        ' Works as a request/response: the buttons raise the event and then read the element at
        ' the cursor back from the args.
        e.Element = modelInput.ElementAtCursor
    End Sub

    Private Sub FullReplacementRequested(sender As Object, e As AddElementRequestedEventArgs)
        ' Here the Element field holds a whole model string, which replaces the current text.
        modelInput.Model = e.Element
    End Sub

    Private Sub CurrentModelRequested(sender As Object, e As ModelLibrary.CurrentModelRequestedEventArgs)
        e.CurrentModel = modelInput.Model
    End Sub

    Private Sub ModelClickedHandler(sender As Object, e As ModelLibrary.ModelClickedEventArgs)
        modelInput.Model = e.Model
    End Sub

    Private Sub btnQuickReference_Click(sender As Object, e As EventArgs) Handles btnQuickReference.Click
        ShowQuickReference()
        wasQuickReferenceClosed = False
    End Sub

    Public Sub ShowQuickReference()
        ' Any earlier window is closed and disposed, so at most one quick reference exists at a
        ' time.
        If quickReference IsNot Nothing Then
            quickReference.Close()
            quickReference.Dispose()
            quickReference = Nothing
        End If

        Dim dpiScale As Single = 1.0F
        Using g = CreateGraphics()
            ' At 144 DPI the scale is 1.5, so the width becomes CInt(315 × 1.5) = CInt(472.5) =
            ' 472 pixels, since CInt rounds halves to even.
            dpiScale = g.DpiX / 96 ' 96 is the default at 100% scaling
        End Using

        quickReference = New Form
        quickReference.ForeColor = ParentForm.ForeColor
        quickReference.Icon = ParentForm.Icon
        quickReference.Text = "Model Quick Reference"
        quickReference.BackColor = ParentForm.BackColor
        quickReference.Font = Parent.Font
        quickReference.Size = New Size(CInt(315.0F * dpiScale), ParentForm.Height)
        quickReference.FormBorderStyle = FormBorderStyle.SizableToolWindow
        quickReference.StartPosition = FormStartPosition.Manual
        quickReference.ShowInTaskbar = False
        Dim modRefSheet = New ModelReferenceSheet
        modRefSheet.ExpandButtonVisible = False
        quickReference.Controls.Add(modRefSheet)
        modRefSheet.Dock = DockStyle.Fill
        quickReference.Show(ParentForm)

        Dim parentBounds = ParentForm.DesktopBounds
        ' Sets the window's left edge at the parent's right edge and lines up their top edges.
        quickReference.SetDesktopLocation(parentBounds.Left + parentBounds.Width, parentBounds.Top)
        AddHandler quickReference.FormClosing, Sub(s As Object, e1 As FormClosingEventArgs)
                                                   ' Only closes made by the user set the flag. Closes
                                                   ' caused by the application or by Windows leave it
                                                   ' unchanged.
                                                   If e1.CloseReason = CloseReason.UserClosing Then
                                                       wasQuickReferenceClosed = True
                                                   End If
                                                   quickReference.Hide()
                                               End Sub
    End Sub

End Class
End Namespace
