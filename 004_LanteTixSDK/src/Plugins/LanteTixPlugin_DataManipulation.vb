Imports System.Drawing
Imports LanteTix_SDK.Common

Namespace Plugins
    ''' <summary>
    ''' Base class for plugins which change data
    ''' </summary>
    ''' <remarks>
    ''' Strictly speaking, there are two types of data manipulation. One which keeps the
    ''' original spectra available, allowing the user to change its selection without re-running
    ''' the manipulation. Another does not allow to change re-plot the spectra without prior
    ''' re-running the manipulation.
    ''' </remarks>
    <Obsolete("This class is kept for backwards compatibility. Please use LanteTixPlugin_DataManipulation2 for new developments.")>
    Public MustInherit Class LanteTixPlugin_DataManipulation
        Inherits LanteTixOnlyPlugin

        ''' <summary>
        ''' There is one list per instance, and nothing in this class clears it. Spectra added in
        ''' one run stay until a caller removes them.
        ''' </summary>
        Private ReadOnly _newSpectra As New List(Of ImpedanceSpectrum_Fitted)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Manipulates a single spectrum
        ''' </summary>
        ''' <param name="Index">Index of the spectrum within the list of selected spectra</param>
        ''' <param name="Spectrum">The spectrum to be manipulated</param>
        Public MustOverride Sub ManipulateSpectrum(Index As Integer,
        ByRef Spectrum As ImpedanceSpectrum_Fitted)

        ''' <summary>
        ''' Manipulates spectra
        ''' </summary>
        ''' <param name="Spectra">The spectra to be manipulated. May also be replaced by a new list.</param>
        ''' <remarks>It is recommended to override ManipulateSpectrum instead of ManipulateSpectra, unless there is a very good reason for it.</remarks>
        Public Sub ManipulateSpectra(ByRef Spectra As IEnumerable(Of ImpedanceSpectrum_Fitted))
            ' The index counts from 0 in enumeration order of Spectra.
            Dim i As Integer = 0
            For Each Spectrum In Spectra
                ' The loop variable is what gets passed ByRef, so a new object assigned inside
                ' ManipulateSpectrum is not written back into Spectra. Only changes made to the
                ' passed object carry through.
                ManipulateSpectrum(i, Spectrum)
                i += 1
            Next
        End Sub

        ''' <summary>
        ''' Called once, before the propagation is performed. Here, the plugin gets the chance to ask the user for settings (Please refrain from this!).
        ''' </summary>
        ''' <param name="Spectra">The list of spectra that are currently selected. As this function is called once before any manipulation is done, values of this list my change.</param>
        ''' <param name="Cancel">(By reference) Passes the information to the host if the user has cancelled the action.</param>
        ''' <remarks>Any user settings changed by this function must be stored by the plugin.</remarks>
        Public Overridable Sub PerformSetup(Spectra As IEnumerable(Of ImpedanceSpectrum_Fitted), ByRef Cancel As Boolean)
        End Sub

        ''' <summary>
        ''' Provides a Bitmap for the button image. If adding this plugin to the toolbar shall be possible, this must be overridden.
        ''' </summary>
        ''' <remarks>
        ''' Recommended image size: 15 times 15 pixels
        ''' Return Nothing / Null (Depends on language)
        ''' to avoid using the Bitmap.
        ''' </remarks>
        Public Overridable ReadOnly Property ButtonImage As Bitmap
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Provides a Title for the button that shows the plugin's name. If adding this plugin to the toolbar shall be possible, this must be overridden.
        ''' </summary>
        Public Overridable ReadOnly Property ButtonTitle As String
            Get
                Return Me.Name
            End Get
        End Property

        ''' <summary>
        ''' Ensure that AlwaysUseSelectedSpectra is set to True the data manipulation will be done regardless of what spectra are selected.
        ''' </summary>
        ''' <returns>True is data shall always be manipulated, else false.</returns>
        Public Overridable ReadOnly Property AlwaysUseSelectedSpectra As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' If data is not manipulated, but only new spectra are added, this value should be set to False. This inhibits substancial data being deleted.
        ''' </summary>
        ''' <returns>True if the input spectra are changed (default).</returns>
        Public Overridable ReadOnly Property DoesChangeData As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' If the new spectra should be selected for analysis, override this value with True (Default).
        ''' Plugins that intend to perform pre-classifying, should set this value to False.
        ''' </summary>
        Public Overridable ReadOnly Property ActivateNewSpectra As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' By adding spectra to this list, it is possible to add spectra to RelaxFit's list.
        ''' </summary>
        Public Overridable ReadOnly Property NewSpectra As List(Of ImpedanceSpectrum_Fitted)
            Get
                Return _newSpectra
            End Get
        End Property

    End Class
End Namespace
