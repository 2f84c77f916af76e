Namespace telnoVan
''' <summary>
''' PI and e are rounded to 12 significant digits, so PI differs from Math.PI by about 2.1E-13.
''' GasConstant = AvogadrosNumber·BoltzmannConstant, FaradayConstant =
''' AvogadrosNumber·ElementaryCharge and hBar = PlanckConstant/(2π) are separate literals, so
''' updating one means updating the others. The aliases follow MagneticConstant and ElectricConstant
''' automatically.
''' </summary>
Public Class NaturalConstants
    ''' <summary>
    ''' Circle constant.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PI As Double = 3.14159265359

    ''' <summary>
    ''' Euler's number.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const e As Double = 2.71828182846

    ''' <summary>
    ''' Atomic mass constant (kg).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const AtomicMassConstant As Double = 1.660539040E-27

    ''' <summary>
    ''' Avogadro's number.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const AvogadrosNumber As Double = 6.022140857E+23

    ''' <summary>
    ''' Boltzmann's constant (J/K).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const BoltzmannConstant As Double = 1.38064852E-23

    ''' <summary>
    ''' Faraday's constant (C/mol).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const FaradayConstant As Double = 96485.33289

    ''' <summary>
    ''' Gas constant (J/mol K).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const GasConstant As Double = 8.3144598

    ''' <summary>
    ''' Proton mass (kg).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ProtonMass As Double = 1.672621898E-27

    ''' <summary>
    ''' Electron mass (kg).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ElectronMass As Double = 9.10938356E-31

    ''' <summary>
    ''' Magnetic constant (N/A ^ 2).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MagneticConstant As Double = 0.000001256637061

    ''' <summary>
    ''' Vacuum permeability (N/A ^ 2).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const VacuumPermeability As Double = MagneticConstant

    ''' <summary>
    ''' Magnetic constant (N/A ^ 2).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Mu0 As Double = MagneticConstant

    ''' <summary>
    ''' Electric constant (F/m).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ElectricConstant As Double = 8.854187817E-12

    ''' <summary>
    ''' Vacuum permittivity (F/m).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const VacuumPermittivity As Double = ElectricConstant

    ''' <summary>
    ''' Electric constant (F/m).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Eps0 As Double = ElectricConstant

    ''' <summary>
    ''' Elementary charge (C).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ElementaryCharge As Double = 0.00000000000000000016021766208

    ''' <summary>
    ''' Speed of light (m/s).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const SpeedOfLight As Double = 299792458

    ''' <summary>
    ''' Gravitation constant (N m ^ 2/kg ^ 2 = m ^ 3/s ^ 2kg).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const GravitationConstant As Double = 0.000000000066740831

    ''' <summary>
    ''' Planck constant (J s).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PlanckConstant As Double = 0.000000000000000000000000000000000662607004

    ''' <summary>
    ''' Planck constant divided by 2 pi (J s).
    ''' </summary>
    ''' <remarks></remarks>
    Public Const hBar As Double = 1.0545718E-34


End Class

''' <summary>
''' Keeps a running mean and sum of squared deviations in one pass, without storing the values.
''' </summary>
Public Class WelfordStatsCounter
    Private mean As Double
    Private m2 As Double
    Private n As Integer
    Private variance As Double
    Private min As Double
    Private max As Double


    Public Sub New()
        Reset()
    End Sub
    Public ReadOnly Property CurrentMean As Double
        Get
            If n = 0 Then Return Double.NaN Else Return mean
        End Get
    End Property
    Public ReadOnly Property CurrentVariance As Double
        Get
            ' Sample variance divides by n - 1, so fewer than two values gives NaN.
            If n < 2 Then Return Double.NaN Else Return m2 / (n - 1)
        End Get
    End Property
    Public ReadOnly Property CurrentStdDev As Double
        Get
            If n < 2 Then Return Double.NaN Else Return Math.Sqrt(m2 / (n - 1))
        End Get
    End Property
    Public ReadOnly Property CurrentMinimum() As Double
        Get
            ' Before any value, the minimum is positive infinity and the maximum negative
            ' infinity.
            Return min
        End Get
    End Property
    Public ReadOnly Property CurrentMaximum As Double
        Get
            Return max
        End Get
    End Property


    Public Sub Reset()
        mean = 0.0
        m2 = 0.0
        n = 0
        variance = Double.NaN
        min = Double.PositiveInfinity
        max = Double.NegativeInfinity
    End Sub
    Public Sub AddValue(ByVal Value As Double)
        Dim Delta, Delta2 As Double

        ' Delta uses the old mean and Delta2 the new one, and swapping the order breaks m2.
        ' Example 2, 4, 6: m2 goes 0, 2, 8, and the variance is 8/2 = 4.
        n += 1
        Delta = Value - mean
        mean += Delta / n
        Delta2 = Value - mean
        m2 += Delta * Delta2
        min = Math.Min(min, Value)
        max = Math.Max(max, Value)
    End Sub
End Class
End Namespace
