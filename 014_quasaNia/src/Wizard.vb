' Hosts a set of tab pages as a step-by-step wizard, with a row of step titles, Back and Next
' buttons, and a panel for extra controls. The tab control assigned to aeh is placed in the main
' layout, and its page add, page remove and selection events keep the title labels and button
' states in sync. Every navigation path builds a StepChangeEventArgs, raises BeforeStepChange
' (where handlers may cancel or redirect), selects the page and then raises AfterStepChange. A
' one-shot timer pairs each BeginControlUpdate with an EndControlUpdate after the page switch.
Imports quasaNia.GeneralTools
Imports System.ComponentModel

''' <summary>
''' Zeigt eine neue "Wizard" artige Dialogbox an in der navigiert werden kann.
''' Grundgrüst ist ein TabControl, das die einzelnen Seiten für den Nutzer bereitstellt
''' </summary>
Public Class Wizard


    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügt Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ' Das Designer-Formular enthält schon Initialisierungsaufrufe.
        If components Is Nothing Then
            ' The flip timer below is created with this container, so it is disposed together with
            ' the form.
            components = New Container
        End If

        isFirstHeaderUpdate = True
        Titles = New List(Of Label)
        ' No tab control is set yet, so this only clears the title panel.
        UpdateTitles()
        EnableFinishButton = False
        ' Tag 0 means Next navigates; UpdateBtnActive sets 1 when Next acts as the finish button.
        btnNext.Tag = 0
        SmoothPageFlip = True
        TmrAfterFlip = New Timer(components)
        ' An interval of 1 ms makes the tick run on the next pass of the message loop, after the
        ' page switch has been processed.
        TmrAfterFlip.Interval = 1
        TmrAfterFlip.Enabled = False
        AddHandler TmrAfterFlip.Tick, AddressOf HandleFlipTimer
    End Sub


    ''' <summary>
    ''' Lets UpdateHeaders skip disposing the replaced fonts on its first run only.
    ''' </summary>
    Private isFirstHeaderUpdate As Boolean 'only used in updteHeaders

    ''' <summary>
    ''' One label per tab page, in page order, so Titles(i) matches aeh.TabPages(i).
    ''' </summary>
    Private ReadOnly Titles As List(Of Label)

    Private ReadOnly TmrAfterFlip As Timer

#Region "Events"


    ''' <summary>
    ''' Wird ausgelöst, bevor der aktuelle Schritt verlassen wird. 
    ''' </summary>
    Public Event BeforeStepChange(sender As Object, e As StepChangeEventArgs)

    ''' <summary>
    ''' Wird ausgelöst, nachdem der aktuelle Schritt verlassen wurde.
    ''' </summary>
    Public Event AfterStepChange(sender As Object, e As StepChangeEventArgs)

    Public Event FinishClicked As EventHandler
