Imports LanteTix_SDK.Common
Imports System.Windows.Forms
Imports LanteTix_SDK.ProgramInterface.Plotting

Namespace Plugins
''' <summary>
''' Defines the interaction with the lanteTix program.
''' </summary>
Public Interface ILanteTixProgramInterface

    ''' <summary>
    ''' Returns a guid string for the new button. Keep it, because changing or deleting the button
    ''' requires it.
    ''' </summary>
    Function RegisterRibbonButton(ByVal buttonInformation As ButtonInformation) As String

    ''' <summary>
    ''' guid must be a value returned by RegisterRibbonButton.
    ''' </summary>
    Sub ChangeRibbonButton(ByVal guid As String, ByVal buttonInformation As ButtonInformation)

    ''' <summary>
    ''' guid must be a value returned by RegisterRibbonButton.
    ''' </summary>
    Sub DeleteRibbonButton(ByVal guid As String)

    ''' <summary>
    ''' Occurs when data has been added, changed or deleted from tree.
    ''' </summary>
    ''' <remarks>A classifier may use this event to update its database and its view</remarks>
    Event DataChanged As EventHandler

    ''' <summary>
    ''' Owner window for dialogs shown by a plugin.
    ''' </summary>
    Function GetParentWindow() As IWin32Window

    ''' <summary>
    ''' FromSelectionDialog shows a dialog, so the call needs user interaction.
    ''' </summary>
    Function SelectSpectra(ByVal [method] As SpectraSelectionMethod) As IList(Of ImpedanceSpectrum)

    Function GetActiveSpectrum() As ImpedanceSpectrum

    ''' <summary>
    ''' Applies the given spectra and deletes the spectra whose guids are listed.
    ''' </summary>
    Sub ApplySpectra(ByVal spectra As IList(Of ImpedanceSpectrum), ByVal guidsToDelete As IList(Of String))


    ''' <summary>
    ''' Creates a new instance of <see cref="ILanteTixPlot"/>.
    ''' </summary>
    ''' <returns>A instance of <see cref="ILanteTixPlot"/>.</returns>
    Function CreatePlotControl() As ILanteTixPlot


End Interface
End Namespace
