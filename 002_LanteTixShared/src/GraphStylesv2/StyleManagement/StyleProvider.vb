' Keeps an in-memory list of graph style definitions and tracks which one is active. The list
' holds three built-in defaults followed by user styles read from a JSON file. LoadStyles resets
' the list to the defaults, then appends the migrated non-premade styles from the file; if any
' migration changed something, it zips a backup and rewrites the file. SaveStyles writes only the
' non-premade styles, through a temporary file swap. Activation, add or replace, and deletion
' change currentStyle and raise ActiveStyleChanged so listeners can redraw. GetPlotStyle resolves
' a plot key through the active style's assignments.
Imports Newtonsoft.Json
Imports System.IO
Imports System.IO.Compression
Imports LanteTix_Shared.GraphStylesv2.DefaultStyles
Imports System.ComponentModel.Design
Imports Newtonsoft.Json.Linq
Imports LanteTix_Shared.ImpedanceGraphing.GraphStyles
Imports LanteTix_Shared.ImpedanceGraphing

Namespace GraphStylesv2.StyleManagement
  Public Class StyleProvider

  ''' <summary>
  ''' Path of the JSON style file. storePathTemp is a sibling file with the same base name and a
  ''' .tmp extension, so SaveStyles never writes straight over the live file.
  ''' </summary>
  Private ReadOnly storePath As String
  Private ReadOnly storePathTemp As String
  ''' <summary>
  ''' Active style. The constructor points it at the first default, and LoadStyles, ActivateStyle,
  ''' SetOrAdd and DeleteStyle replace it.
  ''' </summary>
  Private currentStyle As GraphStyleDefinition
  ''' <summary>
  ''' Built-in defaults sit at indices 0 to 2, followed by user styles; the collection object never
  ''' changes, only its contents.
  ''' </summary>
  Private ReadOnly availableStyles As GraphStyleDefinitionCollection

  Public Sub New(ByVal storePath As String)
    MyBase.New
    Me.storePath = storePath
    ' For example, a store path of "C:\data\styles.json" gives "C:\data\styles.tmp".
    Me.storePathTemp = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(storePath), System.IO.Path.GetFileNameWithoutExtension(storePath) + ".tmp")
    Me.availableStyles = New GraphStyleDefinitionCollection
    Me.currentStyle = GraphStyleDefinition.Empty
    ' Replaces the Empty placeholder with the first default, so an active style exists before any
    ' file is read.
    Me.ClearAvailableStyles
  End Sub

  Public Event ActiveStyleChanged As EventHandler

  Public ReadOnly Property ActiveStyle As GraphStyleDefinition
    Get
      ' Falls back to Empty when nothing is selected and the list is empty, or to the first entry
      ' when only the selection is missing.
      If (Me.currentStyle Is Nothing AndAlso Me.availableStyles.Count = 0) Then
        Return GraphStyleDefinition.Empty
      ElseIf (Me.currentStyle Is Nothing) Then
        Return Me.availableStyles.First
      Else
        Return Me.currentStyle
      End If
    End Get
  End Property

  Public Sub LoadStyles()
    ' The defaults come back first, so a reload discards unsaved user styles, and a missing or
    ' broken file leaves only the defaults.
    Me.ClearAvailableStyles()
    Dim styleFile As New FileInfo(storePath)
    If (styleFile.Exists AndAlso styleFile.Length > 0) Then
      Try
        Dim loadedStyles As GraphStyleDefinitionCollection = JsonConvert.DeserializeObject(Of GraphStyleDefinitionCollection)(File.ReadAllText(Me.storePath))
        If (Not loadedStyles Is Nothing AndAlso
          loadedStyles.Count > 0) Then
          Dim anyChanges As Boolean = False
          For Each individualStyle In loadedStyles
            ' Premade entries in the file are skipped because the defaults added above already
            ' cover them; Or, unlike OrElse, still calls Migrate on every user style.
            If (Not individualStyle.IsPremade) Then
              anyChanges = anyChanges Or individualStyle.Migrate()
              Me.availableStyles.Add(individualStyle)
            End If
          Next
          ' The first entry of the file becomes the active style.
          Me.currentStyle = loadedStyles.First
          If anyChanges Then
            ' The pre-migration file is zipped before SaveStyles overwrites it with the migrated
            ' form.
            CreateBackup(storePath, Nothing)
            SaveStyles()
          End If
        End If
      Catch ex As Exception
        ' The unreadable file is archived together with the exception text before the error is
        ' rethrown, so its contents survive a later save of defaults only.
        CreateBackup(storePath, ex)
        Throw New StyleProviderException("Failed to load styles", ex)
      Finally
        ' Raised on success and on failure alike, since the list and the active style were reset
        ' in either case.
        RaiseEvent ActiveStyleChanged(Me, EventArgs.Empty)
      End Try
    Else
      RaiseEvent ActiveStyleChanged(Me, EventArgs.Empty)
      ' A missing or zero-length file is reported as not found after listeners are notified, and
      ' the defaults stay loaded.
      Throw New StyleProviderFileNotFoundException(storePath)
    End If
  End Sub

  Public Sub SaveStyles()
    Try
      ' The defaults are rebuilt in code each time, so only user styles go to disk.
      Dim selection = From s In availableStyles Where Not s.IsPremade
      Dim clonedCollection = New GraphStyleDefinitionCollection
      For Each individualStyle In selection
        clonedCollection.Add(individualStyle)
      Next
      Dim serialized = JsonConvert.SerializeObject(clonedCollection, Formatting.None)
      ' Writes the full text to the temp file first; the live file is replaced only after this
      ' write succeeds.
      File.WriteAllText(Me.storePathTemp, serialized)

      If File.Exists(storePath) Then
        ' Moves the old file aside, moves the temp file in, then deletes the old one; if the
        ' second move fails, the previous content remains under the "_old" name.
        System.IO.File.Move(storePath, storePath & "_old")
        File.Move(storePathTemp, storePath)
        File.Delete(storePath & "_old")
      Else
        File.Move(storePathTemp, storePath)
      End If
    Catch ex As Exception
      ' Every I/O or serialization error reaches callers wrapped in the same exception type.
      Throw New StyleProviderException("Failed to save styles", ex)
    End Try
  End Sub

  ''' <summary>
  ''' Linear search by UniqueID. It returns False and leaves the active style unchanged when no ID
  ''' matches.
  ''' </summary>
  Public Function ActivateStyle(id As String) As Boolean
    For i = 0 To availableStyles.Count - 1
      If availableStyles(i).UniqueID = id Then
        Me.currentStyle = availableStyles(i)
        RaiseEvent ActiveStyleChanged(Me, EventArgs.Empty)
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' For callers that edit the active style object in place, since no member here can detect such
  ''' edits.
  ''' </summary>
  Public Sub NotifyStyleChange()
    RaiseEvent ActiveStyleChanged(Me, EventArgs.Empty)
  End Sub

  ''' <summary>
  ''' Replaces the entry with the same UniqueID in place, keeping its position, or appends it.
  ''' Replacing the active style updates currentStyle without raising ActiveStyleChanged.
  ''' </summary>
  Public Sub SetOrAdd(style As GraphStyleDefinition)
    For i = 0 To availableStyles.Count - 1
      If availableStyles(i).UniqueID = style.UniqueID Then
        availableStyles(i) = style
        If currentStyle IsNot Nothing AndAlso currentStyle.UniqueID = style.UniqueID Then
          currentStyle = style
        End If
        Return
      End If
    Next
    availableStyles.Add(style)
    ' An appended style becomes active only if it is now the sole entry or shares the active
    ' style's ID.
    If availableStyles.Count = 1 OrElse currentStyle.UniqueID = style.UniqueID Then
      currentStyle = style
      RaiseEvent ActiveStyleChanged(Me, EventArgs.Empty)
    End If
  End Sub

  ''' <summary>
  ''' Each entry is duplicated, so edits to the returned styles leave the stored ones untouched
  ''' until they are passed back through SetOrAdd.
  ''' </summary>
  Public Function GetAllStyles() As GraphStyleDefinitionCollection
    Dim returnCollection = New GraphStyleDefinitionCollection
    For Each s In availableStyles
      returnCollection.Add(s.Duplicate())
    Next
    GetAllStyles = returnCollection
  End Function

  Public Sub DeleteStyle(id As String)
    ' Finally also runs after the early Return, so the active-style check happens whether or not
    ' the ID was found; deleting the active style falls back to index 0.
    Try
      For i = 0 To availableStyles.Count - 1
        If availableStyles(i).UniqueID = id Then
          availableStyles.RemoveAt(i)
          Return
        End If
      Next
    Finally
      If currentStyle.UniqueID = id Then
        If availableStyles.Count > 0 Then
          currentStyle = availableStyles(0)
        Else
          currentStyle = GraphStyleDefinition.Empty
        End If
        RaiseEvent ActiveStyleChanged(Me, EventArgs.Empty)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' A null or empty key, no matching assignment, and a blank StyleKey all resolve to the active
  ''' style's default plot style.
  ''' </summary>
  Public Function GetPlotStyle(plotKey As String) As PlotStyle
    If Not String.IsNullOrEmpty(plotKey) Then
      Dim plotAssignment = ActiveStyle.PlotAssignments.Where(Function(assgn) assgn.PlotKey = plotKey).FirstOrDefault
      If plotAssignment IsNot Nothing AndAlso Not String.IsNullOrEmpty(plotAssignment.StyleKey) Then
        Return ActiveStyle.PlotStyles.GetStyle(plotAssignment.StyleKey)
      Else
        Return ActiveStyle.PlotStyles.GetDefaultStyle
      End If
    Else
      Return ActiveStyle.PlotStyles.GetDefaultStyle
    End If
  End Function

  ''' <summary>
  ''' Zips filePath into a "Recoveries" folder next to it, together with a reason.txt holding the
  ''' exception or a precautionary note. If the backup itself fails, both errors are rethrown
  ''' together.
  ''' </summary>
  Private Sub CreateBackup(filePath As String, innerException As Exception)
    Try
      Dim backupDirectory = System.IO.Path.GetDirectoryName(filePath)
      Dim filename = System.IO.Path.GetFileName(filePath)
      backupDirectory = System.IO.Path.Combine(backupDirectory, "Recoveries")
      If Not Directory.Exists(backupDirectory) Then
        Directory.CreateDirectory(backupDirectory)
      End If

      Dim number = 0
      ' The name carries the UTC time to the second and a two-digit counter; if the name ending in
      ' _00.zip exists, the counter goes to 01, 02 and so on until a free name is found.
      Dim zipName = System.IO.Path.Combine(backupDirectory, String.Format("graphstyles_{0:yyyy_MM_dd_HH_mm_ss}_{1:00}.zip", DateTime.UtcNow, number))
      While File.Exists(zipName)
        number += 1
        zipName = System.IO.Path.Combine(backupDirectory, String.Format("graphstyles_{0:yyyy_MM_dd_HH_mm_ss}_{1:00}.zip", DateTime.UtcNow, number))
      End While

      'Here the backup should be created
      Using archive = IO.Compression.ZipFile.Open(zipName, IO.Compression.ZipArchiveMode.Create)
        archive.CreateEntryFromFile(filePath, filename, IO.Compression.CompressionLevel.Optimal)
        Using writer = archive.CreateEntry("reason.txt").Open()
          Using reasonWriter = New StreamWriter(writer)
            If innerException IsNot Nothing Then
              reasonWriter.WriteLine("Exception while loading the style data. This can cause the custom styles to be removed on a subsequent save of the default styles.")
              reasonWriter.WriteLine("Date UTC: " & DateTime.UtcNow.ToString())
              reasonWriter.WriteLine("Exception details:")
              reasonWriter.WriteLine(innerException.ToString())
            Else
              reasonWriter.WriteLine("Backup created without exception details. This can mean that the backup was just created as a precaution.")
            End If
          End Using
        End Using
      End Using
    Catch ex As Exception
      If innerException IsNot Nothing Then
        Throw New StyleProviderException("Failed to load styles and failed to create backup", New AggregateException(innerException, ex))
      Else
        Throw New StyleProviderException("Failed to load styles and failed to create backup", ex)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Besides re-adding the defaults, points currentStyle at index 0.
  ''' </summary>
  Private Sub ClearAvailableStyles()
    Me.AddDefaultStyles()
    Me.currentStyle = Me.availableStyles(0)
  End Sub

  ''' <summary>
  ''' This order fixes which default sits at index 0 and becomes active after a reset.
  ''' </summary>
  Private Sub AddDefaultStyles()
    availableStyles.Clear()
    availableStyles.Add(New LanteTixDefaultStyle())
    availableStyles.Add(New MonochromeDefaultStyle())
    availableStyles.Add(New PublicationDefaultStyle())
  End Sub

End Class
End Namespace
