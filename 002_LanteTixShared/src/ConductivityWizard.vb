' Proposes an equivalent-circuit fit for an impedance spectrum, then converts the fitted
' resistance into a conductivity. GetOptions builds the options. Their names and sub-item strings
' are the dictionary keys that RetrieveFitSetup and GetFurtherEvaluation read back, so all three
' must stay in step. RetrieveFitSetup reads the shape of the active data to pick a circuit string
' and one starting value per parameter. GetFurtherEvaluation needs fit results that contain a
' parameter named "Resistance 1". The class keeps no state of its own between these calls.
Imports System.Drawing
Imports System.Windows.Forms
Imports quasaNia.telnoVan.Fitting
Imports LanteTix_SDK
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Wizard
Imports LanteTix_SDK.Wizard.WizardOptionResults
Imports LanteTix_SDK.Wizard.WizardOptions

Public Class ConductivityWizard
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_Wizard
    Public Const PluginName As String = "Conductivity Interactive"

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Calculates the conductivity from the data."
        End Get
    End Property

    Public Overrides ReadOnly Property DescriptionImage As Bitmap
        Get
            Return My.Resources.ConductivityWizard
        End Get
    End Property

    ''' <summary>
    ''' Conductivity is (1/R)·(g/a), where g/a is the cell constant taken from whichever
    ''' CellConstant sub-item is selected.
    ''' </summary>
    Public Overrides Function GetFurtherEvaluation(
                                                  ByVal InputSpectrum As ImpedanceSpectrum,
                                                  ByVal WizardOptions As Dictionary(Of String, OptionResultBase),
                                                  ByVal FitResults As WizardFitResults
                                                  ) As FurtherEvaluationResult
        Dim res = New FurtherEvaluationResult
        ' The resistance is found by name, so the fitted circuit must produce a parameter called
        ' exactly "Resistance 1".
        Dim i_R = FitResults.ParameterNames.IndexOf("Resistance 1")
        Dim o1 = WizardOptions("CellConstant").ToSubOptionOptionResult
        'Sub items: "From file", "From geometry", "Direct"
        Dim a As Double
        Dim g As Double
        Select Case o1.SelectedSubItem
            Case "From file"
                ' Both metadata keys are required; if either is missing, an empty result is
                ' returned and no conductivity is reported.
                If InputSpectrum.Metadata.Contains("Area") AndAlso InputSpectrum.Metadata.Contains("Thickness") Then
                    a = InputSpectrum.Metadata("Area")
                    g = InputSpectrum.Metadata("Thickness")
                Else
                    Return res
                End If
            Case "Direct"
                ' First throws if no option carries this name, so it must match the name set in
                ' GetCellConstant2.
                g = o1.Values.Where(Function(opt) opt.Name = "DirectCellConstant").Select(Function(opt) opt.ToNumericOptionResult.Value).First
                ' With a fixed at 1, the ratio g/a is the entered cell constant itself.
                a = 1
            Case "From geometry"
                ' Thickness over area gives the cell constant; e.g. 0.2 cm over 0.5 cm² gives 0.4
                ' per cm.
                g = o1.Values.Where(Function(opt) opt.Name = "Thickness").Select(Function(opt) opt.ToNumericOptionResult.Value).First
                a = o1.Values.Where(Function(opt) opt.Name = "Area").Select(Function(opt) opt.ToNumericOptionResult.Value).First
        End Select

        ' Evaluated left to right as ((1/R)·g)/a; e.g. R = 200, g = 0.1 and a = 1 give 0.0005.
        Dim cond = 1 / FitResults.ParameterValues(i_R) * g / a

        res.OutputItems.Add("Conductivity [S/cm]", cond.ToString)
        res.NewSecondaryParameters.Add("FreeVariable", Tuple.Create("Conductivity [S/cm]", cond))
        Return res
    End Function

    ''' <summary>
    ''' The names Area and Thickness are the keys GetFurtherEvaluation searches for in the "From
    ''' geometry" case.
    ''' </summary>
    Private Function GetCellConstant1() As List(Of WizardOptionBase)
        Dim res As New List(Of WizardOptionBase)
        Dim c_area = New NumericOption("Area", "Area [cm²]", 1, 1, 1.0E-30, 1.0E+30, 200)
        Dim c_thickness = New NumericOption("Thickness", "Thickness [cm]", 2, 1, 1.0E-30, 1.0E+30, 200)
        res.Add(c_area)
        res.Add(c_thickness)
        Return res
    End Function
    Private Function GetCellConstant2() As List(Of WizardOptionBase)
        Dim res As New List(Of WizardOptionBase)
        Dim c_direct = New NumericOption("DirectCellConstant", "Cell constant [1/cm]", 1, 15, 1.0E-30, 1.0E+30, 200)
        res.Add(c_direct)
        Return res
    End Function
    ''' <summary>
    ''' The "From file" case shows only a label, because its values come from the spectrum metadata.
    ''' </summary>
    Private Function GetCellConstant3() As List(Of WizardOptionBase)
        Dim res As New List(Of WizardOptionBase)
        Dim c_fromfile = New LabelOption("FromFileLabel", "Get information from spectrum", 1, New Size(200, 30),
                                              New Padding(6, 10, 0, 0))
        res.Add(c_fromfile)
        Return res
    End Function
    Public Overrides Function GetOptions(InputSpectrum As ImpedanceSpectrum) As List(Of WizardOptionBase)
        Dim res As New List(Of WizardOptionBase)

        'Add cell constant
        Dim cellcst = New SubOptionOption("CellConstant", "Cell constant", 0)
        ' Each sub-item string is also the value compared in GetFurtherEvaluation's Select Case.
        cellcst.SubOptions.Add("From file", GetCellConstant3)
        cellcst.SubOptions.Add("Direct", GetCellConstant2)
        cellcst.SubOptions.Add("From geometry", GetCellConstant1)
        cellcst.Dimensions = New Size(250, 100)


        'Add transfer function option
        Dim o_tfunction = New MultipleChoiceOption("TransferFunction", "Transfer function to use", 1,
                                                   {"Automatic", "Impedance", "Admittance"}, "Automatic",
                                                   New Size(200, 100))

        'Add high freq inductivity option
        Dim o_inductivity = New MultipleChoiceOption("Inductivity", "High frequency inductivity", 2,
                                                           {"Include", "Ignore points"},
                                                           "Include", New Size(200, 75))

        'Add search for bulk semicircle?
        Dim o_bulksemicircle = New CheckboxOption("SearchBulkSemicircle", "Search for a bulk semicircle?", 3, True)
        'Now add them
        res.Add(cellcst)
        res.Add(o_tfunction)
        res.Add(o_inductivity)
        res.Add(o_bulksemicircle)
        Return res
    End Function

    Public Overrides ReadOnly Property IsInteractive As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return PluginName
        End Get
    End Property

    ''' <summary>
    ''' Trailing positive imaginary points add an inductor. A rising -Im against Re at the start
    ''' adds polarization. Falling gradients near the end or a suitable imaginary minimum add a bulk
    ''' semicircle.
    ''' </summary>
    Public Overrides Function RetrieveFitSetup(ByVal InputSpectrum As ImpedanceSpectrum, OptionValues As Dictionary(Of String, OptionResultBase)) As WizardResult
        'Determine parameters from data
        Dim p_data = InputSpectrum.Data.GetPart(EISDataPart.Active)
        ' Rows of datamatrix: 0 is frequency, 1 the real part, 2 the imaginary part, all of equal
        ' length.
        Dim fr = p_data.Select(Function(d) d.Impedance.Frequency).ToArray
        Dim zr = p_data.Select(Function(d) d.Impedance.Real).ToArray
        Dim zi = p_data.Select(Function(d) d.Impedance.Imaginary).ToArray

        'Form a datamatrix
        Dim datamatrix = New Double()() {fr, zr, zi}

        'Check for inductive features at the end of the data
        Dim idx = datamatrix(0).Count - 1
        Dim inductiveCount As Integer = 0
        ' Walks back from the last point while the imaginary part is positive, leaving idx on the
        ' last non-positive point, or on the first point if none is found.
        Do While idx > 0 AndAlso datamatrix(2)(idx) > 0
            If datamatrix(2)(idx) > 0 Then inductiveCount += 1
            idx -= 1
        Loop
        ' At least three trailing positive points are needed before an inductor is added.
        Dim inductivity As Boolean = If(inductiveCount > 2, True, False)

        'Determine the real impedance at the first non-inductive point
        Dim impminfr = datamatrix(1)(idx)

        'Find a linear regression to determine the polarization parameters (but we need to find points which are NOT inductive for this)
        Dim l_re As New List(Of Double)
        Dim l_im As New List(Of Double)
        ' The first four points are fitted, so the data must hold at least four points. The first
        ' coefficient of ans is used as the gradient of -Im against Re.
        For i = 0 To 3
            l_re.Add(datamatrix(1)(i))
            l_im.Add(-datamatrix(2)(i))
        Next
        Dim ans = New Double() {0, 0}
        LinearRegression.GetRegression({l_re.ToArray, l_im.ToArray}, ans)
        ' A positive gradient, -Im rising with Re, marks polarization.
        Dim polarization = If(ans(0) > 0, True, False)
        Dim polangle = Math.Atan(ans(0))
        'Search for the first point at which the gradient starts to decrease again
        Dim ind_low As Double
        If polarization Then
            'Search for it in 2 points at once
            Dim ans_old = New Double() {0, 0}
            ' ans keeps the starting gradient while ans_old receives each window's gradient. The
            ' copy makes the first ratio exactly 1, so the loop runs at least once when the data
            ' has six or more points.
            ans.CopyTo(ans_old, 0)
            Dim idx1 = 0
            ' The window moves two points at a time and stops once its gradient differs by more
            ' than 15% from the first. For example, 2.0 then 1.6 gives |0.8-1| = 0.2 and stops.
            ' The limit keeps idx1..idx1+3 inside the data; with 20 points, idx1 reaches at most
            ' 16.
            Do While Not (Math.Abs((ans_old(0) / ans(0)) - 1) > 0.15) AndAlso idx1 <= datamatrix(1).Count - 1 - 5
                idx1 += 2
                l_re.Clear()
                l_im.Clear()
                For i = idx1 To idx1 + 3
                    l_re.Add(datamatrix(1)(i))
                    l_im.Add(-datamatrix(2)(i))
                Next
                LinearRegression.GetRegression({l_re.ToArray, l_im.ToArray}, ans_old)
            Loop
            ' The real part where the gradient changed becomes the boundary resistance for the
            ' semicircle and minimum checks.
            ind_low = datamatrix(1)(idx1)

        Else
            ind_low = datamatrix(1)(0)
        End If
        'Try finding a semicircle, lets look at lowest imaginary values (straight gap?)
        Dim l_rx As New List(Of Double)
        l_re.Clear()
        l_im.Clear()
        ' Continues from the index left by the end scan, moving towards the start and collecting
        ' up to four points with negative imaginary part. After the first pass, index 0 is not
        ' examined, because the loop stops once idx reaches 0.
        Do
            If datamatrix(2)(idx) < 0 Then
                l_rx.Add(datamatrix(0)(idx))
                l_re.Add(datamatrix(1)(idx))
                l_im.Add(-datamatrix(2)(idx))
            End If
            idx -= 1
        Loop Until idx <= 0 Or l_re.Count >= 4
        LinearRegression.GetRegression({l_re.ToArray, l_im.ToArray}, ans)
        ' A negative gradient of -Im against Re among these points is taken as a semicircle.
        Dim bulksemicircle = If(ans(0) < 0, True, False)

        If bulksemicircle Then
            ' That result is kept only if the real part also falls with rising frequency over the
            ' same points.
            LinearRegression.GetRegression({l_rx.ToArray, l_re.ToArray}, ans)
            bulksemicircle = bulksemicircle And ans(0) < 0
        End If
        ' Radians become degrees, then a fraction of 90 degrees, floored at 0.4. A gradient of 1
        ' gives 45 degrees and 0.5; a gradient of 0.5 gives about 0.295, which is raised to 0.4.
        polangle = polangle / Math.PI * 180 / 90
        polangle = Math.Max(polangle, 0.4)

        'Find all local minima of the imaginary part
        Dim l_extremes = New List(Of Integer)

        ' An index is a local minimum when neither neighbour is smaller, so ties qualify and a
        ' flat run yields several entries; the end points are never tested.
        For i = 1 To datamatrix(0).Count - 2
            Dim isExt = True
            Dim val = datamatrix(2)(i)
            For z = i - 1 To i + 1
                If datamatrix(2)(z) < val Then isExt = False
            Next
            If isExt Then l_extremes.Add(i)
        Next

        'Check if the maximum angle frequency is come across
        Dim b_ext = False
        Dim imex = -1 'Stores the the imex index

        ' imex stores the position within l_extremes, not the data index, of the first minimum
        ' whose real part is below ind_low.
        For i = 0 To l_extremes.Count - 1
            If datamatrix(1)(l_extremes(i)) < ind_low Then
                imex = i
                b_ext = True
                Exit For
            End If
        Next
        ' The semicircle is modelled only when the checkbox is ticked and at least one detection
        ' succeeded.
        Dim _1stsemicircleDet = (OptionValues("SearchBulkSemicircle").ToCheckboxOptionResult.Value AndAlso (bulksemicircle Or b_ext))
        'Now determine the fitparameters
        Dim circuit As String = ""
        Dim nfitparams = 0
        ' The circuit string and nfitparams grow together, giving one slot per parameter. For
        ' example, inductor, polarization and semicircle give "IP-(R)(C)" with 5 values, and a
        ' lone resistor gives "R" with 1.
        If inductivity Then
            circuit &= "I"
            nfitparams += 1
        End If
        If polarization Then
            circuit &= "P"
            nfitparams += 2
        End If

        If _1stsemicircleDet Then
            If circuit <> "" Then circuit &= "-"
            circuit &= "(R)(C)"
            nfitparams += 2
        Else
            circuit &= "R"
            nfitparams += 1
        End If
        Dim bounds = New Double(nfitparams - 1) {}
        Dim i2 = 0
        If inductivity Then
            bounds(0) = 1.0E-10
            i2 = 1
        End If
        If polarization Then
            ' The starting capacitance from the first point is -1/(2π·f·Im), positive when that
            ' imaginary part is negative; the next value is the rescaled angle.
            bounds(i2) = -(1 / (2 * Math.PI * datamatrix(0)(0) * datamatrix(2)(0)))
            bounds(i2 + 1) = polangle
            i2 += 2
        End If
        If _1stsemicircleDet Then
            ' A gradient-detected semicircle takes precedence and starts from a small fixed
            ' capacitance, even when a minimum was also found.
            If bulksemicircle Then
                bounds(i2) = ind_low
                bounds(i2 + 1) = 0.000000000005
            ElseIf b_ext Then
                bounds(i2) = ind_low
                ' The capacitance follows from 2π·f·R·C = 1 at the minimum's frequency; e.g. R =
                ' 1000 and f = 100000 give about 1.59e-9.
                bounds(i2 + 1) = 1 / (ind_low * 2 * Math.PI * datamatrix(0)(l_extremes(imex)))
            Else
                bounds(i2) = ind_low
                bounds(i2 + 1) = 0.000000000005
            End If
        Else
            ' A single resistor starts from the real part at the point where the end scan stopped.
            bounds(i2) = impminfr
        End If

        'Now set up the result
        Dim res = New WizardResult With {.Circuit = circuit, .ParameterValues = bounds.ToList}

        'Add the needed parameters
        If OptionValues("TransferFunction").ToMultipleChoiceOptionResult.Value = "Impedance" Then
            ' Only an explicit Impedance choice selects impedance; Automatic is treated like
            ' Admittance.
            res.TransferFunction = "Impedance"
        Else
            res.TransferFunction = "Admittance"
        End If
        'Now add the needed information
        res.AdditionalInfos.Add("Bulk semicircle detected", _1stsemicircleDet.ToYesNo)
        res.AdditionalInfos.Add("Polarization detected", polarization.ToYesNo)
        res.AdditionalInfos.Add("Inductivity detected", inductivity.ToYesNo)

        res.ParameterLowerLimits = Nothing
        res.ParameterUpperLimits = Nothing
        ' Proportional weighting is used for every transfer function choice.
        If OptionValues("TransferFunction").ToMultipleChoiceOptionResult.Value = "Impedance" Then
            res.WeightMode = "Proportional Weighting"
        Else
            res.WeightMode = "Proportional Weighting"
        End If
        Return res
    End Function

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Determine the electrolyte conductivity"
        End Get
    End Property
End Class