#End Region
    ''' <summary>
    ''' Backing field for aeh; the event handlers are attached and detached by hand in the aeh
    ''' setter.
    ''' </summary>
    Private WithEvents _Wizard As NoTabControl

    Public Property aeh As NoTabControl
        Get
            Return _Wizard
        End Get
        Set(ByVal Wizard As NoTabControl)
            ' Assigning Nothing is ignored, so the current tab control stays in place.
            If Wizard IsNot Nothing Then
                ' Handlers are removed from the old control before _Wizard is replaced, otherwise
                ' they could not be reached any more.
                RemoveWizardBindings()
                If _Wizard IsNot Nothing Then
                    tlpMain.Controls.Remove(_Wizard)
                End If
                _Wizard = Wizard
                SetupWizardBindings()
                UpdateTitles()
                ' The tab control goes into column 0, row 1 of tlpMain and spans every column.
                tlpMain.Controls.Add(Wizard, 0, 1)
                tlpMain.SetColumnSpan(Wizard, tlpMain.ColumnCount)
                Wizard.Dock = DockStyle.Fill
            End If
        End Set
    End Property

    Private _EnableFinishButton As Boolean
    Public Property EnableFinishButton As Boolean
        Get
            Return _EnableFinishButton
        End Get
        Set(ByVal value As Boolean)
            ' The new value only shows on the Next button at the next UpdateBtnActive call, for
            ' example after a page change or EnableNavigation.
            _EnableFinishButton = value
        End Set
    End Property

    Private _FinishButtonText As String = "Finish"
    Public Property FinishButtonText As String
        Get
            Return _FinishButtonText
        End Get
        Set(ByVal value As String)
            _FinishButtonText = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no tab control is set, it has no pages, or index is outside 0 to
    ''' TabCount - 1.
    ''' </summary>
    Public Function StepPage(index As Integer) As TabPage
        If aeh Is Nothing Then Return Nothing
        If aeh.TabCount = 0 Then Return Nothing
        If index < 0 OrElse index > aeh.TabCount - 1 Then Return Nothing

        Return aeh.TabPages(index)
    End Function

   
    ''' <summary>
    ''' Returns -1 when the page is not one of the wizard's tab pages.
    ''' </summary>
    Public Function PageIndex(Page As TabPage) As Integer
        If aeh.TabPages.Contains(Page) Then
            Return aeh.TabPages.IndexOf(Page)
        End If
        Return -1
    End Function

    Public ReadOnly Property CurrentStep As Integer
        Get
            If aeh Is Nothing Then Return -1
            ' Can still be -1 when the tab control has no pages.
            Return aeh.SelectedIndex
        End Get
    End Property

    Public ReadOnly Property StepCount As Integer
        Get
            If aeh Is Nothing Then Return 0
            Return aeh.TabCount
        End Get
    End Property


    Private _SmoothPageFlip As Boolean
    Public Property SmoothPageFlip As Boolean
        Get
            Return _SmoothPageFlip
        End Get

        Set(ByVal value As Boolean)
            _SmoothPageFlip = value
        End Set
    End Property

    '----------------------------------------------------------------------------------
#Region "Internal functions"
   
    Private Sub RemoveWizardBindings()
        If _Wizard IsNot Nothing Then
            RemoveHandler _Wizard.ControlAdded, AddressOf tpWizard_ControlAdded
            RemoveHandler _Wizard.ControlRemoved, AddressOf tpWizard_ControlRemoved
            RemoveHandler _Wizard.SelectedIndexChanged, AddressOf tpWizard_SelectedIndexChanged
        End If
    End Sub

    Private Sub SetupWizardBindings()
        If _Wizard IsNot Nothing Then
            AddHandler _Wizard.ControlAdded, AddressOf tpWizard_ControlAdded
            AddHandler _Wizard.ControlRemoved, AddressOf tpWizard_ControlRemoved
            AddHandler _Wizard.SelectedIndexChanged, AddressOf tpWizard_SelectedIndexChanged
        End If
    End Sub

    ''' <summary>
    ''' Only TabPage children change the step list, so other controls do not rebuild the titles.
    ''' </summary>
    Private Sub tpWizard_ControlAdded(sender As Object, e As ControlEventArgs)
        If TypeOf (e.Control) Is TabPage Then
            UpdateTitles()
        End If
    End Sub

    Private Sub tpWizard_ControlRemoved(sender As Object, e As ControlEventArgs)
        If TypeOf (e.Control) Is TabPage Then
            UpdateTitles()
        End If
    End Sub

    Private Sub tpWizard_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Runs for every selection change, including ones from SelectTab in the navigation
        ' methods.
        UpdateBtnActive()
        UpdateHeaders()
    End Sub


    Public Sub UpdateTitles()
        ' Runs in reverse so indices stay valid if disposing a label removes it from the
        ' collection.
        For i As Integer = tlpTitles.Controls.Count - 1 To 0 Step -1
            tlpTitles.Controls(i).Dispose()
        Next

        tlpTitles.Controls.Clear()
        Titles.Clear()
        If aeh IsNot Nothing Then

            tlpTitles.ColumnCount = aeh.TabCount
            tlpTitles.ColumnStyles.Clear()
            For index As Integer = 0 To tlpTitles.ColumnCount - 1
                ' Each column gets the same percent weight, so with 4 pages every title gets a
                ' quarter of the width.
                tlpTitles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 1.0F))
                Dim lbl As New Label()
                lbl.Anchor = AnchorStyles.None
                lbl.Text = aeh.TabPages(index).Text
                lbl.Font = New Font("Arial", 13.0F)
                lbl.Margin = New Padding(5)
                lbl.AutoSize = True
                tlpTitles.Controls.Add(lbl)
                tlpTitles.SetColumn(lbl, index)
                Titles.Add(lbl)
            Next

            ' Buttons and header fonts are refreshed only when a tab control exists; otherwise the
            ' old state stays.
            UpdateBtnActive()
            UpdateHeaders()

        End If


    End Sub

    Private Sub UpdateBtnActive()
        ' Reset first so Next navigates unless the last-page branch turns it into the finish
        ' button.
        btnNext.Tag = 0
        If aeh Is Nothing Then
            btnBack.Enabled = False
            btnNext.Enabled = False
            Return
        End If

        If aeh.SelectedIndex <= 0 Then
            'first Index
            btnBack.Enabled = False
        Else
            btnBack.Enabled = True
        End If

        ' With no pages SelectedIndex is -1 and TabCount - 1 is -1, so this branch is also taken.
        If aeh.SelectedIndex >= aeh.TabCount - 1 Then
            'last index
            If EnableFinishButton = True Then
                btnNext.Text = FinishButtonText
                btnNext.Tag = 1
                btnNext.Enabled = True
            Else
                btnNext.Text = "Next"
                btnNext.Enabled = False
            End If
        Else
            btnNext.Text = "Next"
            btnNext.Enabled = True
        End If
    End Sub

    Public Sub UpdateHeaders()
        If aeh IsNot Nothing Then
            For i As Integer = 0 To Titles.Count - 1
                ' The font is kept so it can be disposed after the label gets its new one.
                Dim oldFont As Font = Titles(i).Font

                ' The current step's title is bold 13 pt; every other title is regular 11 pt.
                If i = aeh.SelectedIndex Then
                    Titles(i).Font = New Font(Titles(i).Font.FontFamily, 13.0F, FontStyle.Bold)
                Else
                    Titles(i).Font = New Font(Titles(i).Font.FontFamily, 11.0F, FontStyle.Regular)
                End If

                ' Titles of disabled pages are drawn in light grey.
                If aeh.TabPages(i).Enabled = False Then
                    Titles(i).ForeColor = Color.FromArgb(233, 233, 233)

                End If

                ' On the first run the replaced fonts are left alone; afterwards each replaced
                ' font is disposed.
                If Not isFirstHeaderUpdate Then oldFont.Dispose()
            Next
            isFirstHeaderUpdate = False
        End If
    End Sub
