Imports System.ComponentModel
Imports LanteTix_SDK.Interfaces

Namespace Plugins

    ''' <summary>
    ''' Provides a base class for plugin that implement additional functions for LanteTix. It should not be used directly, but inherited to provide a new plugin.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class LanteTixPlugin
        Implements IComparable(Of LanteTixPlugin)
        Implements ITool, IOrdered

        ''' <summary>
        ''' Constructs a new LanteTixPlugin instance.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Gets called to represent the name of the plugin internally. Should not contain any special characters (e.g. ':' etc. which could be used to delimit directories in a path) and must be unique for
        ''' all plugins of a specific group (see below).
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property Name As String Implements ITool.Name

        ''' <summary>
        ''' Gets called to find a descriptive short name of the plugin. Is shown to users when selecting plugins.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property Description As String Implements ITool.Description

        ''' <summary>
        ''' Returns additional information about the specific plugin. Same return types like in LanteTix_SDK.Common.PluginFactory.PluginFactoryBase.GetPluginList apply and
        ''' might be used when classes implementing this are used.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function GetAdditionalInformation() As Dictionary(Of String, String) Implements ITool.GetAdditionalInformation
            Dim Ret As New Dictionary(Of String, String)

            Ret.Add("Internal Name", Name)

            Return Ret
        End Function

        ''' <summary>
        ''' An event that is raised when the plugin adds a new log message.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event NewLogMessage(ByVal Sender As Object, ByVal e As NewLogMessageEventArgs)

        ''' <summary>
        ''' Contains event handle arguments for new log messages of the plugin
        ''' </summary>
        ''' <remarks></remarks>
        Public Class NewLogMessageEventArgs
            Inherits EventArgs

            ''' <summary>
            ''' Returns the message that should be logged.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property Message As String

            ''' <summary>
            ''' Returns an exception that should be logged.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property Exception As Exception

            ''' <summary>
            ''' Returns whether an exception or normal message is returned.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property IsException As Boolean
        End Class

        ''' <summary>
        ''' Adds a new log message to the internal log messages on the system. Ensure you call this routine frequently, especially before and after Fit or RetrieveResults was
        ''' called.
        ''' </summary>
        ''' <param name="Message"></param>
        ''' <remarks></remarks>
        Protected Sub AddLogMessage(ByVal [Message] As String)
            Dim EventArgs As New NewLogMessageEventArgs() With {.Message = Message, .Exception = Nothing, .IsException = False}

            RaiseEvent NewLogMessage(Me, EventArgs)
        End Sub

        ''' <summary>
        ''' Adds a new exception to the internal log. Should be called if any completely unexpected exception was raised.
        ''' </summary>
        ''' <param name="Ex"></param>
        ''' <remarks></remarks>
        Protected Sub AddLogMessage(ByVal Ex As Exception)
            Dim EventArgs As New NewLogMessageEventArgs() With {.Exception = Ex, .IsException = True, .Message = ""}

            RaiseEvent NewLogMessage(Me, EventArgs)
        End Sub

#Region "Folder and Sort Order"

        ''' <summary>
        ''' Path to the module on the current hard drive. Can only be determined when the module is active. Allows locating additional files that
        ''' are shipped with the module. This contains the full path to the dll of the module.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PluginSourcePath As String

        ''' <summary>
        ''' The path to the user directory where you are allowed to store any temporary data. The directory exists and is initialized by LanteTix.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property UserDataDirectory As String


        ''' <summary>
        ''' Sort index of the module.
        ''' </summary>
        ''' <value>A relative order based on which the modules should get sorted. Lower sort index means the file should be sorted before files with higher sort index. If sort order is equal,
        ''' the modules are sorted alphabetically. Default sort order is 10000.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property SortIndex() As Integer Implements IOrdered.SortIndex
            Get
                Return 10000
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Called after the program started up and the plugins were initialized. Allows the plugin to peform operations which are dependend on other modules having been 
        ''' initialized.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub AfterStartupInitialization()
        End Sub

        ''' <summary>
        ''' Allows the plugin to discard itself before it is actually used. Should return true if the plugin should be discarded without warning the
        ''' user (for example, because the software works without the user having a license).
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function ShouldDiscardPlugin() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Compares the sort index of this plugin with another plugin.
        ''' </summary>
        ''' <param name="other">The other plugin to compare to.</param>
        ''' <returns></returns>
        Public Function CompareTo(other As LanteTixPlugin) As Integer Implements IComparable(Of LanteTixPlugin).CompareTo
            Return Me.SortIndex.CompareTo(other.SortIndex)
        End Function
    End Class
End Namespace
