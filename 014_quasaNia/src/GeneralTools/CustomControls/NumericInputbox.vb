Imports System.ComponentModel

Namespace GeneralTools
    ''' <summary>
    ''' TextBox for a number between Minimum and Maximum. Text that does not parse or lies out of
    ''' range is invalid: Value keeps the last valid number, and the box shows the Invalid colours
    ''' when ChangeForecolor / ChangeBackcolor are set (the Valid colours otherwise).
    ''' </summary>
    Public Class NumericInputbox
        Inherits TextBox

        Private _value As Double = 0
        Private _minimum As Double = Double.MinValue
        Private _maximum As Double = Double.MaxValue

        Public Property FormatString As String = "G"
        Public Property ChangeBackcolor As Boolean = False
        Public Property ChangeForecolor As Boolean = True
        Public Property ValidBackColor As Color = SystemColors.Window
        Public Property ValidForeColor As Color = Color.Green
        Public Property InvalidBackColor As Color = Color.PaleVioletRed
        Public Property InvalidForeColor As Color = Color.Red

        Public Property Minimum As Double
            Get
                Return _minimum
            End Get
            Set(value As Double)
                _minimum = value
                UpdateState()
            End Set
        End Property

        Public Property Maximum As Double
            Get
                Return _maximum
            End Get
            Set(value As Double)
                _maximum = value
                UpdateState()
            End Set
        End Property

        ''' <summary>The last valid number entered; setting it writes the text with FormatString.</summary>
        Public Property Value As Double
            Get
                Return _value
            End Get
            Set(value As Double)
                _value = value
                Me.Text = value.ToString(FormatString)
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property IntValue As Integer
            Get
                Return CInt(Math.Round(_value))
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property IsValid As Boolean
            Get
                Dim v As Double
                Return TryParse(v)
            End Get
        End Property

        Private Function TryParse(ByRef v As Double) As Boolean
            Return modGeneralTools.TryGetNumericValue(Me.Text, v) AndAlso v >= _minimum AndAlso v <= _maximum
        End Function

        Private Sub UpdateState()
            Dim v As Double
            Dim ok As Boolean = TryParse(v)
            If ok Then _value = v
            If ChangeForecolor Then Me.ForeColor = If(ok, ValidForeColor, InvalidForeColor)
            If ChangeBackcolor Then Me.BackColor = If(ok, ValidBackColor, InvalidBackColor)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            UpdateState()
            MyBase.OnTextChanged(e)
        End Sub
    End Class
End Namespace
