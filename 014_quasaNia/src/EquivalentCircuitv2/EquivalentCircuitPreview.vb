' A user control that draws an equivalent-circuit chain into a picture box, tracks which elements
' are selected and maps mouse clicks back to elements. The chain comes from ChainOverride when
' set, otherwise from parsing the Circuit string through the Provider, and both GetChain and
' RefreshImage make that same choice. Selection can be driven by a text box selection, a parameter
' row index or grid cell selection. Each of these builds a new list of element indices, compares
' it in order with the current one and redraws only on a change. The property setters for circuit
' text, colour, names and fail display also redraw only when the value actually changes.
Imports quasaNia.EquivalentCircuitv2
Imports quasaNia.EquivalentCircuitv2.CircuitElements
Imports quasaNia.GeneralTools.MarkedDGV

Namespace EquivalentCircuitv2
Public Class EquivalentCircuitPreview


#Region "Preview"

#Region "properties"

    ''' <summary>
    ''' Indices into the chain's GetAllElements order that are drawn as selected; the list object is
    ''' never replaced, only cleared and refilled.
    ''' </summary>
    Private ReadOnly SelectedIndizes As List(Of Integer)
    Private _circuit As String
    ''' <summary>
    ''' Kept between calls so the same export dialog is reused until it has been disposed.
    ''' </summary>
    Private ExportDialog As frmEquiCircuitImageExportSettings
    Private _showFailCircuit As Boolean
    Private _circuitBackColor As Color
    Private _showNames As Boolean

    Public Event CircuitElementClicked(ByVal sender As Object, ByVal e As ElementClickedEventArgs)
    ''' <summary>
    ''' Parses and validates circuit strings, draws chain images and hit-tests pixel positions;
    ''' every drawing path goes through it.
    ''' </summary>
    Private _Provider As clsChainProvider
    'if this is set, Circuit will not be used, but this chain directly
    Private _ChainOverride As Chain = Nothing

#End Region

#Region "constructor"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        SelectedIndizes = New List(Of Integer)
        _circuit = String.Empty
        _circuitBackColor = Color.GhostWhite
        _showNames = False
        _showFailCircuit = False

        Dim InitialValue As Integer
        Dim InitialMaximum As Integer
        Dim InitialMinimum As Integer
        Dim DpiScale As Single

        ' Rescales the zoom trackbar by the screen density, e.g. at 144 DPI the factor is 1.5, so
        ' a designer value of 100 becomes 150 and the chain is drawn at scale 1.5.
        Using g As Graphics = CreateGraphics()
            DpiScale = g.DpiX / 96.0F
        End Using

        InitialValue = tbScaling.Value
        InitialMaximum = tbScaling.Maximum
        InitialMinimum = tbScaling.Minimum

        ' Value is set last so that it lands inside the already rescaled Minimum..Maximum range.
        tbScaling.Maximum = CInt(InitialMaximum * DpiScale)
        tbScaling.Minimum = CInt(InitialMinimum * DpiScale)
        tbScaling.Value = CInt(InitialValue * DpiScale)
    End Sub

#End Region

    ''' <summary>
    ''' access to the provider
    ''' </summary>
    Public Property Provider As clsChainProvider
        Get
            Return _Provider
        End Get
        Set(value As clsChainProvider)
            _Provider = value
        End Set
    End Property

