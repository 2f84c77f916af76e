' Descriptive members and lifecycle calls are passed straight through to the inner plugin. The
' inner plugin keeps names, values, limits and fixed states in parallel arrays, and these are
' merged into Fitparameter objects. The flat circuit-wide parameter array of the newer API is
' sliced into the per-element array the older API expects. Tight limits are rebuilt from the inner
' plugin's two-row array, falling back to the standard limits when that array does not fit.
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.libMath
Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared.Tools

Namespace PremadePlugins

    ''' <summary>
    ''' Lets a plugin written against LanteTixPlugin_CircuitElement run as a
    ''' LanteTixPlugin_CircuitElement2 by forwarding members to it.
    ''' </summary>
    <ExcludeFromToolProvider>
    Public Class CircuitElementWrapper
        Inherits LanteTixPlugin_CircuitElement2

        Private ReadOnly plugin As LanteTixPlugin_CircuitElement
        ''' <summary>
        ''' Number of parameters this element owns, fixed at construction; CalculateImpedance uses
        ''' it to know how many entries to slice.
        ''' </summary>
        Private ReadOnly pCount As Integer

        Public Sub New(ByVal innerPlugin As LanteTixPlugin_CircuitElement)
            ' plugin must be assigned before the next line, because the StandardParameters getter
            ' reads it.
            plugin = innerPlugin
            pCount = StandardParameters.Count
        End Sub

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return plugin.Abbreviation
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As String
            Get
                Return plugin.Formula
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameters As IReadOnlyCollection(Of Fitparameter)
            Get
                Dim para As New List(Of Fitparameter)
                Dim names = plugin.StandardParameterNames
                Dim values = plugin.StandardParameterValues
                Dim low = plugin.StandardParameterLowerLimits
                Dim hi = plugin.StandardParameterUpperLimits
                Dim fix = plugin.StandardParameterFixedStates
                ' The names array sets the count; the value and limit arrays are indexed in
                ' parallel and must be at least as long. A null fixed-state array leaves every
                ' parameter unfixed.
                For i As Integer = 0 To plugin.StandardParameterNames.Count - 1
                    Dim n = names(i)
                    Dim v = values(i)
                    Dim l = low(i)
                    Dim h = hi(i)
                    Dim f As Boolean = False
                    If fix IsNot Nothing Then f = fix(i)
                    para.Add(New Fitparameter(n, f, v, 0, l, h))
                Next
                ' A fresh list is built on every read, so each caller gets new Fitparameter
                ' objects.
                Return para
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return plugin.Description
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return plugin.Name
            End Get
        End Property

        Public Overrides Function CalculateImpedance(Frequency As Double, Parameters() As Double, index As Integer) As Complex
            Dim vals(pCount - 1) As Double
            For i As Integer = 0 To pCount - 1
                ' Parameters holds the values of the whole circuit and index is this element's
                ' first slot; with index 3 and pCount 2 the inner plugin receives Parameters(3)
                ' and Parameters(4).
                vals(i) = Parameters(index + i)
            Next
            Return plugin.CalculateImpedance(Frequency, vals)
        End Function

        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As IReadOnlyCollection(Of Limits)
            Dim fitted = ImpedanceSpectrum_Fitted.FromImpedanceSpectrum(Spectrum)
            Dim params = Me.StandardParameters
            Dim result = plugin.GetTightLimits(fitted)
            ' The inner result is used only when it has exactly two non-null rows of equal length
            ' matching the parameter count; e.g. two rows of length 2 for a three-parameter
            ' element fall back to the standard limits.
            Dim equ As Boolean = result IsNot Nothing AndAlso result.Length = 2 AndAlso result(0) IsNot Nothing AndAlso result(1) IsNot Nothing AndAlso result(0).Length = result(1).Length AndAlso result(0).Length = params.Count
            If Not equ Then
                Return params.Select(Function(p) p.Limits).ToList()
            Else
                Dim limits As New List(Of Limits)
                For i As Integer = 0 To result(0).Length - 1
                    ' Row 0 and row 1 are paired element by element into one Limits per parameter.
                    limits.Add(New Limits(result(0)(i), result(1)(i)))
                Next
                Return limits
            End If
        End Function

        Public Overrides Sub AfterStartupInitialization()
            plugin.AfterStartupInitialization()
        End Sub

        Public Overrides Function GetAdditionalInformation() As Dictionary(Of String, String)
            Return plugin.GetAdditionalInformation()
        End Function

        Public Overrides Function ShouldDiscardPlugin() As Boolean
            Return plugin.ShouldDiscardPlugin()
        End Function

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                ' The inner plugin's sort index is not consulted; the base value is used.
                Return MyBase.SortIndex
            End Get
        End Property
    End Class

End Namespace
