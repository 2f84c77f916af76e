Namespace LanteTixWCFLink.DRT

    ''' <summary>
    ''' How polarization is treated in the DRT calculation. DontRemove is 0 and therefore the
    ''' default.
    ''' </summary>
    Public Enum PolarizationRemoval As Integer

        ''' <summary>
        ''' Do not remove any polarization.
        ''' </summary>
        DontRemove

        ''' <summary>
        ''' Remove and keep all polarization.
        ''' </summary>
        RemoveKeepAll

        ''' <summary>
        ''' Remove the polarization, but keep biggest gamma values only.
        ''' </summary>
        RemoveKeepSignificant

    End Enum

    ''' <summary>
    ''' Treatment of points that share a frequency. With Average, two points at one frequency with
    ''' values 10 and 12 become one point with 11.
    ''' </summary>
    Public Enum DuplicateFrequencyTreatment As Integer

        ''' <summary>
        ''' Do not handle duplicate values.
        ''' </summary>
        Ignore

        ''' <summary>
        ''' Do not ignore duplicate values, but only keep the first one.
        ''' </summary>
        RemoveKeepFirst

        ''' <summary>
        ''' Do not ignore duplicate values, but only keep the last one.
        ''' </summary>
        RemoveKeepLast

        ''' <summary>
        ''' Average duplicate values and use the average.
        ''' </summary>
        Average

    End Enum

    ''' <summary>
    ''' Selects which part of the impedance feeds the DRT calculation. Real and Imaginary each use
    ''' only one part of the data.
    ''' </summary>
    Public Enum DataType As Integer

        ''' <summary>
        ''' Use complex data (Z/Z_Im).
        ''' </summary>
        Complex

        ''' <summary>
        ''' Use real data only.
        ''' </summary>
        Real

        ''' <summary>
        ''' Use imaginary data only.
        ''' </summary>
        Imaginary

    End Enum

    ''' <summary>
    ''' Shape of the basis functions used to discretize the DRT. Gaussian is 0 and therefore the
    ''' default.
    ''' </summary>
    Public Enum DiscretizationFunction As Integer

        ''' <summary>
        ''' DRT approximation via Gaussian functions.
        ''' </summary>
        Gaussian

        ''' <summary>
        ''' DRT approximation via radial basis functions with Matern correlation of second order.
        ''' </summary>
        MaternC2

        ''' <summary>
        ''' DRT approximation via radial basis functions with Matern correlation of fourth order.
        ''' </summary>
        MaternC4

        ''' <summary>
        ''' DRT approximation via radial basis functions with Matern correlation of sixth order.
        ''' </summary>
        MaternC6

        ''' <summary>
        ''' DRT via inverse quadratic functions.
        ''' </summary>
        InverseQuadratic

    End Enum

    ''' <summary>
    ''' Order of the derivative used in the regularization term.
    ''' </summary>
    Public Enum DerivativeType As Integer

        ''' <summary>
        ''' Use a first order derivative regularization term to avoid ringing effects of the gamma-function.
        ''' </summary>
        FirstOrder

        ''' <summary>
        ''' Use a second order derivative regularization term to avoid ringing effects of the gamma-function.
        ''' </summary>
        SecondOrder

    End Enum

End Namespace