#Region "get/set-Properties"

    Public Property ShowFailCircuit As Boolean
        Get
            Return _showFailCircuit
        End Get
        Set(value As Boolean)
            If _showFailCircuit <> value Then
                _showFailCircuit = value
                RefreshImage()
            End If
        End Set
    End Property

    Public Property CircuitBackColor As Color
        Get
            Return _circuitBackColor
        End Get
        Set(value As Color)
            ' Compares the ARGB parts instead of using Color equality, because Color equality also
            ' compares the named-colour state, so Color.White and an identical FromArgb colour
            ' would otherwise count as different and cause needless redraws.
            If _circuitBackColor.R <> value.R OrElse _circuitBackColor.G <> value.G _
                OrElse _circuitBackColor.B <> value.B OrElse _circuitBackColor.A <> value.A Then
                _circuitBackColor = value
                pnlScroll.BackColor = value
                pbPreview.BackColor = value
                RefreshImage()
            End If
        End Set
    End Property

    Public Property ShowNames As Boolean
        Get
            Return _showNames
        End Get
        Set(value As Boolean)
            If _showNames <> value Then
                _showNames = value
                RefreshImage()
            End If
        End Set
    End Property

    Public Property Circuit As String
        Get
            Return _circuit
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them does not trigger a redraw.
            If value <> _circuit Then
                _circuit = value
                RefreshImage()
            End If
        End Set
    End Property

    ''' <summary>
    ''' access to the p(r)ovider (this will dodge the circuit-code)
    ''' </summary>
    Public Property ChainOverride As Chain
        Get
            Return _ChainOverride
        End Get
        Set(value As Chain)
            ' Setting this does not redraw; callers must call RefreshImage themselves.
            _ChainOverride = value
        End Set
    End Property


#End Region

#Region "functions"

    ''' <summary>
    ''' returns the element index and the string index of the element, and a parameterindex, 
    ''' if an element like this is clicked or the mouse is over the position given in Location;
    ''' if there is no corresponding element, -1 will be returned in all cases
    ''' </summary>
    ''' <param name="Location">the location to check (only x and y coordinates are used)</param>
    ''' <param name="ElementIndex">the element (index) at the location</param>
    ''' <param name="ElementStringPosition">the position in the circuit-string of this element</param>
    ''' <param name="FirstRelatedParameterIndex">the (referenced) parameter index in the first parameter-dictionary</param>
    Public Sub GetElementIndexFromPixelPosition(ByVal Location As Point _
                                                , ByRef ElementIndex As Integer _
                                                , ByRef ElementStringPosition As Integer _
                                                , ByRef FirstRelatedParameterIndex As Integer)

        ' Uses the uncleaned chain so element order and string positions match the raw circuit
        ' text. A throwaway image is rendered at the current scale with Location as the hit-test
        ' point and is disposed at once; only the returned element index is kept. If there is no
        ' chain or no hit, the ByRef outputs other than ElementIndex keep whatever the caller
        ' passed in, which is why pbPreview_MouseDown presets them to -1.
        Dim C As Chain = GetChain(False)
        If C IsNot Nothing Then
            Dim TempEleIndex As Integer = -1
            Provider.GetChainImage(C, tbScaling.Value / 100.0#, Color.GhostWhite, ShowNames, Location, TempEleIndex).Dispose()
            ElementIndex = TempEleIndex
            If TempEleIndex > -1 Then
                Dim tempIndex As Integer = C.GetElementStringPosition(TempEleIndex)
                ElementStringPosition = tempIndex
                FirstRelatedParameterIndex = C.GetParameterindizesFromElementIndex(TempEleIndex)(0)
            End If
        End If

    End Sub

    Public Sub SetSelection(ByVal SelectedIndizes As List(Of Integer))
        ' A missing provider or a Nothing list clears the selection. Otherwise the values are
        ' copied into the control's own list, so later changes to the caller's list have no effect
        ' here.
        If Provider Is Nothing OrElse SelectedIndizes Is Nothing Then
            If ClearSelectedIndizes() Then
                RefreshImage()
            End If
        Else
            If Not CompareLists(SelectedIndizes, Me.SelectedIndizes) Then
                Me.SelectedIndizes.Clear()
                Me.SelectedIndizes.AddRange(SelectedIndizes)
                RefreshImage()
            End If
        End If
    End Sub

    Public Sub SelectByTextboxSelection(ByVal tbCircuit As TextBoxBase)

        Dim ch As Chain = GetChain(False)
        If ch Is Nothing Then
            If ClearSelectedIndizes() Then
                RefreshImage()
            End If
            Return
        End If

        Dim allEles As List(Of CircuitElement) = ch.GetAllElements()

        'get start and end-position
        Dim selStartIndex As Integer = tbCircuit.SelectionStart
        ' The selection end is exclusive, while an element covers StartPos..EndPos inclusive.
        ' Example: a one-letter element at position 3 gives StartPos = EndPos = 3; a caret at 3
        ' with length 0 gives selStart = selEnd = 3, and the third condition (3 >= 3 and 3 <= 3)
        ' selects it.
        Dim selEndIndex As Integer = tbCircuit.SelectionStart + tbCircuit.SelectionLength

        Dim SelIndizes As New List(Of Integer)

        ' String positions come from the uncleaned chain, so they line up with the text the user
        ' sees in the text box.
        For i As Integer = 0 To allEles.Count - 1
            Dim StartPos As Integer = ch.GetElementStringPosition(i)
            Dim EndPos As Integer = StartPos + allEles(i).Abbreviation.Length - 1
            'update selectedindizes
            If clsChainProvider.RangeContains(selStartIndex, selEndIndex, StartPos) OrElse
                clsChainProvider.RangeContains(selStartIndex, selEndIndex, EndPos) OrElse
                (selStartIndex >= StartPos AndAlso selEndIndex <= EndPos) Then
                SelIndizes.Add(i)
            End If
        Next

        If Not CompareLists(SelIndizes, SelectedIndizes) Then
            SelectedIndizes.Clear()
            SelectedIndizes.AddRange(SelIndizes)
            RefreshImage()
        End If

    End Sub

    ''' <summary>
    ''' Index is a parameter row and is mapped to its owning element. The selection is replaced only
    ''' if it is not already exactly that single element.
    ''' </summary>
    Public Sub SelectByIndex(ByVal Index As Integer)
        Dim C As Chain = GetChain(False)
        If C Is Nothing Then
            If ClearSelectedIndizes() Then
                RefreshImage()
            End If
        Else
            Dim allEles As List(Of CircuitElement) = C.GetAllElements()
            'paramrow is the index of the parameter (row) in the datagridview!
            Dim ElementIndex = clsChainProvider.GetElenumberFromRow(Index, allEles)
            If SelectedIndizes.Count <> 1 OrElse SelectedIndizes(0) <> ElementIndex Then
                SelectedIndizes.Clear()
                SelectedIndizes.Add(ElementIndex)
                RefreshImage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Several selected cells in one row, or several parameter rows of the same element, collapse
    ''' to one element index.
    ''' </summary>
    Public Sub SelectByDataGridviewParameterSelection(dgvParameters As MarkedDGV)
        Dim C As Chain = GetChain(False)
        If C Is Nothing Then
            If ClearSelectedIndizes() Then
                RefreshImage()
            End If
        Else

            Dim allEles As List(Of CircuitElement) = C.GetAllElements()
            Dim SelIndizes As New List(Of Integer)
            If dgvParameters.SelectedCells.Count > 0 Then
                For i As Integer = 0 To dgvParameters.SelectedCells.Count - 1
                    'this is the index in the parameterlist (equals the datagridview-row)
                    Dim paramRow = dgvParameters.SelectedCells(i).RowIndex
                    Dim ElementIndex = clsChainProvider.GetElenumberFromRow(paramRow, allEles)
                    If Not SelIndizes.Contains(ElementIndex) Then
                        SelIndizes.Add(ElementIndex)
                    End If
                Next
            End If

            'compare the current selected indizes with the new ones
            If Not CompareLists(SelIndizes, SelectedIndizes) Then
                SelectedIndizes.Clear()
                SelectedIndizes.AddRange(SelIndizes)
                RefreshImage()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same logic as the MarkedDGV overload, for a plain DataGridView.
    ''' </summary>
    Public Sub SelectByDataGridviewParameterSelection(dgvParameters As DataGridView)
        Dim C As Chain = GetChain(False)
        If C Is Nothing Then
            If ClearSelectedIndizes() Then
                RefreshImage()
            End If
        Else

            Dim allEles As List(Of CircuitElement) = C.GetAllElements()
            Dim SelIndizes As New List(Of Integer)
            If dgvParameters.SelectedCells.Count > 0 Then
                For i As Integer = 0 To dgvParameters.SelectedCells.Count - 1
                    'this is the index in the parameterlist (equals the datagridview-row)
                    Dim paramRow = dgvParameters.SelectedCells(i).RowIndex
                    Dim ElementIndex = clsChainProvider.GetElenumberFromRow(paramRow, allEles)
                    If Not SelIndizes.Contains(ElementIndex) Then
                        SelIndizes.Add(ElementIndex)
                    End If
                Next
            End If

            'compare the current selected indizes with the new ones
            If Not CompareLists(SelIndizes, SelectedIndizes) Then
                SelectedIndizes.Clear()
                SelectedIndizes.AddRange(SelIndizes)
                RefreshImage()
            End If
        End If

    End Sub

    Public Sub RefreshImage()

        Dim C As Chain
        Dim allEles As List(Of CircuitElement)

        Dim GoodCircuit As Boolean
        Dim Cleaned As String

        ' Without an override, the circuit string must pass CheckStr before anything is drawn from
        ' it.
        If ChainOverride Is Nothing Then
            GoodCircuit = Provider IsNot Nothing AndAlso Circuit IsNot Nothing AndAlso clsChainProvider.CheckStr(Circuit, Provider)

            'if we have a circuit but it is wrong
            If Not String.IsNullOrEmpty(Circuit) AndAlso Not GoodCircuit _
                AndAlso ShowFailCircuit AndAlso pbPreview.Image IsNot Nothing Then
                'show the "NotOK"-sign
                Dim G As Graphics = Graphics.FromImage(pbPreview.Image)
                G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                Using RedBrush As New SolidBrush(Color.Red), RedPen As New Pen(RedBrush, width:=4)
                    G.DrawLine(RedPen, 0, 0, pbPreview.Image.Width, pbPreview.Image.Height)
                End Using
                G.Dispose()
                pbPreview.Invalidate()
                Me.lblNoPreviewAvailable.Visible = False
                Return
            End If

            ' Any other invalid or empty circuit removes the image and shows the no-preview label.
            If Not GoodCircuit Then
                pbPreview.Image?.Dispose()
                pbPreview.Image = Nothing
                Me.lblNoPreviewAvailable.Visible = True
                Return
            Else
                Me.lblNoPreviewAvailable.Visible = False
            End If

            ' The drawn chain is parsed from the cleaned-up circuit text.
            Cleaned = clsChainProvider.CleanupCircuit(Circuit)
            C = Provider.ChainFromString(Cleaned)

        Else
            Me.lblNoPreviewAvailable.Visible = False
            C = ChainOverride
        End If

        allEles = C.GetAllElements()

        'set selection in the chain
        For i As Integer = 0 To allEles.Count - 1
            ' Selection is pushed into the element objects before drawing, matching indices to
            ' GetAllElements order.
            allEles(i).IsSelected = SelectedIndizes.Contains(i)
        Next

        ' The previous bitmap is disposed before it is replaced so its GDI resources are released.
        ' The trackbar value is turned into a scale factor, e.g. 150 becomes 1.5.
        pbPreview.Image?.Dispose()

        pbPreview.Image = Provider.GetChainImage(C, tbScaling.Value / 100.0#, CircuitBackColor, ShowNames)

    End Sub

    ''' <summary>
    ''' returns (or creates) an image of the circuit, which is set at the moment, or nothing
    ''' </summary>
    ''' <param name="Scale">the scale of the image</param>
    ''' <param name="background">the background color</param>
    ''' <param name="shownames">show element-names/abbreviations in the picture</param>
    Public Function GetImage(ByVal Scale As Double _
                            , ByVal background As Color _
                            , ByVal shownames As Boolean) As Bitmap

        ' Uses the cleaned chain. It returns Nothing both when there is no valid chain and when
        ' drawing throws, because the exception is swallowed.
        Dim C As Chain = GetChain(True)
        If C Is Nothing Then
            Return Nothing
        End If

        Dim bmpout As Bitmap

        Try
            bmpout = Provider.GetChainImage(C _
                                            , Scale _
                                            , background _
                                            , shownames)

        Catch ex As Exception
            bmpout = Nothing
        End Try

        Return bmpout
    End Function

    Public Sub ShowExporter()
        ' The dialog receives ShowNames and the scale only when it is created, so later changes
        ' are not passed to an existing instance. It opens modally, owned by the parent form when
        ' there is one.
        If ExportDialog Is Nothing OrElse ExportDialog.IsDisposed Then
            ExportDialog = New frmEquiCircuitImageExportSettings(Me, ShowNames, tbScaling.Value / 100.0#)
        End If

        If Me.ParentForm IsNot Nothing Then
            ExportDialog.ShowDialog(Me.ParentForm)
        Else
            ExportDialog.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Precedence is the override first, then a valid circuit string. DoCleanup is true only for
    ''' GetImage; the selection and hit-test paths parse the raw text.
    ''' </summary>
    Private Function GetChain(ByVal DoCleanup As Boolean) As Chain
        Dim C As Chain

        If ChainOverride IsNot Nothing Then
            C = ChainOverride
        ElseIf Provider IsNot Nothing AndAlso Not String.IsNullOrEmpty(Circuit) _
            AndAlso clsChainProvider.CheckStr(Circuit, Provider) Then
            If DoCleanup Then
                C = Provider.ChainFromString(clsChainProvider.CleanupCircuit(Circuit))
            Else
                C = Provider.ChainFromString(Circuit)
            End If
        Else
            C = Nothing
        End If
        Return C
    End Function

    ''' <summary>
    ''' Returns whether anything was removed, so callers redraw only when the selection actually
    ''' changed.
    ''' </summary>
    Private Function ClearSelectedIndizes() As Boolean
        If SelectedIndizes.Count > 0 Then
            SelectedIndizes.Clear()
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "events"

    ''' <summary>
    ''' Every scroll step re-renders the whole chain at the new scale.
    ''' </summary>
    Private Sub tbScaling_Scroll(sender As Object, e As EventArgs) Handles tbScaling.Scroll
        RefreshImage()
    End Sub

    Private Sub EquivalentCircuitPreview_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        pbPreview.Enabled = Me.Enabled
        tbScaling.Enabled = Me.Enabled
    End Sub

    ''' <summary>
    ''' The event is raised on every mouse down, even over empty space, where ElementIndex stays -1.
    ''' </summary>
    Private Sub pbPreview_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pbPreview.MouseDown

        Dim EleIndex As Integer = -1
        Dim EleStrPos As Integer = -1
        Dim FirstParIndex As Integer = -1

        GetElementIndexFromPixelPosition(e.Location, EleIndex, EleStrPos, FirstParIndex)

        RaiseEvent CircuitElementClicked(Me, New ElementClickedEventArgs With _
                                                {.ElementIndex = EleIndex, _
                                                 .ElementStringPosition = EleStrPos, _
                                                 .FirstRelatedParameterIndex = FirstParIndex})
    End Sub

    Private Sub ShowElementNamesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowElementNamesToolStripMenuItem.Click
        ' Goes through the property so the image is redrawn, then syncs the menu check mark.
        ShowNames = Not ShowNames
        ShowElementNamesToolStripMenuItem.Checked = ShowNames
    End Sub

    Private Sub ExportImageToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportCircuitImageToolStripMenuItem.Click
        ShowExporter()
    End Sub

    ''' <summary>
    ''' Two Nothing lists count as equal, one Nothing as different; otherwise the lists must match
    ''' element by element in order, e.g. [1,2] and [2,1] are different.
    ''' </summary>
    Private Function CompareLists(ByVal list1 As List(Of Integer) _
                                  , ByVal list2 As List(Of Integer)) As Boolean
        If (list1 Is Nothing) <> (list2 Is Nothing) Then Return False
        If list1 Is Nothing Then Return True

        'now we know, both lists are NOT nothing
        If list1.Count <> list2.Count Then
            Return False
        Else
            Dim identical = True
            For i As Integer = 0 To list1.Count - 1
                If list1(i) <> list2(i) Then
                    identical = False
                    Exit For
                End If
            Next
            Return identical
        End If

    End Function
#End Region

    ''' <summary>
    ''' Carries the hit-test results of a click; each value is -1 when no element was hit.
    ''' </summary>
    Public Class ElementClickedEventArgs
        Inherits EventArgs
        Public Property ElementIndex As Integer
        Public Property ElementStringPosition As Integer
        Public Property FirstRelatedParameterIndex As Integer
    End Class

#End Region

End Class
End Namespace
