Imports System.Text

Namespace UserInterface.Forms
''' <summary>
''' Groups a minimum and a maximum box under one titled frame. Errors concern the pair, so both
''' boxes always show the same message.
''' </summary>
Public Class MinMaxInputControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Title = "Axis limits"
        ' Hooking TextChanged re-checks the pair on every edit, not only when MinMax is assigned
        ' in code.
        AddHandler NumMinimum.TextChanged, AddressOf HandleTextChanged
        AddHandler NumMaximum.TextChanged, AddressOf HandleTextChanged
    End Sub

    ''' <summary>
    ''' The title of this input control - the label of the surrounding groupbox.
    ''' This might be something like "axis limits", or "time limits".
    ''' </summary>
    Public Property Title As String
        Get
            Return GroupBox1.Text
        End Get
        Set(value As String)
            GroupBox1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Only HasLogError reads this. A change shows in the error display at the next text edit or
    ''' MinMax assignment.
    ''' </summary>
    Private _IsLog As Boolean
    Public Property IsLog As Boolean
        Get
            Return _IsLog
        End Get
        Set(value As Boolean)
            _IsLog = value
        End Set
    End Property

    ''' <summary>
    ''' The currently present min/max settings in min=item1, max=item2.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public Property MinMax As Tuple(Of Double, Double)
        Set(value As Tuple(Of Double, Double))
            ' Nothing is ignored, leaving the values and the shown errors as they were.
            If value IsNot Nothing Then
                NumMinimum.Value = value.Item1
                NumMaximum.Value = value.Item2
                ' Called once both values are in place, so the check sees the new pair together.
                UpdateErrors()
            End If
        End Set
        Get
            Return Tuple.Create(NumMinimum.Value, NumMaximum.Value)
        End Get
    End Property

    ''' <summary>
    ''' Whether the current values show a range error.
    ''' This boils down to: Min >= Max.
    ''' By checking for such an error here, we can show it to the user.
    ''' </summary>
    Public ReadOnly Property HasRangeError As Boolean
        Get
            ' Equal values count as an error, e.g. 5 and 5 give an empty range.
            Return NumMinimum.Value >= NumMaximum.Value
        End Get
    End Property

    ''' <summary>
    ''' Whether the current values have an error related to being used
    ''' on a log axis.
    ''' </summary>
    Public ReadOnly Property HasLogError As Boolean
        Get
            ' Zero is rejected as well, since the log of 0 is negative infinity. On a linear axis
            ' this never reports an error.
            Return If(IsLog,
                NumMinimum.Value <= 0 OrElse NumMaximum.Value <= 0,
                False)
        End Get
    End Property

    ''' <summary>
    ''' Whether the current values produce an error (log or range errors)
    ''' that is shown to the user via the Errorprovider.
    ''' </summary>
    Public ReadOnly Property HasError As Boolean
        Get
            Return HasLogError OrElse HasRangeError
        End Get
    End Property

#Region "Overrides/Utility"

    ''' <summary>
    ''' Prevents the serialization of the <see cref="MinMax"/>
    ''' property by the designer.
    ''' </summary>
    ''' <returns></returns>
    Public Function ShouldSerializeMinMax() As Boolean
        ' By the designer's ShouldSerialize convention, returning False keeps MinMax out of
        ' generated InitializeComponent code.
        Return False
    End Function 'ShouldSerializeMinMax

    ''' <summary>
    ''' Reset the min/max values to 0,1
    ''' </summary>
    Public Sub ResetMinMax()
        ' With IsLog set, 0 and 1 still gives a log error, because the minimum is not above 0.
        MinMax = Tuple.Create(0.0, 1.0)
    End Sub

#End Region


#Region "Axis Interaction"

    ''' <summary>
    ''' Set the min/max from <paramref name="axis"/>.
    ''' </summary>
    ''' <param name="axis">The axis to set the min/max from</param>
    Public Sub SetFrom(axis As Axis)
        ' A log axis stores exponents while the boxes show real values. For example, Minimum -1
        ' and Maximum 2 appear as 0.1 and 100.
        If axis.ShowLogarithmic Then
            ' Set before MinMax so the refresh in its setter already applies the log rule. A
            ' linear axis clears IsLog.
            IsLog = True
            MinMax = Tuple.Create(10 ^ axis.Minimum, 10 ^ axis.Maximum)
        Else
            IsLog = False
            MinMax = Tuple.Create(axis.Minimum, axis.Maximum)
        End If
    End Sub

    ''' <summary>
    ''' Apply the min/max settings to <paramref name="axis"/>.
    ''' Does <b>not</b> apply if <see cref="HasError"/> is <b>true</b>.
    ''' </summary>
    ''' <param name="axis">The axis to apply the min/max to</param>
    Public Sub ApplyTo(axis As Axis)
        ' With an error the axis is left untouched, and the caller gets no signal.
        If Not HasError Then
            Dim l_MinMax As Tuple(Of Double, Double) = MinMax
            If axis.ShowLogarithmic Then
                ' This reverses SetFrom, e.g. 100 becomes 2. Math.Log10 gives NaN for negative
                ' input and negative infinity for 0. HasLogError guards this only while IsLog is
                ' set.
                axis.Minimum = Math.Log10(l_MinMax.Item1)
                axis.Maximum = Math.Log10(l_MinMax.Item2)
            Else
                axis.Minimum = l_MinMax.Item1
                axis.Maximum = l_MinMax.Item2
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Act on the <see cref="TextChanged"/> event
    ''' by updating the error message (if necessary).
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub HandleTextChanged(sender As Object, e As EventArgs)
        UpdateErrors()
    End Sub

    ''' <summary>
    ''' Update the errors/error message.
    ''' </summary>
    Private Sub UpdateErrors()
        Dim current As New StringBuilder()

        ' Both messages can apply at once, e.g. 0 and 0 on a log axis.
        If HasRangeError Then
            current.AppendLine("The axis minimum needs to be smaller than the maximum!")
        End If

        If HasLogError Then
            current.AppendLine("The values for a logarithmically scaled axes must be larger than 0!")
        End If

        ' An empty string clears the error icon.
        ErrorProvider1.SetError(NumMinimum, current.ToString())
        ErrorProvider1.SetError(NumMaximum, current.ToString())
    End Sub


End Class
End Namespace
