Imports System.ComponentModel
Imports System.Text
Imports quasaNia.GeneralTools
Imports quasaNia.EquivalentCircuitv2.ModelLibrary

Namespace EISModels.Controls.ModelLibrary
Public Class ModelLibraryDisplay
    Private cmsOpeningItem As DisplayModel

    Private builtInLibrary As LibraryFile
    Private userLibrary As LibraryFile
    Private chainProvider As EISModelProvider

    Private ReadOnly modelPages As New SortedDictionary(Of CategoryName, ModelGroupTabpage)
    Private ReadOnly allModels As New List(Of LibraryModel)

    Private defaultModelSize As Single

    Public Event ModelClicked(sender As Object, e As ModelClickedEventArgs)
    Public Event CurrentModelRequested(sender As Object, e As CurrentModelRequestedEventArgs)

    Private ReadOnly Property SelectedGroup As String
        Get
            Dim tab As TabPage = tcGroups.SelectedTab
            If tab Is Nothing Then Return String.Empty
            Return tab.Text
        End Get
    End Property

    Public Sub New()
        InitializeComponent()

        Dim scalingFactor As Single = 1.0F
        Using g = CreateGraphics()
            scalingFactor = g.DpiX / 96.0F
        End Using

        ' Never smaller than 0.7, even below 96 DPI. At 96 DPI the size is 0.7; at 144 DPI it is
        ' 0.7 × 1.5 = 1.05.
        defaultModelSize = Math.Max(0.7F, 0.7F * scalingFactor)
    End Sub

    Public Sub Setup(BuiltInFile As String, UserFile As String, chainProvider As EISModelProvider)
        builtInLibrary = New LibraryFile(BuiltInFile, False)
        userLibrary = New LibraryFile(UserFile, True)

        Me.chainProvider = chainProvider

        ' Must run before RefreshModels so that a converted legacy library is read on this first
        ' load.
        UpdateUserLibrary()

        RefreshModels()
    End Sub

    Private Sub RefreshModels()
        Try
            ' The Finally always ends the update, even if loading throws.
            Call BeginControlUpdate(Me)

            ClearDisplay()

            ' The user library loads first, so its models come before built-in ones within a
            ' shared group. The tab order comes from the dictionary keys, not from load order.
            LoadFile(userLibrary)
            LoadFile(builtInLibrary)

            SetPages()
        Finally
            Call EndControlUpdate(Me)
        End Try
    End Sub

    Private Sub LoadFile(file As LibraryFile)
        Dim loader As New ModelLibraryLoader(file)
        Dim [lib] = loader.LoadLibrary()

        If [lib].Loaded Then
            For Each model In [lib].Models
                ' Only Nothing is replaced, and the model itself is changed. An empty group name
                ' keeps its own tab.
                If model.Group Is Nothing Then model.Group = "Ungrouped"

                ' A new key is made for every model. Tabs are shared only because CategoryName
                ' keys compare by Name.
                Dim key = New CategoryName With {.Name = model.Group}

                If Not modelPages.ContainsKey(key) Then
                    Dim gp As New ModelGroupTabpage
                    gp.Setup(model.Group)
                    modelPages.Add(key, gp)
                End If

                ' Its display object is added to the relevant tab.
                Dim ctrl = modelPages(key).AddModel(model, chainProvider, defaultModelSize)
                ' Holds models from both libraries. It feeds the group list, the removal list and
                ' the full model list.
                allModels.Add(model)

                WireUpDisplayModel(ctrl)

                ToolTip1.SetToolTip(ctrl, ctrl.GetTooltip())
                ' One menu serves every model control. The Opening handler records which control
                ' it opened over.
                ctrl.ContextMenuStrip = cmsModel
            Next
        End If
    End Sub

    Private Sub WireUpDisplayModel(dp As DisplayModel)
        AddHandler dp.Click, AddressOf HandleModelClick
    End Sub

    Private Sub ClearDisplay()
        For Each tp In modelPages.Keys
            modelPages(tp).Dispose()
        Next

        modelPages.Clear()
        allModels.Clear()
    End Sub

    Private Sub SetPages()
        tcGroups.TabPages.Clear()

        For Each custom In modelPages.Keys
            Dim page As ModelGroupTabpage = modelPages(custom)
            tcGroups.TabPages.Add(page)
        Next
    End Sub

    ''' <summary>
    ''' Matches by name because the refresh created new keys. If several keys match, the last one
    ''' wins; if none match, the selection stays as it was.
    ''' </summary>
    Private Sub SelectCategory(name As String)
        For Each key In modelPages.Keys
            If key.Name = name Then
                tcGroups.SelectedTab = modelPages(key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does nothing for Nothing or for a group that no longer exists, for example after its last
    ''' model was removed.
    ''' </summary>
    Private Sub SelectCategory(category As CategoryName)
        If category IsNot Nothing AndAlso modelPages.ContainsKey(category) Then
            tcGroups.SelectedTab = modelPages(category)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no tab is selected or the tab is not one of the group pages.
    ''' </summary>
    Private Function GetCurrentCategory() As CategoryName
        Dim tab As TabPage = tcGroups.SelectedTab
        If tab Is Nothing Then Return Nothing

        For Each key In modelPages
            If key.Value Is tab Then
                Return key.Key
            End If
        Next

        Return Nothing
    End Function

    Private Sub AddModelToGroup()
        Dim arg As New CurrentModelRequestedEventArgs
        RaiseEvent CurrentModelRequested(Me, arg)
        ' A Nothing current model becomes an empty model text.
        If arg.CurrentModel Is Nothing Then arg.CurrentModel = ""

        Using adm As New AddModelDialog(ParentForm, chainProvider)
            adm.SetModel(arg.CurrentModel)

            Dim grList As List(Of String) = (From m In allModels Select m.Group).Distinct.ToList
            ' "Favorites" is always offered, first in the list, even when no model uses it yet.
            If Not grList.Contains("Favorites") Then grList.Insert(0, "Favorites")

            adm.SetExistingGroups(grList)
            adm.SetGroup(SelectedGroup)

            If adm.ShowDialog(ParentForm) = DialogResult.OK Then
                Dim modelText = adm.GetModel()
                Dim newGroup = adm.GetGroup
                ' An empty group is stored as "User-Defined".
                If String.IsNullOrEmpty(newGroup) Then newGroup = "User-Defined"

                Dim m As New ModelComment With {
                    .Comment = adm.GetComment(),
                    .Resource = adm.GetResource(),
                    .ResourceType = adm.GetResourceType()
                    }

                Dim newModel As New LibraryModel With {
                    .Group = newGroup,
                    .Model = modelText}

                ' The comment is stored only when IsOK holds. Otherwise the model gets no comment.
                If m.IsOK Then
                    newModel.Comments.Add(m)
                End If

                Dim loader As New ModelLibraryLoader(userLibrary)
                loader.AddModel(newModel)

                RefreshModels()
                SelectCategory(newModel.Group)
            End If
        End Using
    End Sub

    Private Sub RemoveModel()
        Using selm As New SelectModel(ParentForm)
            ' Only user library models can be removed. Built-in models are excluded by comparing
            ' against this instance.
            Dim userModels As List(Of LibraryModel) = (From m In allModels Where m.Library Is userLibrary).ToList

            If userModels.Count = 0 Then
                MessageBox.Show(ParentForm, "The library doesn't contain user defined models.", "No models to remove", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            selm.ListModels(userModels)

            If selm.ShowDialog(ParentForm) = DialogResult.OK Then
                ' Captured before the refresh because RefreshModels rebuilds every tab and loses
                ' the selection.
                Dim cat = GetCurrentCategory()

                Dim models = selm.GetSelectedModels()

                If models.Count > 0 Then
                    If MessageBox.Show(ParentForm,
                                   $"Really remove {models.Count} model(s) from the library?",
                                   "Confirm remove",
                                   MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question) = DialogResult.Yes Then

                        Dim loader As New ModelLibraryLoader(userLibrary)
                        loader.RemoveModels(models)

                        RefreshModels()
                        SelectCategory(cat)
                    End If
                End If
            End If
        End Using
    End Sub

    Private Sub ShowModelList()
        Using listForm As New Form
            listForm.Size = New Size(800, 500)
            listForm.Icon = ParentForm.Icon
            listForm.FormBorderStyle = FormBorderStyle.SizableToolWindow
            listForm.ForeColor = ParentForm.ForeColor
            listForm.BackColor = ParentForm.BackColor
            listForm.Text = "Model List"
            listForm.StartPosition = FormStartPosition.CenterParent

            Using list As New ModelList
                AddHandler list.ModelUseRequested,
                        Sub(s As Object, e As ModelUseRequestedEventArgs)
                            ' Raised while the list dialog is still open, so handlers run before
                            ' it closes.
                            RaiseEvent ModelClicked(Me, New ModelClickedEventArgs With {
                                                    .Model = e.Model
                                                    })
                        End Sub

                list.ShowModels(allModels)

                listForm.Controls.Add(list)
                list.Dock = DockStyle.Fill

                listForm.ShowDialog(ParentForm)
            End Using
        End Using
    End Sub

    Private Sub HandleModelClick(sender As Object, e As EventArgs)
        Dim mpnt As MouseEventArgs = e
        Dim dsp As DisplayModel = sender

        ' Only a left click uses the model. Other buttons fall through to the context menu.
        If mpnt.Button = MouseButtons.Left Then
            RaiseEvent ModelClicked(Me, New ModelClickedEventArgs With {
                                            .Model = dsp.LinkedModel.Model
                                            })
        End If
    End Sub

    Private Sub tsbAddModel_Click(sender As Object, e As EventArgs) Handles tsbAddModel.Click
        AddModelToGroup()
    End Sub

    Private Sub tsbRemoveModels_Click(sender As Object, e As EventArgs) Handles tsbRemoveModels.Click
        RemoveModel()
    End Sub

    Private Sub cmsModel_Opening(sender As Object, e As CancelEventArgs) Handles cmsModel.Opening
        cmsOpeningItem = DirectCast(DirectCast(sender, ContextMenuStrip).SourceControl, DisplayModel)
        ' Remove and edit apply only to models from the user-defined library.
        RemoveToolStripMenuItem.Enabled = cmsOpeningItem.LinkedModel.Library.IsUserDefinedLibrary
        EditModelToolStripMenuItem.Enabled = cmsOpeningItem.LinkedModel.Library.IsUserDefinedLibrary
        tsbCopyComments.Enabled = (cmsOpeningItem.LinkedModel.Comments IsNot Nothing AndAlso
                                       cmsOpeningItem.LinkedModel.Comments.Count > 0)
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        If MessageBox.Show(ParentForm, $"Really remove ""{cmsOpeningItem.LinkedModel.Model}"" from the library?", "Confirm remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim cat = GetCurrentCategory()

            Dim loader As New ModelLibraryLoader(userLibrary)
            loader.RemoveModels(New List(Of LibraryModel)({cmsOpeningItem.LinkedModel}))

            RefreshModels()
            SelectCategory(cat)
        End If
    End Sub

    Private Sub MoveToGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditModelToolStripMenuItem.Click
        Dim lModel = cmsOpeningItem.LinkedModel
        If lModel Is Nothing Then Exit Sub

        Using adm As New AddModelDialog(ParentForm, chainProvider)
            adm.SetForEdit(lModel)

            If adm.ShowDialog(ParentForm) = DialogResult.OK Then
                Dim modelText = adm.GetModel()
                Dim newGroup = adm.GetGroup
                If String.IsNullOrEmpty(newGroup) Then newGroup = "User-Defined"

                Dim m As New ModelComment With {
                    .Comment = adm.GetComment(),
                    .Resource = adm.GetResource(),
                    .ResourceType = adm.GetResourceType()
                    }

                ' Existing comments are replaced, not merged. After the edit at most the one
                ' comment from the dialog remains.
                lModel.Comments.Clear()
                lModel.Model = modelText
                lModel.Group = newGroup

                If m.IsOK Then
                    lModel.Comments.Add(m)
                End If

                Dim loader As New ModelLibraryLoader(userLibrary)
                loader.UpdateModel(lModel)

                RefreshModels()
            End If
        End Using
    End Sub

    Private Sub UpdateUserLibrary()
        ' The legacy file is looked for in the same folder as the user library file.
        Dim oldPath = IO.Path.Combine(IO.Path.GetDirectoryName(userLibrary.Filename), "UserCircuits.xml")
        ' Converts only when the new file does not exist yet, so an existing user library is never
        ' overwritten and conversion happens once.
        If IO.File.Exists(oldPath) AndAlso Not IO.File.Exists(userLibrary.Filename) Then
            ModelLibraryLoader.ConvertLegacy(oldPath, userLibrary.Filename)
        End If
    End Sub

    Private Sub tsbCopyComments_Click(sender As Object, e As EventArgs) Handles tsbCopyComments.Click
        Dim comments = cmsOpeningItem.LinkedModel.Comments

        Dim commentText As New StringBuilder
        For Each comment In comments
            ' One line per comment, Resource and Comment separated by a tab. For example, "ref"
            ' and "note" give "ref\tnote" plus a line break.
            commentText.AppendLine(comment.Resource & vbTab & comment.Comment)
        Next

        ' The message is shown only when the clipboard call reports success.
        If SetClipboardText(commentText.ToString, False) Then
            MessageBox.Show(ParentForm, "Comments were copied to the clipboard.", "Copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ListAllModelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListAllModelsToolStripMenuItem.Click
        ShowModelList()
    End Sub
End Class
End Namespace