#End Region

    Private Sub PerformNextPage()
        If aeh Is Nothing Then Return
        If aeh.SelectedIndex >= (aeh.TabCount - 1) Then
            'Kann zur letzten Seite nicht weiter
            Return
        End If

        Dim PrevousStep As Integer = aeh.SelectedIndex
        Dim FollowingStep As Integer = aeh.SelectedIndex + 1
        Dim SCE As New StepChangeEventArgs(PrevousStep, FollowingStep)
        ' Handlers can set Cancel or change FollowingStep on the same SCE object.
        OnBeforeStepChanged(SCE)
        If SCE.Cancel = True Then
            'aktion abgebrochen
            Return
        Else
            FollowingStep = SCE.FollowingStep
            ' A redirected step is clamped into the page range; with 4 pages a FollowingStep of 7
            ' selects index 3, while AfterStepChange still receives 7.
            aeh.SelectTab(Math.Max(Math.Min(FollowingStep, aeh.TabCount - 1), 0))
            OnAfterStepChanged(New StepChangeEventArgs(PrevousStep, FollowingStep))
        End If

    End Sub

    ''' <summary>
    ''' Unlike NextStep/PreviousStep this may target the current page, and BeforeStepChange is still
    ''' raised then.
    ''' </summary>
    Private Sub GotoPage(index As Integer)
        If aeh Is Nothing Then Return
        If index < 0 Then Return
        If index >= aeh.TabCount Then Return

        Dim PrevousStep As Integer = aeh.SelectedIndex
        Dim FollowingStep As Integer = index
        Dim SCE As New StepChangeEventArgs(PrevousStep, FollowingStep)
        OnBeforeStepChanged(SCE)
        If SCE.Cancel = True Then
            'Aktion Abgebrochen
            Return
        Else
            FollowingStep = SCE.FollowingStep
            aeh.SelectTab(Math.Max(Math.Min(FollowingStep, aeh.TabCount - 1), 0))
            OnAfterStepChanged(New StepChangeEventArgs(PrevousStep, FollowingStep))
        End If
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ' A missing Tag is treated like 0, so Next navigates.
        If btnNext.Tag Is Nothing OrElse CInt(btnNext.Tag) = 0 Then
            PerformNextPage()
        Else
            OnFinishClicked(EventArgs.Empty)
        End If
    End Sub

    Private Sub PerformPreviousPage()
        If aeh Is Nothing Then Return
        If aeh.SelectedIndex <= 0 Then
            'Kann vor die erste Seite nicht zurück
            Return
        End If

        Dim PrevousStep As Integer = aeh.SelectedIndex
        Dim FollowingStep As Integer = aeh.SelectedIndex - 1
        Dim SCE As New StepChangeEventArgs(PrevousStep, FollowingStep)
        OnBeforeStepChanged(SCE)
        If SCE.Cancel = True Then
            'Aktion Abgebrochen
            Return
        Else
            FollowingStep = SCE.FollowingStep
            ' Same clamping as for Next, with the bounds applied in reverse order.
            aeh.SelectTab(Math.Min(Math.Max(FollowingStep, 0), aeh.TabCount - 1))
            OnAfterStepChanged(New StepChangeEventArgs(PrevousStep, FollowingStep))
        End If
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        PerformPreviousPage()
    End Sub

    ''' <summary>
    ''' Only at design time: draws a dashed red border inset by one pixel so it is not cut off at
    ''' the right and bottom edges.
    ''' </summary>
    Private Sub Wizard_Paint(sender As Object, e As PaintEventArgs) Handles tlpMain.Paint
        If DesignMode Then
            Dim r As Rectangle = tlpMain.ClientRectangle
            r.Inflate(-1, -1)

            Using pn As Pen = New Pen(Brushes.Red)
                pn.DashStyle = Drawing2D.DashStyle.Dash
                e.Graphics.DrawRectangle(pn, r)
            End Using
        End If
    End Sub

