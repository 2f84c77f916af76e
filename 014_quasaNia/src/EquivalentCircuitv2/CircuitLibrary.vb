' Shows circuits grouped by name on tab pages and keeps them in CircuitsToShow, a dictionary from
' group name to a list of circuit strings. LoadFromFiles rebuilds that dictionary from two XML
' files: the user file is read first for the Favorites and User-Defined groups, then every premade
' group is appended. SavePremades and SaveUserDefined split the dictionary back into those two
' files by key. RefreshCircuitLists must run after any change to the dictionary; it keeps the
' first two tab pages, recreates one tab per other group, and chooses the tab to show. Edits raise
' CircuitListStructureChanged so the owner can save.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports quasaNia.GeneralTools

Namespace EquivalentCircuitv2

Public Class CircuitLibrary

#Region "Internals"

    ''' <summary>
    ''' Key/list pair used in place of the dictionary itself, because XmlSerializer cannot serialize
    ''' a Dictionary; a file holds a List of these.
    ''' </summary>
    Public Class DictSeri
        Public Key As String
        Public Items As List(Of String)
    End Class

    ''' <summary>
    ''' Writes every group except the two special ones, so this file and the one from
    ''' SaveUserDefined together hold each key once. FileMode.Create replaces any existing file.
    ''' Errors are shown in a message box and not passed to the caller.
    ''' </summary>
    Public Sub SavePremades(ByVal Path As String)
        Dim DictList As New List(Of DictSeri)
        'Collect keys from premades
        For Each akey As String In CircuitsToShow.Keys
            If akey <> Favorites AndAlso akey <> UserDefined Then
                Dim adict As New DictSeri
                adict.Key = akey
                adict.Items = CircuitsToShow.Item(akey)
                DictList.Add(adict)
            End If
        Next
        Try
            'serialize each dictionary entry seperately
            'to allow for more adaptability (akin to pre v3.0.24)
            Dim slz As New XmlSerializer(GetType(List(Of DictSeri)))
            Using fst As New FileStream(Path, FileMode.Create)
                slz.Serialize(fst, DictList)
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, "The library could Not be saved successfully!" & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Complement of SavePremades: only the Favorites and User-Defined groups are written,
    ''' whichever of them exist.
    ''' </summary>
    Public Sub SaveUserDefined(ByVal Path As String)
        Dim DictList As New List(Of DictSeri)
        'Collect keys of favorites and user-defined circuits
        For Each akey As String In CircuitsToShow.Keys
            If akey = Favorites OrElse akey = UserDefined Then
                Dim adict As New DictSeri
                adict.Key = akey
                adict.Items = CircuitsToShow.Item(akey)
                DictList.Add(adict)
            End If
        Next
        Try
            'serialize each dictionary entry seperately
            'to allow for more adaptability (akin to pre v3.0.24)
            Dim slz As New XmlSerializer(GetType(List(Of DictSeri)))
            Using fst As New FileStream(Path, FileMode.Create)
                slz.Serialize(fst, DictList)
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, "The library could Not be saved successfully!" & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region


#Region "Methods"

    ''' <summary>
    ''' Replaces the whole dictionary before reading. A missing file is skipped without a message.
    ''' Each file has its own Try, so a bad user file does not stop the premades from loading.
    ''' RefreshCircuitLists runs even after errors, so the tabs always match whatever was loaded.
    ''' </summary>
    Public Sub LoadFromFiles(ByVal PremadesPath As String, ByVal UserChangablePath As String)
        CircuitsToShow = New Dictionary(Of String, List(Of String))
        Try
            Dim CircDictList As New List(Of DictSeri)
            Dim slz As New XmlSerializer(GetType(List(Of DictSeri)))
            
            'first load favorites and user-defined keys
            If File.Exists(UserChangablePath) Then
                Try
                    Using fst As New FileStream(UserChangablePath, FileMode.Open, FileAccess.Read)
                        CircDictList = CType(slz.Deserialize(fst), List(Of DictSeri))
                    End Using
                    'loading favorites
                    Dim Favdic As IEnumerable(Of DictSeri) = From di As DictSeri In CircDictList Where di.Key = Favorites Select di
                    Dim UDdic As IEnumerable(Of DictSeri) = From di As DictSeri In CircDictList Where di.Key = UserDefined Select di
                    ' Only the first entry with a matching key is used; any further duplicates in
                    ' the file are ignored.
                    If Favdic.Count > 0 Then
                        CircuitsToShow.Add(Favorites, Favdic(0).Items)
                    End If
                    If UDdic.Count > 0 Then
                        CircuitsToShow.Add(UserDefined, UDdic(0).Items)
                    End If
                Catch ex As Exception
                    MessageBox.Show(Me, "Could not load user-defined circuits due to an error." & vbNewLine & "(" & ex.Message & ")", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            'now load premades
            If File.Exists(PremadesPath) Then
                Try
                    Using fst As New FileStream(PremadesPath, FileMode.Open, FileAccess.Read)
                        CircDictList = CType(slz.Deserialize(fst), List(Of DictSeri))
                    End Using
                    For Each di As DictSeri In CircDictList
                        ' Keys repeated in the premades file, or already present from the user
                        ' file, are merged by appending items to the existing list, not by
                        ' replacing it.
                        If Not CircuitsToShow.ContainsKey(di.Key) Then CircuitsToShow.Add(di.Key, New List(Of String))
                        CircuitsToShow.Item(di.Key).AddRange(di.Items)
                    Next
                Catch ex As Exception
                    MessageBox.Show(Me, "Could not load premade circuits due to an error." & vbNewLine & "(" & ex.Message & ")", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

        Catch ex As Exception
            MessageBox.Show(Me, "The library could not be loaded successfully!" & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        RefreshCircuitLists()
    End Sub

#End Region

#Region "Properties"

    Public Property Provider As clsChainProvider

    ''' <summary>
    ''' These strings are both dictionary keys and the Key values stored in the XML, so changing
    ''' them stops previously saved favorites and user-defined circuits from being recognised on
    ''' load.
    ''' </summary>
    Public Const Favorites As String = "Favorites"
    Public Const UserDefined As String = "User-Defined"

    Private _CircuitsToShow As Dictionary(Of String, List(Of String))

    Public Property CircuitsToShow() As Dictionary(Of String, List(Of String))
        Get
            Return _CircuitsToShow
        End Get
        Set(ByVal value As Dictionary(Of String, List(Of String)))
            _CircuitsToShow = value
        End Set
    End Property


#End Region

#Region "Constructor"

    'Public Default Constructor (required)
    Public Sub New()
        InitializeComponent()
        ' Created empty here so the refresh and add methods never meet Nothing before
        ' LoadFromFiles runs.
        CircuitsToShow = New Dictionary(Of String, List(Of String))
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        EnableDoubleBuffer(tcGroups)
    End Sub

#End Region

#Region "Circuit List Methods"

    ''' <summary>
    ''' StartList selects the first tab with content. It is 0 when Favorites has items, 1 when only
    ''' User-Defined has items, and 2 when both are empty. For example, if both are empty and there
    ''' are three premade groups, tab 2 (the first premade group) is selected.
    ''' </summary>
    Public Sub RefreshCircuitLists()
        'Favorites
        Dim StartList As Integer = 0
        FavoritesList.Provider = Provider
        FavoritesList.ShowRemove = True
        FavoritesList.ShowToFavorites = False
        FavoritesList.Group = Favorites
        If Not CircuitsToShow.ContainsKey(Favorites) Then
            FavoritesList.CircuitsToShow = New List(Of String)
        Else
            ' The list is assigned, not copied, so the child list and the dictionary work on the
            ' same List object.
            FavoritesList.CircuitsToShow = CircuitsToShow.Item(Favorites)
        End If
        If FavoritesList.CircuitsToShow.Count = 0 Then StartList += 1
        FavoritesList.RefreshCircuitImages()

        'User-Defined: possibility to move to favorites
        UserDefinedList.Provider = Provider
        UserDefinedList.ShowRemove = True
        UserDefinedList.ShowToFavorites = True
        UserDefinedList.Group = UserDefined
        If Not CircuitsToShow.ContainsKey(UserDefined) Then
            UserDefinedList.CircuitsToShow = New List(Of String)
        Else
            UserDefinedList.CircuitsToShow = CircuitsToShow.Item(UserDefined)
        End If
        If UserDefinedList.CircuitsToShow.Count = 0 AndAlso StartList > 0 Then StartList += 1
        UserDefinedList.RefreshCircuitImages()

        'Remove inadequate Tabpages
        For i As Integer = tcGroups.TabPages.Count - 1 To 2 Step -1
            tcGroups.TabPages(i).Dispose()
        Next

        'get groups different than favorites and user-defined
        Dim Groups As IEnumerable(Of String) = From d As String In CircuitsToShow.Keys Where Not d = Favorites AndAlso Not d = UserDefined Select d
        'and create additional tabpages and circuitgroup list
        For Each group As String In Groups
            Dim AdditionalTP As New TabPage(group)
            AdditionalTP.BackColor = Color.White

            ' Generated group pages hide the remove button. Their events are wired with AddHandler
            ' because they are not declared WithEvents, unlike the two fixed lists.
            Dim CustomPage As New CircuitImageList
            CustomPage.Provider = Provider
            CustomPage.Group = group
            CustomPage.CircuitsToShow = CircuitsToShow.Item(group)
            CustomPage.RefreshCircuitImages()
            CustomPage.ShowRemove = False
            CustomPage.ShowToFavorites = True
            AddHandler CustomPage.RemoveCircuit, AddressOf DoRemove
            AddHandler CustomPage.CircuitToFavorites, AddressOf ToFavorites
            AddHandler CustomPage.CircuitClicked, AddressOf DoCircuitClicked

            AdditionalTP.Controls.Add(CustomPage)
            CustomPage.Dock = DockStyle.Fill

            tcGroups.TabPages.Add(AdditionalTP)


        Next
        ' Clamped to the last tab index. For example, with no premade groups there are only 2
        ' tabs, so a StartList of 2 becomes 1.
        tcGroups.SelectTab(Math.Min(tcGroups.TabPages.Count - 1, StartList))
    End Sub

    ''' <summary>
    ''' Also receives the event from generated group pages through AddHandler. List.Add does not
    ''' check for duplicates, so sending the same circuit twice puts it in Favorites twice. Only the
    ''' favorites list is refreshed, not every tab.
    ''' </summary>
    Private Sub ToFavorites(ByVal sender As Object, ByVal e As CircuitImageList.CircuitClickedEventArgs) Handles FavoritesList.CircuitToFavorites, UserDefinedList.CircuitToFavorites
        'Add to Favorites
        If Not CircuitsToShow.ContainsKey(Favorites) Then CircuitsToShow.Add(Favorites, New List(Of String))
        CircuitsToShow.Item(Favorites).Add(e.CircuitClicked)
        FavoritesList.CircuitsToShow = CircuitsToShow.Item(Favorites)
        FavoritesList.RefreshCircuitImages()
        'jump to favorites tabpage
        tcGroups.SelectTab(tpFavorites)
        RaiseEvent CircuitListStructureChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Does nothing if the group or circuit is unknown. List.Remove deletes only the first matching
    ''' entry.
    ''' </summary>
    Private Sub DoRemove(ByVal sender As Object, ByVal e As CircuitImageList.CircuitClickedEventArgs) Handles FavoritesList.RemoveCircuit, UserDefinedList.RemoveCircuit
        'remove clicked circuit from Lists
        If CircuitsToShow.ContainsKey(e.Group) AndAlso CircuitsToShow.Item(e.Group).Contains(e.CircuitClicked) Then
            ' The selected tab's name is saved first because RefreshCircuitLists disposes and
            ' recreates the group tabs and changes the selection.
            Dim ti As String = tcGroups.SelectedTab.Name
            CircuitsToShow.Item(e.Group).Remove(e.CircuitClicked)
            RefreshCircuitLists()
            RaiseEvent CircuitListStructureChanged(Me, New EventArgs)
            'reselect the previously selected group
            Dim tp As TabPage = (From t As TabPage In tcGroups.TabPages.Cast(Of TabPage)() Where t.Name = ti).FirstOrDefault
            ' If no tab has the saved name, the selection made by RefreshCircuitLists is kept.
            If tp IsNot Nothing Then
                tcGroups.SelectTab(tp)
            End If
        End If
    End Sub

    Public Sub OpenUserDefined()
        tcGroups.SelectTab(tpUserDefined)
    End Sub

#End Region

#Region "Events"

    Public Event CircuitClicked(ByVal sender As Object, ByVal e As CircuitImageList.CircuitClickedEventArgs)
    Public Event CircuitListStructureChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Passes e through unchanged but replaces the sender with this control, so listeners do not
    ''' see the inner list.
    ''' </summary>
    Private Sub DoCircuitClicked(ByVal sender As Object, ByVal e As CircuitImageList.CircuitClickedEventArgs) Handles FavoritesList.CircuitClicked, UserDefinedList.CircuitClicked
        RaiseEvent CircuitClicked(Me, e)
    End Sub

#End Region

#Region "added Methods"

    ''' <summary>
    ''' Creates the User-Defined group on first use. The explicit tab selection after the refresh
    ''' overrides the StartList choice, so the new circuit is always visible.
    ''' </summary>
    Public Sub AddUserdefinedCircuit(ByVal NewCircuit As String)
        If Not CircuitsToShow.ContainsKey(UserDefined) Then CircuitsToShow.Add(UserDefined, New List(Of String))
        CircuitsToShow.Item(UserDefined).Add(NewCircuit)
        RefreshCircuitLists()
        'jump to user-defined tabpage
        tcGroups.SelectTab(tpUserDefined)
        RaiseEvent CircuitListStructureChanged(Me, New EventArgs)
    End Sub

#End Region

End Class
End Namespace
