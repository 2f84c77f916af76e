' Keeps a list of exporter configurations as one XML string in the application's user settings.
' LoadFromSettings and SaveToSettings run the same preamble first. It deletes a configuration file
' that fails to parse, then runs a one-time settings upgrade. After that, LoadFromSettings
' deserializes the XML into a list and SaveToSettings serializes a list back into it. Each
' instance holds an exporter name, its content entries and its formatting flags.
Imports System.Configuration
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Serialization
Public Class ContentSerializationCollection

    ''' <summary>
    ''' Returns Nothing when nothing is stored yet or the stored XML cannot be read, so callers must
    ''' handle a missing list.
    ''' </summary>
    Public Shared Function LoadFromSettings() As List(Of ContentSerializationCollection)
        Try
            ' The returned configuration is discarded, so this call only matters for the parse
            ' error it can raise.
            ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Catch ex As ConfigurationErrorsException
            Dim filename = ex.Filename
            If File.Exists(filename) Then
                ' Deleting the unreadable file and reloading lets the settings fall back to their
                ' defaults instead of failing on every access.
                File.Delete(filename)
            End If
            My.Settings.Reload()
            MessageBox.Show("Corrupt configuration file encountered and deleted.")
        End Try

        ' Upgrade copies values from an earlier settings store. Clearing the flag and saving at
        ' once means this runs only on the first launch that still has it set.
        If My.Settings.DoUpgrade Then
            My.Settings.Upgrade()
            My.Settings.DoUpgrade = False
            My.Settings.Save()
        End If

        If String.IsNullOrEmpty(My.Settings.ExporterSettings) Then
            Return Nothing
        End If
        Dim config As String = My.Settings.ExporterSettings
        Using reader As New StringReader(config)
            Try
                Dim serializer As New XmlSerializer(GetType(List(Of ContentSerializationCollection)))
                ' Any deserialization error is reported to the user and turns into Nothing rather
                ' than an exception.
                Return DirectCast(serializer.Deserialize(reader), List(Of ContentSerializationCollection))
            Catch ex As Exception
                MessageBox.Show("Could not load the settings due to an error: " & ex.Message)
                Return Nothing
            End Try
        End Using
    End Function

    ''' <summary>
    ''' If serialization fails, the method returns before assigning, so the previously stored XML
    ''' stays untouched.
    ''' </summary>
    Public Shared Sub SaveToSettings(list As List(Of ContentSerializationCollection))
        Try
            ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Catch ex As ConfigurationErrorsException
            Dim filename = ex.Filename
            If File.Exists(filename) Then
                File.Delete(filename)
            End If
            My.Settings.Reload()
            MessageBox.Show("Corrupt configuration file encountered and deleted while saving the settings.")
        End Try

        If My.Settings.DoUpgrade Then
            My.Settings.Upgrade()
            My.Settings.DoUpgrade = False
            My.Settings.Save()
        End If

        Dim sBuilder = New StringBuilder()
        Using writer As New StringWriter(sBuilder)
            Try
                Dim serializer As New XmlSerializer(GetType(List(Of ContentSerializationCollection)))
                serializer.Serialize(writer, list)
            Catch ex As Exception
                MessageBox.Show("Could not save the settings due to an error: " & ex.Message)
                Return
            End Try
        End Using

        My.Settings.ExporterSettings = sBuilder.ToString
        ' Save persists the new XML; without it the assignment would only live in memory.
        My.Settings.Save()
    End Sub

    Public Property ExporterName As String = ""
    Public Property Contents As List(Of SerializableContent) = New List(Of SerializableContent)()
    Public Property HasExtendedInfos As Boolean = False
    Public Property Numberformat As ExporterBase.enDecimalFormat = ExporterBase.enDecimalFormat.System
    Public Property ForceScientificFormat As Boolean = True
    Public Property ExcludeColumnTitles As Boolean = False
    Public Property ExcludeHeaders As Boolean = False

End Class
