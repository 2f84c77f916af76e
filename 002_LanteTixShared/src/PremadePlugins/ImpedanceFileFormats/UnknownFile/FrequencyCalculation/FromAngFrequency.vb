Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.FrequencyCalculation
''' <summary>
''' Turns an angular-frequency value into an ordinary frequency by dividing by 2π, using one input
''' value and no other state.
''' </summary>
Public Class FromAngFrequency
    Inherits FrequencyCalculator

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the frequency from the angular frequency."
        End Get
    End Property

    Public Overrides Function GetFrequency(Information() As Double) As Double
        ' An empty or missing array throws; values after the first are ignored.
        If Information Is Nothing OrElse Information.Count < 1 Then Throw New Exception("No valid information provided for frequency calculation")
        ' f = ω / 2π; for example ω = 314.159 rad/s gives 50 Hz.
        Return Information(0) / (2 * Math.PI)
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FromAngFrequency"
        End Get
    End Property

    ''' <summary>
    ''' The one name listed here matches the single value GetFrequency reads from Information(0).
    ''' </summary>
    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"AngFreq"}
        End Get
    End Property

    ''' <summary>
    ''' A fixed ordering key: each calculator shown returns its own constant, and this one returns
    ''' 1.
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 1
        End Get
    End Property
End Class
End Namespace