#Region "Public functions to manipulate Wizard"

    ''' <summary>
    ''' Wechselt eine Seite weiter
    ''' </summary>
    Public Sub NextStep()
        PerformNextPage()
    End Sub

    ''' <summary>
    ''' Wechselt eine Seite zurück
    ''' </summary>
    Public Sub PreviousStep()
        PerformPreviousPage()
    End Sub

    ''' <summary>
    ''' Springt an index'te Seite
    ''' </summary>
    ''' <param name="index">Die neue Seite (0-basierend)</param>
    Public Sub GotoStep(ByVal index As Integer)
        GotoPage(index)
    End Sub

    ''' <summary>
    ''' Schaltet die Navigationsbuttons für die Seiten aus. (Back / Next Button deaktivieren)
    ''' </summary>
    Public Sub DisableNavigation()
        btnBack.Enabled = False
        btnNext.Enabled = False
    End Sub

    Public Sub EnableNavigation()
        ' Recomputes the state from the current page rather than enabling both buttons, so Back
        ' stays off on the first page.
        UpdateBtnActive()
    End Sub

#End Region

    Public Sub AddControl(control As Control)
        ' Controls are added to FlpButtons, next to Back and Next.
        FlpButtons.Controls.Add(control)
    End Sub

    Public Sub ClearControls()
        FlpButtons.Controls.Clear()
    End Sub

    Public Function GetDefaultButton(text As String, image As Image, scale As Single) As Button
        ' Size scales from 105 x 35; at scale 1.5, CInt rounds 157.5 to 158 and 52.5 to 52 (ties
        ' go to the even number).
        Dim result As New ScaledImageButton() With {
                .Text = text,
                .BaseImage = image,
                .Size = New Size(CInt(scale * 105), CInt(scale * 35)),
                .ImageAlign = ContentAlignment.MiddleLeft,
                .BackColor = SystemColors.Control,
                .UseVisualStyleBackColor = True,
                .TextAlign = ContentAlignment.MiddleRight
            }

        ' The button's existing margins are scaled by the same factor, so spacing grows with the
        ' button.
        result.Margin = New Padding(CInt(scale * result.Margin.Left), CInt(scale * result.Margin.Top), CInt(scale * result.Margin.Right),
                                    CInt(scale * result.Margin.Bottom))
        Return result
    End Function

    Protected Overridable Sub OnBeforeStepChanged(e As StepChangeEventArgs)
        RaiseEvent BeforeStepChange(Me, e)
        ' A cancelled change leaves the display untouched and starts no timer.
        If e.Cancel = True Then Return
        ' Called before the caller runs SelectTab; the matching EndControlUpdate runs in
        ' HandleFlipTimer.
        BeginControlUpdate(Me)

        TmrAfterFlip.Start()
    End Sub

    Protected Overridable Sub OnAfterStepChanged(e As StepChangeEventArgs)
        RaiseEvent AfterStepChange(Me, e)
    End Sub

    Protected Overridable Sub OnFinishClicked(e As EventArgs)
        RaiseEvent FinishClicked(Me, e)
    End Sub

    Private Sub HandleFlipTimer(sender As Object, e As EventArgs)
        ' Stopped first so the timer fires only once for each step change.
        TmrAfterFlip.Stop()
        EndControlUpdate(Me)
        ' Forces a repaint after the update bracket ends.
        Refresh()
    End Sub


    ''' <summary>
    ''' Passed to BeforeStepChange and AfterStepChange; during BeforeStepChange, setting Cancel
    ''' stops the change, and changing FollowingStep redirects it.
    ''' </summary>
    Public Class StepChangeEventArgs
        Inherits EventArgs

        Public Sub New()
            Cancel = False
        End Sub

        Public Sub New(PreviousStep As Integer, FollowingStep As Integer)
            Me.PreviousStep = PreviousStep
            Me.FollowingStep = FollowingStep
            Cancel = False
        End Sub

        Private _PreviousStep As Integer
        Public Property PreviousStep As Integer
            Get
                Return _PreviousStep
            End Get

            Set(ByVal value As Integer)
                _PreviousStep = value
            End Set
        End Property

        Private _FollowingStep As Integer
        Public Property FollowingStep As Integer
            Get
                Return _FollowingStep
            End Get

            Set(ByVal value As Integer)
                _FollowingStep = value
            End Set
        End Property

        Private _Cancel As Boolean
        Public Property Cancel As Boolean
            Get
                Return _Cancel
            End Get

            Set(ByVal value As Boolean)
                _Cancel = value
            End Set
        End Property
    End Class
End Class
