' A TextBox that parses its text as a Double and keeps the last parsed result, raising
' ValueChanged whenever that result changes. Each text change first goes through FixSeparators,
' which rewrites mixed '.' and ',' characters. If it rewrites them, the nested TextChanged from
' that assignment does the parsing and colouring instead. Parsing runs on Enter, on validation, on
' SetValue, and on text changes either every time or only once, depending on
' UpdateValueOnTextChanged. The text is shown red when it does not parse or is out of range, and
' green otherwise.
Option Explicit On
Option Strict On
Option Infer On
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Text
Imports System.Windows.Forms

Namespace GeneralTools.CustomControls
    Public Class NumericInputBoxV2 : Inherits TextBox

        ''' <summary>
        ''' Starts as NaN, and NaN compares unequal to every number, so the first UpdateValue always
        ''' stores a number and raises ValueChanged.
        ''' </summary>
        Private lastValue As Double = Double.NaN

        ''' <summary>
        ''' Lets one text-driven update through even when UpdateValueOnTextChanged is False; the
        ''' constructor clears it after its own initial "0".
        ''' </summary>
        Private hadTextChangeUpdate As Boolean = False

        Public Property UpdateValueOnTextChanged As Boolean = False

        Public Property FormatString As String = "G"

        Public Property UseInvariantCulture As Boolean = False

        ''' <summary>
        ''' When True, text that fails to parse or lies out of range yields Minimum as the value;
        ''' when False it yields NaN.
        ''' </summary>
        Public Property UseValueFallback As Boolean = True

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Value As Double
            Get
                ' This is the last committed result, not a fresh parse, so with
                ' UpdateValueOnTextChanged off it can lag behind typed text until Enter,
                ' validation or SetValue.
                Return lastValue
            End Get
        End Property

        Public Property Minimum As Double = -1000000000000000.0#
        Public Property Maximum As Double = 1000000000000000.0#

        Public ReadOnly Property IsValid As Boolean
            Get
                Dim dummy As Double = 0.0F

                Return TryGetValue(dummy)
            End Get
        End Property

        Public Sub SetValue(value As Double)
            ' Clamps before formatting, e.g. Minimum 0, Maximum 10 and value 12 give 10. The
            ' explicit UpdateValue compares against lastValue, so ValueChanged fires at most once
            ' even if the Text assignment already updated.
            If value <> lastValue Then
                value = Math.Min(Math.Max(value, Minimum), Maximum)

                Dim c As CultureInfo = GetCulture()

                Text = value.ToString(FormatString, c)

                UpdateValue()
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)

            ' A True result means the rewritten Text already fired a nested OnTextChanged that
            ' updated and coloured, so the outer call does nothing more.
            If Not FixSeparators() Then
                If UpdateValueOnTextChanged OrElse hadTextChangeUpdate = False Then
                    '#Rem wird bei setzen des Textes programatisch aufgerufen. Daher muss hier auch 
                    hadTextChangeUpdate = True
                    UpdateValue()
                End If

                UpdateColor()
            End If
        End Sub

        ''' <summary>
        ''' When FixSeparators rewrites the text, this call neither updates the value nor raises the
        ''' base Validated event.
        ''' </summary>
        Protected Overrides Sub OnValidated(e As EventArgs)
            If Not FixSeparators() Then
                UpdateValue()

                MyBase.OnValidated(e)
            End If

        End Sub

        Public Event ValueChanged As EventHandler

        Protected Overridable Sub OnValueChanged(e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
            MyBase.OnKeyUp(e)

            If e.KeyCode = Keys.Enter Then
                UpdateValue()
            End If
        End Sub

        ''' <summary>
        ''' TryGetValue's result is ignored, so invalid text commits its fallback (Minimum or NaN)
        ''' as the value and can raise ValueChanged.
        ''' </summary>
        Private Sub UpdateValue()
            Dim newValue As Double = 0.0F

            TryGetValue(newValue)

            If newValue <> lastValue Then
                lastValue = newValue

                OnValueChanged(EventArgs.Empty)
            End If
        End Sub

        Private Sub UpdateColor()
            Dim dummy As Double = 0.0F

            If TryGetValue(dummy) = False Then
                ForeColor = Color.Red
            Else
                ForeColor = Color.ForestGreen
            End If
        End Sub

        Private Function TryGetValue(ByRef value As Double) As Boolean
            Dim returnValue As Double = Double.NaN

            Dim c As CultureInfo = GetCulture()

            ' Float accepts surrounding whitespace, a sign, a decimal point and an exponent ("1e3"
            ' gives 1000), and AllowThousands accepts group separators.
            If Double.TryParse(Text, NumberStyles.Float Or NumberStyles.AllowThousands, c, returnValue) = False OrElse returnValue < Minimum OrElse returnValue > Maximum Then
                If UseValueFallback Then
                    value = Minimum
                Else
                    value = Double.NaN
                End If
                Return False
            End If

            value = returnValue
            Return True
        End Function

        Private Function GetCulture() As CultureInfo
            If UseInvariantCulture Then
                Return CultureInfo.InvariantCulture
            Else
                Return CultureInfo.CurrentUICulture
            End If
        End Function

        ''' <summary>
        ''' Only for cultures whose separators are the '.'/',' pair. The rightmost separator becomes
        ''' decimal and all others become group, e.g. en-US "1.234,5" becomes "1,234.5". Returns
        ''' True only if the text changed.
        ''' </summary>
        Private Function FixSeparators() As Boolean
            Dim ci As CultureInfo = GetCulture()

            Dim decimalSeparator As String = ci.NumberFormat.NumberDecimalSeparator
            Dim groupSeparator As String = ci.NumberFormat.NumberGroupSeparator

            If ((decimalSeparator = ".") AndAlso (groupSeparator = ",")) OrElse ((decimalSeparator = ",") AndAlso (groupSeparator = ".")) Then
                Dim hadDecimalSeparator As Boolean = False

                Dim currentText As String = Me.Text

                If currentText.Contains(decimalSeparator) OrElse currentText.Contains(groupSeparator) Then
                    Dim sb As New StringBuilder()

                    For i = Me.Text.Length - 1 To 0 Step -1
                        If currentText(i) = decimalSeparator OrElse currentText(i) = groupSeparator Then
                            If hadDecimalSeparator Then
                                sb.Insert(0, groupSeparator)
                            Else
                                hadDecimalSeparator = True
                                sb.Insert(0, decimalSeparator)
                            End If
                        Else
                            sb.Insert(0, currentText(i))
                        End If
                    Next

                    Dim updatedText As String = sb.ToString()

                    If updatedText <> currentText Then
                        ' Assigning Text resets the selection; each separator swap replaces one
                        ' character with one, so the old positions still line up.
                        Dim selStart As Integer = SelectionStart
                        Dim selLength As Integer = SelectionLength

                        Me.Text = updatedText

                        Me.SelectionStart = selStart
                        Me.SelectionLength = selLength

                        Return True
                    End If
                End If
            End If

            Return False
        End Function

        Public Sub New()
            Me.Text = "0"

            hadTextChangeUpdate = False
            lastValue = 0.0F

            UpdateValueOnTextChanged = False
        End Sub
    End Class
End Namespace
