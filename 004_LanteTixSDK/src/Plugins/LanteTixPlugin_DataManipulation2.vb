Imports System.Threading
Imports System.Windows.Forms
Imports LanteTix_SDK.Common

Namespace Plugins
    ''' <summary>
    ''' Base class for plugins which change data
    ''' </summary>
    ''' <remarks>
    ''' Data manipulation plugins add new, processed spectra to RelaxFit.
    ''' </remarks>
    Public MustInherit Class LanteTixPlugin_DataManipulation2
        Inherits LanteTixOnlyPlugin

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Manipulates spectra
        ''' </summary>
        ''' <param name="spectra">The spectra to be manipulated. None of the fields may be changed.</param>
        ''' <param name="cancellation">The token to cancel this operation.</param>
        Public MustOverride Function ManipulateSpectraAsync(spectra As IList(Of ImpedanceSpectrum), mode As ExecutionMode, parent As IWin32Window, cancellation As CancellationToken) As Task

        ''' <summary>
        ''' Provides general information concerning the button that is bound to this plugin.
        ''' </summary>
        ''' <remarks>The default implementation suits Data Manipulation plugins.</remarks>
        Public Overridable ReadOnly Property ButtonInformation As ButtonInformation
            Get
                ' A new ButtonInformation is built on every read, so changes to a returned
                ' instance are not kept.
                Return New ButtonInformation() With {
                    .Active = True, 'Active by default
                    .ButtonTitle = Me.Name,
                    .Image = ButtonInformation.DefaultImage,
                    .PanelTitle = "Data Manipulation",
                    .TabTitle = "Plugins",
                    .Callback = Nothing
                    }
            End Get
        End Property

        Public Event PluginProgress As EventHandler(Of PluginProgressEventArgs)

        ''' <summary>
        ''' Determines which of the spectra are given to the plugin.
        ''' </summary>
        Public Overridable ReadOnly Property SpectraSelectionMethod As SpectraSelectionMethod
            Get
                ' The default leaves the choice of spectra to the host's own selection.
                Return SpectraSelectionMethod.LanteTixDefault
            End Get
        End Property

        ''' <summary>
        ''' Overrides must call the base method, or PluginProgress subscribers receive nothing.
        ''' </summary>
        Protected Overridable Sub OnPluginProgress(e As PluginProgressEventArgs)
            RaiseEvent PluginProgress(Me, e)
        End Sub

    End Class
End Namespace
