Imports System.IO
Imports System.Text
Imports LanteTix_SDK.Common

Namespace Plugins

    ''' <summary>
    ''' Base class for plugins which read data files
    ''' </summary>
    Public MustInherit Class LanteTixPlugin_FileFormat
        Inherits LanteTixOnlyPlugin

        Private _SourcePath As String

        ''' <summary>
        ''' Check if the input data complies with the specification of the respective file format.
        ''' </summary>
        ''' <param name="input">Input data</param>
        ''' <remarks>Always use a switch that discards the data if the first line is part of a .csv file!</remarks>
        Public MustOverride Function IdentifyFile(input As Stream) As Boolean

        ''' <summary>
        ''' Reads a data input and creates a new FileFormatResult
        ''' </summary>
        ''' <param name="input">The input data stream.</param>
        ''' <returns>A new FileFormatResult containing the spectra.</returns>
        ''' <remarks>This function must not throw an exception, but rather return an empty result.</remarks>
        Public MustOverride Function GetData(input As Stream) As FileFormat.FileFormatResult

        ''' <summary>
        ''' Indicates the location the file has been loaded from, if the format requires this information.
        ''' </summary>
        Public Property SourcePath As String
            Get
                Return _SourcePath
            End Get
            Set(value As String)
                _SourcePath = value
            End Set
        End Property

        ''' <summary>
        ''' Check if the input data complies with the specification of the respective file format.
        ''' </summary>
        ''' <param name="Input">Input data</param>
        ''' <param name="IsFileName">If True, reads from destination specified by filename in Input. Otherwise, Input represents the data to check.</param>
        Public Function IdentifyFile(Input As String, IsFileName As Boolean) As Boolean
            If IsFileName Then
                ' The file is opened read-only. This overload has no handler, so a missing or
                ' locked file throws to the caller.
                Using s As New FileStream(Input, FileMode.Open, FileAccess.Read)
                    ' Using disposes the stream once the result is computed, so
                    ' IdentifyFile(Stream) must not keep the stream for later use.
                    Return IdentifyFile(s)
                End Using
            Else
                ' Text is encoded with the system's default ANSI code page. Characters outside
                ' that page are lost before the stream overload sees them.
                Using s As New MemoryStream(Encoding.Default.GetBytes(Input))
                    Return IdentifyFile(s)
                End Using
            End If
        End Function

        ''' <summary>
        ''' Reads a data input and creates a new FileFormatResult
        ''' </summary>
        ''' <param name="Input">The input data.</param>
        ''' <param name="IsFileName">If True, reads from destination specified by filename in Input. Otherwise, Input represents the data to check.</param>
        ''' <returns>A new FileFormatResult containing the spectra.</returns>
        ''' <remarks>This function must not throw an exception, but rather return an empty result.</remarks>
        Public Function GetData(Input As String, IsFileName As Boolean) As FileFormat.FileFormatResult
            ' Every failure, including opening the file, is logged and turned into an empty
            ' result. This keeps the no-exception rule for callers of this overload.
            Try
                If IsFileName Then
                    Using s As New FileStream(Input, FileMode.Open, FileAccess.Read)
                        Return GetData(s)
                    End Using
                Else
                    Using s As New MemoryStream(Encoding.Default.GetBytes(Input))
                        Return GetData(s)
                    End Using
                End If
            Catch ex As Exception
                Me.AddLogMessage(Name & " plugin exception: " & ex.Message)
                Return New FileFormat.FileFormatResult()
            End Try
        End Function

        ''' <summary>
        ''' Check if the input data complies with the specification of the respective file format.
        ''' </summary>
        ''' <param name="data">Input data</param>
        Public Function IdentifyFile(data As Byte()) As Boolean
            ' There is no handler here. A Nothing array or an exception from IdentifyFile(Stream)
            ' reaches the caller.
            Using s As New MemoryStream(data)
                Return IdentifyFile(s)
            End Using
        End Function
        ''' <summary>
        ''' Reads a data input and creates a new FileFormatResult
        ''' </summary>
        ''' <param name="data">Byte data of the input file.</param>
        ''' <returns>A new FileFormatResult containing the spectra.</returns>
        ''' <remarks>This function must not throw an exception, but rather return an empty result.</remarks>
        Public Function GetData(data As Byte()) As FileFormat.FileFormatResult
            ' Unlike GetData(String, Boolean), exceptions are not caught here, so GetData(Stream)
            ' itself must keep the no-exception rule.
            Using s As New MemoryStream(data)
                Return GetData(s)
            End Using
        End Function

    End Class

End Namespace
