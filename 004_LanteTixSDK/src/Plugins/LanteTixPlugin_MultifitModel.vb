Imports System.ComponentModel
Imports System.Windows.Forms
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.libMath

Namespace Plugins

    ''' <summary>
    ''' Base class for models that fit several spectra at once, with parameters shared by all
    ''' spectra and parameters fitted for each spectrum.
    ''' </summary>
    Public MustInherit Class LanteTixPlugin_MultifitModel
        Inherits LanteTixOnlyPlugin

        ''' <summary>
        ''' The property exposes this instance without a setter, so subclasses fill it rather than
        ''' replace it.
        ''' </summary>
        Private _ParameterStartIndizes As New StartIndexDictionary

        ''' <summary>
        ''' This provides a description of metadata items, that are required to run FitFunction.
        ''' </summary>
        ''' <returns>List of metadata names. 
        ''' When A-Z is the metadata name, "A: {description}, ..., Z: {description}"
        ''' is shown to the user.</returns>
        Public MustOverride ReadOnly Property RequiredMetadata As List(Of String)

        Public MustOverride ReadOnly Property TransferFunction As String

        Public MustOverride Function FitFunction(X As Double(), Parameters As Double()) As Complex

        Public MustOverride Function GetIndividualParameters(
                                    Spectrum As ImpedanceSpectrum,
                                    AllSpectra As List(Of ImpedanceSpectrum)
                                    ) As List(Of Fitparameter)

        Public MustOverride Function GetSharedParameters(
                                Spectra As List(Of ImpedanceSpectrum)
                                ) As List(Of Fitparameter)

        ''' <summary>
        ''' Here, positions for representing the individually fitted parameters in the common model are defined.
        ''' </summary>
        ''' <returns>A dictionary linking the name of the shared parameter to the start index. If multiple parameters shall end up in the same direction, the ascending order defines that order.</returns>
        Public ReadOnly Property ParameterStartIndizes As StartIndexDictionary
            Get
                Return _ParameterStartIndizes
            End Get
        End Property

        Public Overridable ReadOnly Property DisplayName As String
            Get
                Return Me.Name
            End Get
        End Property

        ''' <summary>
        ''' Returns the index of the given individual parameter, applying to the given spectrum
        ''' </summary>
        Protected Function GetIndividualParameterIndex(nShared As Integer, nIndividual As Integer, iIndividual As Integer, iSpectrum As Integer) As Integer
            ' Layout: all shared parameters come first, then one block of nIndividual values per
            ' spectrum. With 2 shared, 3 individual, spectrum 4 and parameter 1, the index is 2 +
            ' 3*4 + 1 = 15.
            Return nShared + nIndividual * iSpectrum + iIndividual
        End Function

        'Compatibility function for old code
        Public Function ForFit(X As Double(), Y As Double, YIndex As Integer, Parameters As Double()) As Double
            Dim Result As Complex = FitFunction(X, Parameters)
            ' A YIndex of 0 gives the residual against the real part, and any other value uses the
            ' imaginary part. FitFunction runs on every call, so both residuals at one X evaluate
            ' it twice.
            Return If(YIndex = 0, Y - Result.Real, Y - Result.Imaginary)
        End Function

        ''' <summary>
        ''' For plugins that want to provide derived values: The key is the parameter name. 
        ''' The derived values from this function are not included in the fitting process.
        ''' </summary>
        ''' <param name="Spectrum">The spectrum to calculate the parameters for.</param>
        ''' <param name="AllSpectra">All spectra that contribute.</param>
        ''' <param name="SharedParameters">The currently calculated shared parameters.</param>
        ''' <param name="IndividualParameters">The currently calculated individual parameters.</param>
        ''' <remarks>Do not use this function to provide a quality measure. Parameters should always have a physical meaning.</remarks>
        Public Overridable Function GetAdditionalEvaluations(Spectrum As ImpedanceSpectrum,
                                            AllSpectra As List(Of ImpedanceSpectrum),
                                            SharedParameters As List(Of Fitparameter),
                                            IndividualParameters As List(Of Fitparameter)) As Dictionary(Of String, Double)

            ' Returns an empty dictionary rather than Nothing, so callers can enumerate the result
            ' without a check.
            Return New Dictionary(Of String, Double)
        End Function

        ''' <summary>
        ''' The default asks nothing and leaves Cancel as passed in.
        ''' </summary>
        Public Overridable Sub PerformSetup(Spectra As IEnumerable(Of ImpedanceSpectrum), parent As IWin32Window, ByRef Cancel As Boolean)

        End Sub

        ''' <summary>
        ''' The default does nothing and leaves Cancel as passed in.
        ''' </summary>
        Public Overridable Sub AfterInitialization(
            Spectra As IEnumerable(Of ImpedanceSpectrum),
            parent As IWin32Window,
            SharedParameters As List(Of Fitparameter),
            IndividualParameters As List(Of Tuple(Of ImpedanceSpectrum, List(Of Fitparameter))),
            ByRef Cancel As Boolean)

        End Sub
    End Class

End Namespace
