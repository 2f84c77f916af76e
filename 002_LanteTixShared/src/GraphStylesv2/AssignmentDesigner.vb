' A grid editor that lets the user choose a plot style for each graph. The constructor binds the
' grid to a private row list. Initialize then refills a style list, with a blank entry first, and
' builds one row per graph, preselecting any style already assigned to that graph's key. The grid
' edits these rows in place. GetPlotAssignments turns each row with a non-empty style back into a
' collection.
Imports System.ComponentModel
Imports quasaNia.GeneralTools.MarkedDGV

Namespace GraphStylesv2
Public Class AssignmentDesigner

    ''' <summary>
    ''' The same list instance stays bound to Bds, so Initialize clears and refills it instead of
    ''' replacing it.
    ''' </summary>
    Private ReadOnly assignments As List(Of Assignment)


    Public Sub New()
        InitializeComponent()

        ' With auto-generation off, only the three columns below appear, so PlotKey never shows.
        DgvItems.AutoGenerateColumns = False
        DgvItems.DataSource = Bds

        Dim plotnameColumn = New DataGridViewTextBoxColumn() With {.DataPropertyName = "PlotName", .HeaderText = "Plot name", .ReadOnly = True}
        Dim plotDescriptionColumn = New DataGridViewTextBoxColumn() With {.DataPropertyName = "PlotDescription", .HeaderText = "Plot description", .ReadOnly = True}
        ' Value and display both use Identifier, so the cell stores the plain identifier string
        ' that AssignedStyle holds.
        Dim styleColumn = New DataGridViewComboBoxColumn() With {.DataPropertyName = "AssignedStyle", .ValueMember = "Identifier", .DisplayMember = "Identifier", .DataSource = BdsStylesCombobox}

        DgvItems.Columns.Add(plotnameColumn)
        DgvItems.Columns.Add(styleColumn)
        DgvItems.Columns.Add(plotDescriptionColumn)

        assignments = New List(Of Assignment)
        Bds.DataSource = assignments

        AddHandler DgvItems.DataBindingComplete, Sub(s, e) DirectCast(s, DataGridView).AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        AddHandler DgvItems.DataError, AddressOf HandleDataError

    End Sub

    Public Sub Initialize(graphNames As GraphNameCollection, plotStyles As PlotStyleCollection, assignments As PlotAssignmentCollection)
        Dim styleidentifiers As New List(Of StylesListEntry)
        ' The blank entry matches the String.Empty given to unassigned plots, so those cells still
        ' hold a listed value.
        styleidentifiers.Add(New StylesListEntry() With {.Identifier = String.Empty})

        For Each s In plotStyles
            styleidentifiers.Add(New StylesListEntry() With {.Identifier = s.Identifier})
        Next

        BdsStylesCombobox.DataSource = styleidentifiers

        Me.assignments.Clear()

        For idx = 0 To graphNames.Count - 1 'create default assignments
            Dim newAssignment = New Assignment() With {.PlotName = graphNames(idx).Displayname, .PlotDescription = graphNames(idx).Description, .PlotKey = graphNames(idx).Key}
            ' If several assignments share the key, only the first one is used.
            Dim currentStyleForPlot = assignments.Where(Function(a) a.PlotKey = graphNames(idx).Key).FirstOrDefault

            If currentStyleForPlot IsNot Nothing Then
                newAssignment.AssignedStyle = currentStyleForPlot.StyleKey
            Else
                newAssignment.AssignedStyle = String.Empty
            End If
            Me.assignments.Add(newAssignment)
        Next

        ' Both sources wrap plain lists that raise no change events, so the bindings must be reset
        ' by hand.
        BdsStylesCombobox.ResetBindings(True)
        Bds.ResetBindings(True)

        DgvItems.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

    End Sub

    Public Function GetPlotAssignments() As PlotAssignmentCollection
        Dim result As New PlotAssignmentCollection()
        For Each currentAssignment In Me.assignments
            ' Blank rows are left out, so an unassigned plot appears as a missing entry.
            If Not String.IsNullOrEmpty(currentAssignment.AssignedStyle) Then
                result.Add(New PlotAssignment(currentAssignment.PlotKey, currentAssignment.AssignedStyle))
            End If
        Next
        Return result
    End Function

    Private Sub HandleDataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        Dim dgv = TryCast(sender, DataGridView)

        ' Only ArgumentException from combo columns is swallowed, such as a stored style key
        ' missing from the style list; other errors still throw.
        If e.ColumnIndex >= 0 AndAlso e.ColumnIndex < dgv.ColumnCount Then
            If TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
                If e.Exception.GetType() Is GetType(ArgumentException) Then
                    e.ThrowException = False
                End If
            End If
        End If

    End Sub

    Private Class Assignment
        Public Property PlotName As String
        Public Property PlotKey As String
        Public Property PlotDescription As String
        Public Property AssignedStyle As String
    End Class

    Private Class StylesListEntry
        Public Property Identifier As String
    End Class


End Class
End Namespace
