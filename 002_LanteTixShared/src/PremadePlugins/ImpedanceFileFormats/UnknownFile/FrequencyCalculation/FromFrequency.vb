' A frequency calculator that takes the frequency straight from the first supplied value and needs
' one column named "Frequency". GetFrequency passes Information(0) through unchanged, so any unit
' conversion must happen before the call.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.FrequencyCalculation
Public Class FromFrequency
    Inherits FrequencyCalculator

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the frequency from..the frequency."
        End Get
    End Property

    Public Overrides Function GetFrequency(Information() As Double) As Double
        ' A null or empty array throws, and values after the first are ignored; for example,
        ' {50.0, 7.0} returns 50.
        If Information Is Nothing OrElse Information.Count < 1 Then Throw New Exception("No valid information provided for frequency calculation")
        Return Information(0)
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FromFrequency"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"Frequency"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 0
        End Get
    End Property
End Class
End Namespace
