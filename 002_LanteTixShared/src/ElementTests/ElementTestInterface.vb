' A test window that computes complex error values for a set of element test functions and shows
' them as a colour-coded list with a plot of the selected entry. The constructor sets up an
' owner-drawn list box and calls RunTests to fill the shared results list. DisplayResultList then
' binds that list through a BindingSource, and DisplayCurrentResult plots whichever item is
' selected. RunTests makes six passes: the Mathematica-based, TLM T and TLM Z function sets, first
' plain and then inverse, switching the shared TestInverse flags as it goes. StartTests is a
' separate path that runs assertion-style unit tests and writes a coloured RTF report into
' RichTextBox1.
Imports System.Text
Imports prilarix.jwGraph
Imports quasaNia.GeneralTools
Imports quasaNia.telnoVan.ComplexNumbers
Imports LanteTix_Shared.PrimitiveModels.Mathematica

Namespace ElementTests
Public Class ElementTestInterface


    Public Sub New()
        MyBase.New()
        Me.InitializeComponent
        ' OwnerDrawFixed is what makes the list box raise DrawItem, so HandleDrawItem can colour
        ' rows by their result; without it the rows are drawn as plain text.
        Me.lbTests.DrawMode = DrawMode.OwnerDrawFixed
        AddHandler Me.lbTests.DrawItem, AddressOf HandleDrawItem
        bds = New BindingSource()

        results = New System.Collections.Generic.List(Of TestResult)()
        ' DisplayName returns TestResult.ToString, so the problem summary shown in the list comes
        ' from there.
        Me.lbTests.DisplayMember = "DisplayName"
        Me.lbTests.ValueMember = "Name"

        ' The results must be computed before binding, so that DisplayResultList finds items and
        ' can select the first one.
        RunTests()
        DisplayResultList()


    End Sub

    ''' <summary>
    ''' Performs all test of the element test code.
    ''' </summary>
    ''' <param name="furtherTests">An additional list of tests that should be performed.</param>
    Public Sub StartTests(furtherTests As IList(Of ElementTestObject))
        ' The default test list is taken from GetAllTests and extended in place, so that call must
        ' return a list that accepts Add.
        Dim tests As DefaultParameterElementTests3_0_10_21 = New DefaultParameterElementTests3_0_10_21()

        Dim testList = tests.GetAllTests

        If Not furtherTests Is Nothing Then
            For Each unitTest As ElementTestObject In furtherTests
                testList.Add(unitTest)
            Next
        End If

        ' SetColor takes an index into this list: 0 is black for headings, 1 is green for passes
        ' and 2 is red for failures.
        Dim errorText As RTFWriter = New RTFWriter(Me.Font, New List(Of Color)({Color.Black, Color.ForestGreen, Color.Red}))

        errorText.SetColor(0)
        errorText.AppendLine("Unit tests:")

        ' Each test is invoked in list order, and a failure is written to the report instead of
        ' stopping the loop.
        For Each test As ElementTestObject In testList
            Try
                test.Method.Invoke

                errorText.SetColor(1)
                errorText.AppendLine(test.Name & ": PASS")
            Catch ex As AssertException
                errorText.SetColor(2)
                errorText.AppendLine(test.Name & ": " & ex.Message)
            Catch ex2 As Exception
                ' AssertException is caught before the general Exception clause; in the other
                ' order every failure would be reported as OTHER ERROR.
                errorText.SetColor(2)
                errorText.AppendLine(test.Name & ": OTHER ERROR: " & ex2.Message)
            End Try

            ' The colour goes back to black after every entry, so each line sets its own colour
            ' explicitly.
            errorText.SetColor(0)
        Next

        ' The whole RTF replaces whatever the box showed before.
        Me.RichTextBox1.Rtf = errorText.RTF
    End Sub


    Private ReadOnly bds As New BindingSource()
    ''' <summary>
    ''' Shared by RunTests, which fills it, and DisplayResultList, which binds it; its order is the
    ''' order of the list on screen.
    ''' </summary>
    Private ReadOnly results As List(Of TestResult)

    ''' <summary>
    ''' Each pass takes a dictionary from test name to function plus a frequency list, invokes each
    ''' function with those frequencies and stores the returned complex values under the dictionary
    ''' key.
    ''' </summary>
    Private Sub RunTests()
        results.Clear()

        Dim fcts As ElementTestFunctionsMathematica

        Dim tests As Dictionary(Of String, ElementTestFunctionsMathematica.TestFunction)
        Dim frequencies As List(Of Double)

        fcts = New ElementTestFunctionsMathematica(False)
        tests = fcts.GetTests
        frequencies = fcts.Frequencies

        For Each kvp In tests
            Dim newResults As List(Of Complex) = kvp.Value.Invoke(frequencies)

            Dim result = New TestResult(kvp.Key, frequencies, newResults)
            results.Add(result)
        Next

        Dim newT As TLM_T_TestFunctions = New TLM_T_TestFunctions()
        ' The Shared flag is set before GetTests and the invocations, so anything that reads it
        ' during these calls sees False.
        TLM_T_TestFunctions.TestInverse = False

        tests = newT.GetTests
        frequencies = newT.Frequencies

        For Each kvp In tests
            Dim newResults As List(Of Complex) = kvp.Value.Invoke(frequencies)

            Dim result = New TestResult(kvp.Key, frequencies, newResults)
            results.Add(result)
        Next

        Dim newZ As TLM_Z_TestFunctions = New TLM_Z_TestFunctions()
        TLM_Z_TestFunctions.TestInverse = False

        tests = newZ.GetTests
        frequencies = newZ.Frequencies

        For Each kvp In tests
            Dim newResults As List(Of Complex) = kvp.Value.Invoke(frequencies)

            Dim result = New TestResult(kvp.Key, frequencies, newResults)
            results.Add(result)
        Next

        'Also test inverse components
        results.Add(New TestResult("===== INVERSE NOW =====", New List(Of Double), New List(Of Complex)))
        ' The marker added just above has empty lists, so it draws green and shows an empty graph;
        ' everything after it comes from the inverse passes.
        fcts = New ElementTestFunctionsMathematica(True)

        tests = fcts.GetTests
        frequencies = fcts.Frequencies

        For Each kvp In tests
            Dim newResults As List(Of Complex) = kvp.Value.Invoke(frequencies)

            Dim result = New TestResult(kvp.Key, frequencies, newResults)
            results.Add(result)
        Next

        newT = New TLM_T_TestFunctions()
        TLM_T_TestFunctions.TestInverse = True

        tests = newT.GetTests
        frequencies = newT.Frequencies

        For Each kvp In tests
            Dim newResults As List(Of Complex) = kvp.Value.Invoke(frequencies)

            Dim result = New TestResult(kvp.Key, frequencies, newResults)
            results.Add(result)
        Next

        newZ = New TLM_Z_TestFunctions()
        TLM_Z_TestFunctions.TestInverse = True

        tests = newZ.GetTests
        frequencies = newZ.Frequencies

        For Each kvp In tests
            Dim newResults As List(Of Complex) = kvp.Value.Invoke(frequencies)

            Dim result = New TestResult(kvp.Key, frequencies, newResults)
            results.Add(result)
        Next
        ' The shared flags are reset, so later users get the plain impedance tests.
        TLM_T_TestFunctions.TestInverse = False
        TLM_Z_TestFunctions.TestInverse = False
    End Sub

    ''' <summary>
    ''' Holds one test's values together with the largest absolute real and imaginary parts, which
    ''' decide whether the entry counts as a problem.
    ''' </summary>
    Private Class TestResult
        Public Const PROBLEMLIMIT = 0.000001R

        Public Sub New(name As String, frequencies As List(Of Double), result As List(Of Complex))
            _Name = name
            _Frequencies = frequencies
            _Result = result
            _IsProblematic = False

            ' Max would throw on an empty sequence, so empty results keep both maxima at 0 and
            ' stay non-problematic. For example, {(2e-7, -3e-6)} gives maxReal 2e-7 and maxImag
            ' 3e-6, and 3e-6 exceeds 1e-6, so the result is problematic.
            If result.Count > 0 Then
                Dim maxReal = (From c In result Select Math.Abs(c.Real)).Max()
                Dim maxImag = (From c In result Select Math.Abs(c.Imaginary)).Max()

                _MaxRealError = maxReal
                _MaxImagError = maxImag

                _IsProblematic = (maxReal > PROBLEMLIMIT OrElse maxImag > PROBLEMLIMIT)
            End If
        End Sub

        Private _Name As String
        Private _Frequencies As List(Of Double)
        Private _Result As List(Of Complex)
        Private _IsProblematic As Boolean
        Private _MaxRealError As Double
        Private _MaxImagError As Double

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property Frequencies As List(Of Double)
            Get
                Return _Frequencies
            End Get
        End Property

        Public ReadOnly Property Result As List(Of Complex)
            Get
                Return _Result
            End Get
        End Property

        Public ReadOnly Property IsProblematic As Boolean
            Get
                Return _IsProblematic
            End Get
        End Property

        Public ReadOnly Property MaxRealError As Double
            Get
                Return _MaxRealError
            End Get
        End Property

        Public ReadOnly Property MaxImagError As Double
            Get
                Return _MaxImagError
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return ToString()
            End Get
        End Property

        ''' <summary>
        ''' A problematic result shows both maxima in G3 format, e.g. "Foo: 2E-07, 3E-06"; any other
        ''' result, including one with Nothing values, shows only its name.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Result IsNot Nothing Then

                If IsProblematic Then
                    Return String.Format("{0}: {1:G3}, {2:G3}", Name, MaxRealError, MaxImagError)
                End If

                Return Name
            End If

            Return Name
        End Function
    End Class

    Private Sub DisplayResultList()
        If results Is Nothing Then Return

        lbTests.ClearSelected()
        ' Detaching the data source first makes the list box rebind from scratch when bds is
        ' attached again.
        lbTests.DataSource = Nothing
        lbTests.SelectedIndex = -1

        bds.DataSource = (results)
        lbTests.DataSource = bds

        If results.Count > 0 Then
            lbTests.SelectedIndex = 0
        End If

        ' Called directly as well, so the graph is cleared even when the list is empty and no
        ' selection event fires.
        DisplayCurrentResult()
    End Sub

    Private Sub DisplayCurrentResult()
        ' Clearing the series first means each call replaces the plot, and an empty selection or
        ' an empty result leaves the graph blank.
        Graph.Series.Clear()

        If lbTests.SelectedItem Is Nothing Then Return

        Dim selectedResult As TestResult = CType(lbTests.SelectedItem, TestResult)

        If selectedResult.Result.Count = 0 Then
            Return
        End If

        Graph.Series.SyncColorCycles = True
        Graph.Series.SyncStyleCycles = True
        Dim errorMessage As String = ""

        ' NaN or infinite parts are reported in message slot 0; the message is set to an empty
        ' string when none are found, which overwrites any earlier warning.
        If (From c In selectedResult.Result Select c.Real).Any(Function(c) Double.IsInfinity(c) OrElse Double.IsNaN(c)) Then
            errorMessage &= "Real Value Error!" & vbNewLine
        End If

        If (From c In selectedResult.Result Select c.Imaginary).Any(Function(c) Double.IsInfinity(c) OrElse Double.IsNaN(c)) Then
            errorMessage &= "Imag Value Error!"
        End If

        Graph.Messages.SetMessage("ELEMENT_TEST_MSG", errorMessage, 0)

        ' Frequencies are plotted on a log10 axis, e.g. 1000 becomes 3, and a frequency of 0 gives
        ' negative infinity.
        Dim freqx = (From f In selectedResult.Frequencies Select Math.Log10(f))

        ' Real parts go on the primary axis and imaginary parts on the secondary axis, both
        ' sharing the same x values.
        Graph.Series.AddSeries(Series.enumSeriesType.Point, Axis.enumAxisLocation.Primary, freqx,
                               (From c In selectedResult.Result Select c.Real))

        Graph.Series.AddSeries(Series.enumSeriesType.Point, Axis.enumAxisLocation.Secondary, freqx,
                               (From c In selectedResult.Result Select c.Imaginary))

        Dim statusString As StringBuilder = New StringBuilder()

        ' First cannot fail here because empty results returned earlier; a one-value result always
        ' reports as identical.
        Dim origin As Double = (From c In selectedResult.Result Select c.Real).First() 'Performance Hack
        If (From c In selectedResult.Result Select c.Real).All(Function(c) c = origin) Then
            statusString.AppendLine("Real part errors are all identical")
        End If

        Dim origini = (From c In selectedResult.Result Select c.Imaginary).First() 'Performance Hack
        If (From c In selectedResult.Result Select c.Imaginary).All(Function(c) c = origini) Then
            statusString.AppendLine("Imaginary part errors are all identical")
        End If

        ' Slot 1 gets an empty string when the values vary, which replaces the previous note.
        Graph.Messages.SetMessage("VALUES_SAME", statusString.ToString(), 1)
    End Sub

    Private Sub lbTests_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbTests.SelectedIndexChanged
        DisplayCurrentResult()
    End Sub

    ''' <summary>
    ''' Without an owner the form keeps its own icon and colours.
    ''' </summary>
    Private Sub ElementTestInterface_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Me.Owner Is Nothing Then Return

        Me.Icon = Me.Owner.Icon
        Me.ForeColor = Me.Owner.ForeColor
        Me.BackColor = Me.Owner.BackColor
    End Sub

    Private Sub HandleDrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' Draw the background of the ListBox control for each item.
        e.DrawBackground()

        ' Determine the color of the brush to draw each item based on its test result.
        Dim lb As ListBox = CType(sender, ListBox)
        ' DrawItem can arrive with index -1, for example when the list is empty, so the index is
        ' checked before Items is read.
        If e.Index >= 0 AndAlso e.Index < lb.Items.Count Then
            Dim item As TestResult = TryCast(lb.Items(e.Index), TestResult)
            If item IsNot Nothing Then
                ' Problematic results are drawn red and others green; a selected row uses
                ' HighlightText so it stays readable on the highlight that DrawBackground painted.
                Dim myBrush As Color = If(item.IsProblematic, System.Drawing.Color.Red, System.Drawing.Color.ForestGreen)

                If (e.State And DrawItemState.Selected) > 0 Then
                    myBrush = SystemColors.HighlightText
                End If

                ' Draw using TextRenderer.DrawText which will enable icons in the text
                TextRenderer.DrawText(e.Graphics, item.ToString(), lb.Font, e.Bounds, myBrush, TextFormatFlags.[Default])
            End If
        End If
        ' Draw the focus rectangle around the selected item.
        e.DrawFocusRectangle()
    End Sub
End Class
End Namespace
