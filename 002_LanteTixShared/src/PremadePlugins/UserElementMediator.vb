Imports quasaNia.telnoVan.ComplexNumbers
Namespace PremadePlugins
''' <summary>
''' Adapts a LanteTixPlugin_CircuitElement2 to the fitting engine's UserElement. It exposes the
''' plugin's standard parameters as parallel arrays and its impedance calculation as a delegate.
''' </summary>
Public Class UserElementMediator
    Private ReadOnly plug As LanteTix_SDK.Plugins.LanteTixPlugin_CircuitElement2

    Public Sub New(ByVal Plugin As LanteTix_SDK.Plugins.LanteTixPlugin_CircuitElement2)
        plug = Plugin
    End Sub

    Public ReadOnly Property Plugin As LanteTix_SDK.Plugins.LanteTixPlugin_CircuitElement2
        Get
            Return plug
        End Get
    End Property

    Public ReadOnly Property FunctionDelegate As quasaNia.EquivalentCircuitv2.UserElement.deleCalculateImpedance
        Get
            ' AddressOf binds the delegate to this instance, so holding the delegate also keeps
            ' the mediator and its plugin reachable.
            Return AddressOf CalculateImpedance
        End Get
    End Property

    ''' <summary>
    ''' Each array property is rebuilt from StandardParameters on every read. All arrays share that
    ''' order, so index i refers to the same parameter in names, values, limits and fixed states.
    ''' </summary>
    Public ReadOnly Property StandardParameterNames As String()
        Get
            Return plug.StandardParameters.Select(Function(p) p.Name).ToArray
        End Get
    End Property

    Public ReadOnly Property StandardParameterValues As Double()
        Get
            Return plug.StandardParameters.Select(Function(p) p.Value).ToArray
        End Get
    End Property

    Public ReadOnly Property StandardParameterLowerLimits As Double()
        Get
            Return plug.StandardParameters.Select(Function(p) p.Limits.LowerLimit).ToArray
        End Get
    End Property

    Public ReadOnly Property StandardParameterUpperLimits As Double()
        Get
            Return plug.StandardParameters.Select(Function(p) p.Limits.UpperLimit).ToArray
        End Get
    End Property

    Public ReadOnly Property StandardParameterFixedStates As Boolean()
        Get
            Return plug.StandardParameters.Select(Function(p) p.Fixed).ToArray
        End Get
    End Property

    ''' <summary>
    ''' Converts the SDK Complex result into the telnoVan Complex by copying the real and imaginary
    ''' parts. Parameters and pIndex pass through unchanged.
    ''' </summary>
    Private Function CalculateImpedance(ByVal Frequency As Double, ByVal Parameters As Double(), ByVal pIndex As Integer) As Complex
        Dim r As LanteTix_SDK.libMath.Complex = plug.CalculateImpedance(Frequency, Parameters, pIndex)
        Return New Complex(r.Real, r.Imaginary)
    End Function
End Class
End Namespace
