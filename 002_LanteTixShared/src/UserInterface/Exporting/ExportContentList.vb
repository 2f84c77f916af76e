' Lists content items as editor controls in a flow panel. The user can toggle their exclusion and
' view formula help. Initialize must run first: it copies the symbol table and contents, then
' rebuilds the editors. ApplyLoadedContents writes saved Exclude and Formula values onto matching
' items by Identifier, then refreshes every editor. The exclude-all button and the formula help
' dialog work on the same contents list and symbol table.
Imports LanteTix_Shared.ExporterBase

Namespace UserInterface.Exporting
Partial Public Class ExportContentList
#Region "Constructor"
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Caps how many editors UpdateDisplay builds; distinguished contents can still get editors
        ' past the cap.
        AllowedEditors = 200

    End Sub
    Public Property AllowedEditors As Integer
    Public Property SubTitle() As String
        Get
            Return lblSubTitle.Text
        End Get
        Set(value As String)
            lblSubTitle.Text = value
        End Set
    End Property


#End Region

#Region "Fields"
    Private ReadOnly functionSymbols As New Dictionary(Of String, List(Of FormulaSymbol))
    Private contents As New List(Of Content)
    ''' <summary>
    ''' Toggle for the exclude-all button: true means the next click excludes, false means it
    ''' includes.
    ''' </summary>
    Private setToExclude As Boolean = True

#End Region

#Region "Methods"
    Public Sub Initialize(contents As IEnumerable(Of Content), symbols As IDictionary(Of String, List(Of FormulaSymbol)))
        ' Detached during the rebuild so the button has no handler while contents are replaced.
        AttachEvents(False)

        Me.functionSymbols.Clear()
        For Each key In symbols.Keys
            Dim s = symbols.Item(key)
            ' Missing symbol lists become empty lists, so the help dialog can enumerate every key.
            If s Is Nothing Then s = New List(Of FormulaSymbol)
            Me.functionSymbols.Add(key, s)
        Next

        Me.contents.Clear()
        Me.contents.AddRange(contents)

        setToExclude = True

        UpdateDisplay()
        AttachEvents(True)

    End Sub

    Public Function GetContents() As ContentCollection
        Dim c As New ContentCollection
        For Each item In Me.contents
            c.Add(item)
        Next
        Return c
    End Function

    Public Sub ApplyLoadedContents(loadedContents As IEnumerable(Of SerializableContent))
        ' Every content whose Identifier matches a loaded entry is updated; loaded entries with no
        ' match are ignored.
        For Each lc In loadedContents
            For Each c In Me.contents
                If c.Identifier = lc.Identifier Then
                    c.Exclude = lc.Exclude
                    c.Formula = lc.Formula
                End If
            Next
        Next
        For Each x As Control In flpContents.Controls
            Dim ed = TryCast(x, ContentEditor2)
            If ed IsNot Nothing Then
                ed.UpdateDisplayValues()
            End If
        Next
    End Sub


    Private Sub UpdateDisplay()
        ClearEditors()

        Dim cnt = 0
        Dim showEditorPartially = False
        For Each ct In contents
            If ct.Type = ContentType.Invisible Then
                Continue For
            End If

            ' Once the cap is reached, the first non-distinguished content stops the loop. It is
            ' marked as not excluded, and it and all later contents get no editor. The exclude-all
            ' button is then disabled and Label1 is shown.
            If cnt >= AllowedEditors AndAlso Not ct.IsDistinguished Then
                showEditorPartially = True
                ct.Exclude = False
                Exit For
            End If
            Dim editor As New ContentEditor2
            editor.Initialize(ct)
            flpContents.Controls.Add(editor)
            cnt += 1
        Next


        btnExcludeAll.Enabled = Not showEditorPartially
        Label1.Visible = showEditorPartially
    End Sub

    Private Sub ClearEditors()
        ' Controls are collected first so they can be disposed after the panel releases them,
        ' rather than while its collection is being enumerated.
        Dim ctrlList As New List(Of Control)
        For Each c As Control In flpContents.Controls
            ctrlList.Add(c)
        Next
        flpContents.Controls.Clear()
        For Each c In ctrlList
            c.Dispose()
        Next
    End Sub

    Private Sub AttachEvents(enabled As Boolean)
        ' Removing before adding prevents a duplicate handler when this runs repeatedly.
        RemoveHandler btnExcludeAll.Click, AddressOf HandleExcludeAllClicked
        If enabled Then
            AddHandler btnExcludeAll.Click, AddressOf HandleExcludeAllClicked
        End If
    End Sub

    Private Sub HandleExcludeAllClicked(sender As Object, e As EventArgs)
        For Each c In contents
            ' Distinguished contents are never changed by the toggle.
            If Not c.IsDistinguished Then c.Exclude = setToExclude
        Next
        setToExclude = Not setToExclude
        For Each x As Control In flpContents.Controls
            Dim ed = TryCast(x, ContentEditor2)
            If ed IsNot Nothing Then
                ed.UpdateDisplayValues()
            End If
        Next
    End Sub

    Private Sub HandleFormulaHelpClick(sender As Object, e As EventArgs) Handles btnFunctionHelp.Click
        If functionSymbols.Count = 0 Then
            MessageBox.Show("No function symbols defined.")
            Exit Sub
        End If
        ' The dialog gets every symbol grouped by key plus the operators, is shown modally and is
        ' disposed on exit.
        Using ff As New FormulaHelpForm
            For Each key In functionSymbols.Keys
                For Each fSymbol In functionSymbols(key)
                    ff.AddFormulaSymbol(key, fSymbol.Symbol, fSymbol.Description)
                Next
            Next
            ff.AddOperators()
            ff.RefreshLists()
            ff.ShowDialog(Me)
        End Using

    End Sub

#End Region

End Class
End Namespace
