' Holds graph options shared by the whole process, saves them as indented JSON, and tells every
' JwGraphGS about changes through a shared event. The usual order is SetDefaults, then InitFile to
' write a file if none exists, then LoadFromFile to apply stored values. After changes, call
' RequestGlobalUpdate so that live controls pick them up. Saving and loading go through a private
' snapshot class: its constructor copies the current shared values, and its Apply copies them
' back.
Imports System.IO
Imports prilarix.jwGraph
Imports prilarix.jwGraph.Series
Imports prilarix.jwGraph.Axis
Imports prilarix.jwGraph.GraphObjects
Imports Newtonsoft.Json

Namespace ImpedanceGraphing

Public Class GlobalGraphSettings

    Public Shared Property UseLegacyZooming As Boolean

    Public Shared Property DatapointTooltipDisplayDuration As TimeSpan

    Public Shared Event GlobalUpdateRequested As EventHandler

    ''' <summary>
    ''' Sender is Nothing because the event is shared; handlers read the new values from the shared
    ''' properties.
    ''' </summary>
    Public Shared Sub RequestGlobalUpdate()
        RaiseEvent GlobalUpdateRequested(Nothing, EventArgs.Empty)
    End Sub


#Region "Save and Load Global Graph Settings"

    Public Shared Sub SetDefaults()
        UseLegacyZooming = False
        DatapointTooltipDisplayDuration = TimeSpan.FromMilliseconds(5000)
    End Sub

    ''' <summary>
    ''' Writes the current values only when no file exists. An existing file is left as it is, and
    ''' any IO error is ignored.
    ''' </summary>
    Public Shared Sub InitFile(path As String)
        Try
            If Not File.Exists(path) Then
                SaveToFile(path)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' If the file is missing or cannot be read or parsed, the current values stay as they are.
    ''' </summary>
    Public Shared Sub LoadFromFile(path As String)
        Try
            If File.Exists(path) Then
                Dim jsonInput As String = File.ReadAllText(path)
                Load(jsonInput)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SaveToFile(path As String)
        Try
            Dim jsonData As String = Save()
            File.WriteAllText(path, jsonData)
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function Save() As String
        Dim serializer = New JsonSerializer
        serializer.Formatting = Formatting.Indented
        Using writer = New StringWriter
            serializer.Serialize(writer, New GlobalGraphSettingsForSave)
            Save = writer.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Json.NET first builds the snapshot with its constructor, which copies the current values. It
    ''' then sets only the properties found in the input, so keys missing from the JSON keep their
    ''' present values. A literal null gives Nothing, and nothing is applied.
    ''' </summary>
    Public Shared Sub Load(input As String)
        Dim serializer = New JsonSerializer
        Using reader = New StringReader(input)
            Dim data = serializer.Deserialize(reader, GetType(GlobalGraphSettingsForSave))
            If data IsNot Nothing Then
                Dim settings As GlobalGraphSettingsForSave = data
                settings.Apply()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The duration is stored as an Integer, so the TotalMilliseconds Double is rounded to whole
    ''' milliseconds; 5000 ms is written as 5000.
    ''' </summary>
    Private Class GlobalGraphSettingsForSave
        Public Sub New()
            UseLegacyZooming = GlobalGraphSettings.UseLegacyZooming
            DatapointTooltipDisplayDurationMS = GlobalGraphSettings.DatapointTooltipDisplayDuration.TotalMilliseconds
        End Sub
        Public Property UseLegacyZooming As Boolean
        Public Property DatapointTooltipDisplayDurationMS As Integer
        Public Sub Apply()
            GlobalGraphSettings.UseLegacyZooming = UseLegacyZooming
            GlobalGraphSettings.DatapointTooltipDisplayDuration = TimeSpan.FromMilliseconds(DatapointTooltipDisplayDurationMS)
        End Sub
    End Class

#End Region

End Class

End Namespace
