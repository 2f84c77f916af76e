' Holds the string names for impedance, capacitance, admittance and related data columns, plus
' metadata keys such as temperature, voltages, area and thickness, so code can refer to one
' spelling of each.
Namespace PremadePlugins.ImpedanceFileFormats
Public Class FileContentConstants
    Public Const FreqColumn As String = "Frequency"
    Public Const AngFreqColumn As String = "AngFreq"

    Public Const ZRealColumn As String = "ZReal"
    Public Const ZImagColumn As String = "ZImag"
    ''' <summary>
    ''' This value has a lower-case "c", unlike the other Z names, so an exact comparison against
    ''' "ZComplex" would not match it.
    ''' </summary>
    Public Const ZComplexColumn As String = "Zcomplex"
    Public Const NegZImagColumn As String = "NegZImag"
    Public Const ZAbsColumn As String = "ZAbs"

    Public Const CRealColumn As String = "CReal"
    Public Const CImagColumn As String = "CImag"
    Public Const NegCImagColumn As String = "NegCImag"
    Public Const CAbsColumn As String = "CAbs"

    Public Const YRealColumn As String = "YReal"
    Public Const YImagColumn As String = "YImag"
    Public Const NegYImagColumn As String = "NegYImag"
    Public Const YAbsColumn As String = "YAbs"

    Public Const PADegreeColumn As String = "PADegree"
    Public Const PARadColumn As String = "PARad"

    Public Const ZpRealColumn As String = "ZpReal"
    Public Const ZpImagColumn As String = "ZpImag"

    Public Const EpsRealColumn As String = "EpsReal"
    Public Const EpsImagColumn As String = "EpsImag"

    Public Const ModRealColumn As String = "ModReal"
    Public Const ModImagColumn As String = "ModImag"

    ''' <summary>
    ''' The CMWTEC, Gamry and hcDLL importers write "Temperature", "ACVoltage", "DCVoltage",
    ''' "Current", "Area" and "Thickness" as literal metadata keys rather than through these
    ''' constants. Renaming a value here leaves those keys unchanged, and the two would no longer
    ''' match.
    ''' </summary>
    Public Const TemperatureColumn As String = "Temperature"
    Public Const DCVoltColumn As String = "DCVoltage"
    Public Const ACVoltColumn As String = "ACVoltage"
    Public Const FreeVarColumn As String = "FreeVariable"
    Public Const AreaColumn As String = "Area"
    Public Const ThicknessColumn As String = "Thickness"
    Public Const TimeColumn As String = "Time"
    Public Const HarmonicColumn As String = "Harmonic"
    Public Const FreeVar2Column As String = "FreeVariable2"
    Public Const DCCurrentColumn As String = "Current"
    Public Const ConcentrationColumn As String = "Concentration"
    Public Const SOCColumn As String = "SOC"
    Public Const SOHColumn As String = "SOH"
    Public Const PressureColumn As String = "Pressure"

    Public Const NumberOfPoints As String = "NDataPoints"
End Class
End Namespace
