' Hosts an editor for equivalent-circuit model strings that combines an input box, a preview,
' element buttons and a model library. Setup must be called before use: it stores the provider and
' library paths, takes references to the child controls, and SetupInternal initializes them, seeds
' a default model and subscribes to their events once. Button and library events read or replace
' the input box's model. Each change to the entered model re-checks validity, enabling OK and
' showing the provider's parsed-and-printed form. A quick reference window can be opened beside
' the parent form, and the control records whether the user closed it.
Imports LanteTix.MathNG.EISModels
Imports LanteTix_Shared.EISModels.Controls.ModelLibrary

Namespace EISModels.Controls.ModelBuilder
Public Class ModelBuilder

    Public Property Model() As String
        Get
            ' Child controls are not wired in the designer, so an empty string is returned there.
            If DesignMode Then Return ""

            If modelInput Is Nothing Then Return ""

            Return modelInput.Model
        End Get

        Set(value As String)
            If DesignMode Then Return

            ' Before Setup assigns modelInput, the setter silently does nothing.
            If modelInput IsNot Nothing Then

                modelInput.Model = value
                modelInput.SetCursorToEnd()
                Return

            End If

        End Set
    End Property

    Public ReadOnly Property OKButton As Button
        Get
            Return btnOk
        End Get
    End Property

    Public ReadOnly Property CancelButton As Button
        Get
            Return btnCancel
        End Get
    End Property

    Public ReadOnly Property WasQuickRefManuallyClosed As Boolean
        Get
            Return wasQuickReferenceClosed
        End Get
    End Property

    ''' <summary>
    ''' Guards against attaching handlers twice when Setup runs again; each duplicate AddHandler
    ''' would make a handler fire one extra time per event.
    ''' </summary>
    Private isBound As Boolean


    Private provider As EISModelProvider

    Private libBuiltinPath As String
    Private libUserPath As String

    Private preview As EISModelPreview
    Private modelInput As ModelInputBox
    Private library As ModelLibraryDisplay
    Private buttons As ElementButtons


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        isBound = False
        wasQuickReferenceClosed = False
    End Sub

    ''' <summary>
    ''' The Accept and Cancel buttons are only assigned if the control is already inside a form at
    ''' this point.
    ''' </summary>
    Public Sub Setup(Provider As EISModelProvider, LibraryBuiltinPath As String, LibraryUserPath As String)

        Me.provider = Provider
        libBuiltinPath = LibraryBuiltinPath
        libUserPath = LibraryUserPath

        preview = EquivalentCircuitPreview1
        modelInput = ModelInputBox1
        library = ModelLibraryDisplay1
        buttons = ElementButtons1

        If ParentForm IsNot Nothing Then
            Me.ParentForm.AcceptButton = btnOk
            Me.ParentForm.CancelButton = btnCancel
        End If

        SetupInternal()

    End Sub

    Public Sub FocusBox()
        modelInput.FocusBox()
    End Sub

    Private Sub SetupInternal()

        preview.Initialize(provider)
        modelInput.Setup(provider, preview)
        buttons.Setup(provider, libBuiltinPath, libUserPath)
        library.Setup(libBuiltinPath, libUserPath, provider)

        ' The default model is set and UpdateOnModelChange is called directly, because on the
        ' first call the change handler is not attached until further down.
        modelInput.Model = "R-(R)(C)"
        modelInput.SetCursorToEnd()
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

        ' OK is enabled only for a valid model. tbOptimized shows the model after a round trip
        ' through provider.Parse and provider.Print, and is cleared when the model is invalid or
        ' there is no provider.
        Dim valid As Boolean = modelInput.IsModelValid

        btnOk.Enabled = valid

        If valid AndAlso provider IsNot Nothing Then
            Dim optimized As Model(Of Double) = provider.Parse(modelInput.Model)
            tbOptimized.Text = provider.Print(optimized)
        Else
            tbOptimized.Text = String.Empty
        End If

    End Sub

    Private Sub ModelChangedHandler(sender As Object, e As EventArgs)
        UpdateOnModelChange()
    End Sub

    Private Sub AddElementRequested(sender As Object, e As AddElementRequestedEventArgs)
        modelInput.InsertElement(e.Element, e.Connection)
    End Sub

    ''' <summary>
    ''' The event args act as an out value: the raising control gets the element at the cursor by
    ''' reading e.Element after raising the event.
    ''' </summary>
    Private Sub CurrentElementRequested(sender As Object, e As AddElementRequestedEventArgs)
        e.Element = modelInput.ElementAtCursor
    End Sub

    Private Sub FullReplacementRequested(sender As Object, e As AddElementRequestedEventArgs)
        modelInput.Model = e.Element
    End Sub

    Private Sub CurrentModelRequested(sender As Object, e As CurrentModelRequestedEventArgs)
        ' Works the same way as CurrentElementRequested, handing the library the model text
        ' currently in the input box.
        e.CurrentModel = modelInput.Model
    End Sub

    Private Sub ModelClickedHandler(sender As Object, e As ModelClickedEventArgs)
        modelInput.Model = e.Model
    End Sub

    Private quickReference As Form
    Private wasQuickReferenceClosed As Boolean
    ''' <summary>
    ''' Reopening the reference through the button clears the manual-close flag.
    ''' </summary>
    Private Sub btnQuickReference_Click(sender As Object, e As EventArgs) Handles btnQuickReference.Click
        ShowQuickReference()
        wasQuickReferenceClosed = False
    End Sub

    Public Sub ShowQuickReference()
        ' Any earlier reference window is closed and disposed, so at most one exists at a time.
        If quickReference IsNot Nothing Then

            quickReference.Close()
            quickReference.Dispose()
            quickReference = Nothing

        End If

        ' The width is scaled against 96 DPI. For example, at 144 DPI the scale is 1.5, and 315 *
        ' 1.5 = 472.5, which CInt rounds to even, giving 472.
        Dim dpiScale As Single = 1.0F

        Using g As Graphics = CreateGraphics()
            dpiScale = g.DpiX / 96
        End Using

        ' This relies on ParentForm being set. The height matches the parent form, and the font
        ' comes from Parent.
        quickReference = New Form With {
                .ForeColor = Me.ParentForm.ForeColor,
                .Icon = Me.ParentForm.Icon,
                .Text = "Model Quick Reference",
                .BackColor = Me.ParentForm.BackColor,
                .Font = Parent.Font,
                .Size = New Size(CInt(315 * dpiScale), Me.ParentForm.Height),
                .FormBorderStyle = FormBorderStyle.SizableToolWindow,
                .StartPosition = FormStartPosition.Manual,
                .ShowInTaskbar = False}


        Dim modelReference As New quasaNia.EquivalentCircuitv2.ModelBuilder.ModelReferenceSheet With {
            .ExpandButtonVisible = False
        }

        quickReference.Controls.Add(modelReference)

        modelReference.Dock = DockStyle.Fill
        quickReference.Show(Me.ParentForm)

        Dim parentFormDesktopBounds = Me.ParentForm.DesktopBounds

        ' Once shown, the window is placed flush against the parent form's right edge, with its
        ' top aligned to the parent's top.
        quickReference.SetDesktopLocation(parentFormDesktopBounds.Left + parentFormDesktopBounds.Width, parentFormDesktopBounds.Top)

        AddHandler quickReference.FormClosing, Sub(s, e1)

                                                   ' Only a user-initiated close sets the flag. Closing
                                                   ' by the owner or by application exit leaves it
                                                   ' unchanged.
                                                   If e1.CloseReason = CloseReason.UserClosing Then
                                                       wasQuickReferenceClosed = True
                                                   End If

                                                   quickReference.Hide()
                                               End Sub

    End Sub
End Class
End Namespace
