Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Provides a central facility to show help documents included in LanteTix.
''' </summary>
Public Class HelpFileProvider

    ''' <summary>
    ''' Subfolder below the startup path that GetNewestHelpFile searches. Help files stored anywhere
    ''' else are not found.
    ''' </summary>
    Private Const Subfolder As String = "Help"


    ''' <summary>
    ''' Obtains the name of the newest LanteTix manual file
    ''' </summary>
    ''' <param name="startupPath">The startup path of LanteTix, usually Application.StartupPath.</param>
    ''' <returns>If the newest manual version was successfully retrieved, the result is in the form of a file name.
    ''' Otherwise, <see cref="String.Empty"/> is returned.</returns>
    Public Shared Function GetLanteTixManualName(startupPath As String) As String
        ' Groups 1 and 2 capture the major and minor version. The optional "-en" may come before
        ' or after the version, so "lantetix3-manual-v3-2-en.pdf" and "lantetix3-manual-en-v3-2.pdf"
        ' both give version 3.2. Matching is case-sensitive.
        Dim regex As New Regex("lantetix3-manual(?>-en)?-v(\d+)-(\d+)(?>-en)?\.pdf")
        Dim fallbackFile As String = "Manual.pdf"
        Return GetNewestHelpFile(startupPath, "pdf", regex, fallbackFile)
    End Function


    ''' <summary>
    ''' Obtains the name of the newest LanteTix SDK file
    ''' </summary>
    ''' <param name="startupPath">The startup path of LanteTix, usually Application.StartupPath.</param>
    ''' <returns>If the newest manual version was successfully retrieved, the result is in the form of a file name.
    ''' Otherwise, <see cref="String.Empty"/> is returned.</returns>
    Public Shared Function GetSDKManualName(startupPath As String) As String
        Dim regex As New Regex("lantetix-sdk-manual(?>-en)?-v(\d+)-(\d+)(?>-en)?\.chm")
        Dim fallbackFile As String = "LanteTix SDK Documentation.chm"
        Return GetNewestHelpFile(startupPath, "chm", regex, fallbackFile)
    End Function


    ''' <summary>
    ''' Opens the file in its associated application, maximized. Failures are shown to the user in a
    ''' message box and are never thrown to the caller.
    ''' </summary>
    Public Shared Sub ShowHelp(parent As System.Windows.Forms.IWin32Window, filename As String)
        If Not IO.File.Exists(filename) Then
            MessageBox.Show(parent, "The document could not be found in the installation directory.", "Document not available", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            Dim prc As New Process
            prc.StartInfo.WindowStyle = ProcessWindowStyle.Maximized
            prc.StartInfo.FileName = filename
            prc.StartInfo.WorkingDirectory = Path.GetDirectoryName(filename)
            prc.Start()
        Catch ex2 As FileNotFoundException
            MessageBox.Show(parent, "The document could not be found in the installation directory.", "Document not available", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(parent, "Error opening the document: " & ex.Message, "Failed to open file", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Shared Sub ShowHTMLHelpTopic(parent As System.Windows.Forms.Control, filename As String, topic As String)
        ShowHTMLHelp(parent, filename, HelpNavigator.Topic, topic)
    End Sub

    Public Shared Sub ShowHTMLHelpTopicId(parent As System.Windows.Forms.Control, filename As String, topicId As String)
        ShowHTMLHelp(parent, filename, HelpNavigator.TopicId, topicId)
    End Sub

    ''' <summary>
    ''' Opens a compiled HTML help file at the given topic. With an empty or null topicLink it opens
    ''' at the start page instead. Errors end in a message box, not an exception.
    ''' </summary>
    Private Shared Sub ShowHTMLHelp(parent As System.Windows.Forms.Control, filename As String, linkType As HelpNavigator, topicLink As String)
        If Not IO.File.Exists(filename) Then
            MessageBox.Show(parent, "The document could not be found in the installation directory.", "Document not available", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            If Not String.IsNullOrEmpty(topicLink) Then
                Help.ShowHelp(parent, filename, linkType, topicLink)
            Else
                Help.ShowHelp(parent, filename)
            End If
        Catch ex As Exception
            MessageBox.Show(parent, "The document could not be opened: " & ex.Message, "Document not available", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the full path of the highest matching version, else that of the fallback file, or
    ''' String.Empty when neither is there.
    ''' Major is compared first, so v2-10 beats v2-9 and v3-0 beats both. A missing folder or any IO
    ''' error is rethrown as InvalidOperationException.
    ''' </summary>
    Private Shared Function GetNewestHelpFile(startupPath As String, extension As String, regex As Regex, fallbackFile As String) As String


        Dim highestMajor As Integer = 0
        Dim highestMinor As Integer = 0
        Dim newestFile As String = String.Empty
        Dim fallbackPath As String = String.Empty
        Try

            For Each file In Directory.GetFiles(Path.Combine(startupPath, Subfolder), "*." & extension)

                Dim filename = Path.GetFileName(file)

                Dim match = regex.Match(filename)
                If match.Success Then

                    ' The regex admits only digits, so Parse fails only on numbers beyond Integer
                    ' range. That OverflowException also ends in the InvalidOperationException
                    ' below.
                    Dim fileMajor As Integer = Integer.Parse(match.Groups(1).Value)
                    Dim fileMinor As Integer = Integer.Parse(match.Groups(2).Value)

                    ' Check if this file version is greater than the current highest version
                    If fileMajor > highestMajor OrElse (fileMajor = highestMajor AndAlso fileMinor > highestMinor) Then
                        highestMajor = fileMajor
                        highestMinor = fileMinor
                        newestFile = file
                    End If

                ElseIf filename = fallbackFile Then

                    ' The fallback file is used only when no versioned file matches.
                    fallbackPath = file

                End If

            Next

        Catch ex As Exception
            ' If something goes wrong, throw an exception
            Throw New InvalidOperationException("Failed to enumerate help files. See inner exception.", ex)
        End Try

        Return If(newestFile <> String.Empty, newestFile, fallbackPath)
    End Function

End Class
