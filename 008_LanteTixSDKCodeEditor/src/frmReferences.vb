' Lets the user choose which assemblies an editor document references, using a grid bound to a
' list of Reference rows. Initialize fills the list from an embedded framework assembly list and
' ticks the ones the document already uses. It then appends the document's other references as
' ticked rows. The browse button adds chosen files as ticked rows, and SetFromList writes back
' only the ticked rows. Initialize therefore has to run before the form is shown, and SetFromList
' after the user is done.
Imports System.ComponentModel

Public Class frmReferences

    Public Class Reference
        Public Property Active As Boolean
        <Browsable(False)>
        Public Property Filename As String
        ''' <summary>
        ''' The grid hides Filename and shows this read-only copy under the same header, so the name
        ''' is visible but cannot be edited.
        ''' </summary>
        <DisplayName("Filename")>
        Public ReadOnly Property File As String
            Get
                Return Filename
            End Get
        End Property
    End Class

    Private bds As New BindingSource
    Private list As BindingList(Of Reference)

    Sub New()
        InitializeComponent()
        Icon = Appforms.frmMain.Icon
        list = New BindingList(Of Reference)
        bds = New BindingSource
        ' The grid goes through bds, so rows added to list appear at once and a change to
        ' bds.Position moves the grid's current row.
        bds.DataSource = list
        dgvReferences.DataSource = bds
    End Sub

    Public Sub Initialize(File As frmEditor)
        Dim usedFiles As New List(Of String)
        'Framework-References ermitteln
        Using ms As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(My.Resources.Resources.FrameworkList))
            Using reader As New IO.StreamReader(ms)
                Using xReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(reader)
                    While xReader.Read
                        Select Case xReader.LocalName
                            Case "File"
                                Dim currFile As New Reference
                                ' The AssemblyName attribute plus ".dll" becomes the row name; for
                                ' example, "System.Xml" gives "System.Xml.dll", which is then
                                ' checked against the document's references.
                                Dim n As String = xReader.GetAttribute("AssemblyName") & ".dll"
                                If File.References.Contains(n) Then
                                    currFile.Active = True
                                    usedFiles.Add(n)
                                Else
                                    currFile.Active = False
                                End If
                                currFile.Filename = n
                                list.Add(currFile)
                        End Select
                    End While
                End Using
            End Using
        End Using
        ' References missing from the framework list, such as full paths from browsing, are added
        ' as ticked rows so they are kept when SetFromList runs.
        For Each ref In File.References
            If Not usedFiles.Contains(ref) Then
                Dim currFile As New Reference
                currFile.Filename = ref
                currFile.Active = True
                list.Add(currFile)
            End If
        Next
    End Sub

    Public Sub SetFromList(file As frmEditor)
        ' The document's references are rebuilt from scratch, so unticked rows drop out, and the
        ' new order follows the grid with framework entries first.
        file.References.Clear()
        For Each entry In list
            If entry.Active Then
                file.References.Add(entry.Filename)
            End If
        Next
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim ofg As New OpenFileDialog
        ofg.Filter = "Assemblies|*.exe;*.dll"
        ofg.Multiselect = True
        If ofg.ShowDialog <> DialogResult.Cancel Then
            Dim currEntry As Reference = Nothing
            ' Each full path is added as it stands, with no duplicate check, so a file chosen
            ' twice appears in two rows.
            For Each file In ofg.FileNames
                Dim newEntry As New Reference
                newEntry.Filename = file
                newEntry.Active = True
                list.Add(newEntry)
                currEntry = newEntry
            Next
            ' This selects the last added row; currEntry is still Nothing only when the dialog
            ' returned no file names.
            If currEntry IsNot Nothing Then
                bds.Position = bds.IndexOf(currEntry)
            End If
        End If
    End Sub

    Private Sub frmReferences_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
