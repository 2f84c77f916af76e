Namespace Common
''' <summary>
''' One frequency with a complex value (an impedance or a value converted from it). The value is
''' immutable: it is set once by the constructor.
''' </summary>
Public Structure EISValue

    Private ReadOnly _Frequency As Double
    Private ReadOnly _Real As Double
    Private ReadOnly _Imaginary As Double

    Public Sub New(ByVal frequency As Double, ByVal real As Double, ByVal imaginary As Double)
        _Frequency = frequency
        _Real = real
        _Imaginary = imaginary
    End Sub

    Public Sub New(ByVal frequency As Double, ByVal value As libMath.Complex)
        Me.New(frequency, value.Real, value.Imaginary)
    End Sub

    ''' <summary>
    ''' The frequency in Hz.
    ''' </summary>
    Public ReadOnly Property Frequency As Double
        Get
            Return _Frequency
        End Get
    End Property

    Public ReadOnly Property Real As Double
        Get
            Return _Real
        End Get
    End Property

    Public ReadOnly Property Imaginary As Double
        Get
            Return _Imaginary
        End Get
    End Property

End Structure
End Namespace
