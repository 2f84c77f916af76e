' A three-page wizard form collects a circuit element's name, abbreviation, description, fit
' parameters and impedance formula, then builds VB.NET plugin source from a text template. The
' first two pages are validated on Next, and Finish checks everything again. Finish then replaces
' the %%…%% placeholders in the resource stub and opens the result in a docked editor. Parameters
' live in a BindingList that is shown in the grid through a BindingSource and resized by the
' numeric control. The dontchange flag blocks every tab switch except those made by the Next and
' Back buttons.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports quasaNia
Imports quasaNia.GeneralTools
Imports LanteTix_Shared

Public Class CircuitElementWizard
#Region "Types and variables"

    ''' <summary>
    ''' One row of the parameter grid. AutoGenerateColumns builds a column from each public property
    ''' and uses the DisplayName attributes as headers, so renaming or adding a property changes the
    ''' grid.
    ''' </summary>
    Private Class CircuitParameter
        Private symbol As String
        ''' <summary>
        ''' This index is zero-based and feeds the default symbol, while Name counts from one, so
        ''' index 0 gives "Parameter 1" with symbol "P0".
        ''' </summary>
        Private ReadOnly parameterIndex As Integer

        Public Sub New(Index As Integer)
            parameterIndex = Index
            symbol = String.Empty
            Fixed = True
            Name = "Parameter " & (Index + 1).ToString
            DefaultValue = 100
            DefaultLowerLimit = 0
            DefaultUpperLimit = 100000
        End Sub

        <DisplayName("Fixed?")>
        Public Property Fixed As Boolean
        <DisplayName("Name")>
        Public Property Name As String
        <DisplayName("Value")>
        Public Property DefaultValue As Double
        <DisplayName("Lower Limit")>
        Public Property DefaultLowerLimit As Double
        <DisplayName("Upper Limit")>
        Public Property DefaultUpperLimit As Double

        <DisplayName("Formula Symbol")>
        Public Property FormulaSymbol As String
            Get
                ' With no custom symbol, the getter falls back to P plus the index, so the third
                ' row (index 2) reads "P2" until a symbol is typed, and clearing it restores "P2".
                If String.IsNullOrEmpty(symbol) Then
                    Return $"P{parameterIndex}"
                Else
                    Return symbol
                End If
            End Get
            Set
                If String.IsNullOrEmpty(value) Then
                    symbol = String.Empty
                Else
                    ' Only letters and digits are kept, so "R_1 x" becomes "R1x". Input made only
                    ' of other characters stores an empty symbol, and the getter then returns the
                    ' default.
                    Dim buffer As New StringBuilder(value.Length)
                    For i = 0 To value.Length - 1
                        If Char.IsLetterOrDigit(value(i)) Then
                            buffer.Append(value(i))
                        End If
                    Next
                    Me.symbol = buffer.ToString
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Accepts one uppercase ASCII letter followed by any lowercase letters or digits, so "R", "Hv"
    ''' and "R2" pass while "hv", "HV" and an empty text fail.
    ''' </summary>
    Private abbregex As Regex = New Regex("^[A-Z][a-z0-9]*$")
    ''' <summary>
    ''' While True, NoTabControl1_Selecting cancels every tab change. The button handlers lower it
    ''' only around their own SelectedTab assignments.
    ''' </summary>
    Private dontchange As Boolean = True
    ''' <summary>
    ''' The order of this list fixes each parameter's offset into the parameters array of the
    ''' generated code, and the list is also the grid's data.
    ''' </summary>
    Private ReadOnly blParameters As BindingList(Of CircuitParameter)
    Private ReadOnly bdsParameters As BindingSource

#End Region

#Region "Initialization and page handling"

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        RtbCalcHelp.ReadOnly = True
        RtbCalcHelp.BackColor = Color.White
        Icon = Appforms.frmMain.Icon

        ' Chain grid -> BindingSource -> BindingList, so adding or removing items in blParameters
        ' shows up in the grid at once.
        bdsParameters = New BindingSource
        dgvParameters.AutoGenerateColumns = True
        dgvParameters.DataSource = bdsParameters
        blParameters = New BindingList(Of CircuitParameter)
        bdsParameters.DataSource = blParameters

        ' Sets the initial Next/Back state for the first tab, since SelectedIndexChanged has not
        ' fired yet.
        UpdateButtons()

        ' numParameters_ValueChanged grows or shrinks blParameters to this count, and it runs only
        ' when the value actually changes.
        numParameters.Value = 1
        modGeneralTools.EnableCue(tbName, "Required")
        modGeneralTools.EnableCue(tbAbbreviation, "Required")
        modGeneralTools.EnableCue(tbDescription, "Recommended (optional)")
        modGeneralTools.EnableCue(tbFormula, "Recommended (optional)")
        modGeneralTools.EnableCue(tbCalcCode, "Required")

        ' Marks the empty required fields at start-up, before the user has typed anything.
        UpdateErrors()
    End Sub

    Private Sub NoTabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoTabControl1.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub UpdateButtons()
        ' The last tab turns Next into Finish, and Back is disabled only on the first tab.
        btnNext.Text = If(NoTabControl1.SelectedIndex = NoTabControl1.TabCount - 1, "Finish", "Next")
        btnBack.Enabled = (NoTabControl1.SelectedIndex > 0)
    End Sub

#End Region

#Region "Button handling"

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ' Lowers the guard so the SelectedTab assignments below pass the Selecting handler; it is
        ' raised again at the end.
        dontchange = False

        ' The help text is rebuilt on every Next, so the calculation page already has it when it
        ' is reached.
        Call SetCalcHelpText()

        ' Each page's tab name picks its step: validate and advance, just advance, or finish.
        Select Case NoTabControl1.SelectedTab.Name
            Case tpStart.Name
                ' First page: Check if the basic information entered makes sense
                Dim problemlist = New StringBuilder
                If tbName.Text = "" Then
                    problemlist.AppendLine("No plugin name is set.")
                End If
                ' Same regex check as Finish and UpdateErrors, so an abbreviation rejected here
                ' would also block the final step.
                If Not (abbregex.IsMatch(tbAbbreviation.Text)) Then
                    problemlist.AppendLine("No valid abbreviation is set.")
                End If
                If problemlist.Length > 0 Then
                    'Something is missing -> Show (non-critical) Error Message
                    MessageBox.Show(Me, "The information you entered is invalid!" & vbNewLine &
                                    problemlist.ToString & vbNewLine & "Please fix these problems and try again.",
                                    "Problems with the plugin",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                Else
                    'Switch to next page
                    NoTabControl1.SelectedTab = tpParameters
                End If
            Case tpParameters.Name
                ' Second page: No checks here, just switch to next page
                NoTabControl1.SelectedTab = tpCalculation
            ' Finish returns False after showing its own message, so the wizard stays open for
            ' corrections.
            Case tpCalculation.Name
                ' Third page: Check and save plugin, then close form
                If Finish() Then
                    Me.Close()
                End If
        End Select

        dontchange = True
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        dontchange = False

        ' No case matches the first page, so Back there does nothing, which matches the disabled
        ' button.
        Select Case Me.NoTabControl1.SelectedTab.Name
            Case tpParameters.Name
                ' Back from second page to first page
                NoTabControl1.SelectedTab = tpStart
            Case tpCalculation.Name
                ' Back from third page to second page
                NoTabControl1.SelectedTab = tpParameters
        End Select

        dontchange = True
    End Sub

#End Region

#Region "Second Page"

    Private Sub numParameters_ValueChanged(sender As Object, e As EventArgs) Handles numParameters.ValueChanged
        ' Growing appends rows whose index is the current count, so indices stay 0..n-1. Shrinking
        ' removes from the end: going from 3 to 1 removes index 2, then index 1. Rows that remain
        ' keep their edited values.
        Dim pC = CType(numParameters.Value, Integer)
        If pC > blParameters.Count Then
            For index = 1 To pC - blParameters.Count
                blParameters.Add(New CircuitParameter(blParameters.Count))
            Next
        ElseIf pC < blParameters.Count Then
            For index = 1 To blParameters.Count - pC
                blParameters.RemoveAt(blParameters.Count - 1)
            Next
        End If
    End Sub

#End Region

#Region "Helper functions for final page"

    ''' <summary>
    ''' ByRef lets Finish update the stub in place. String.Replace substitutes every occurrence of
    ''' the placeholder, not just the first.
    ''' </summary>
    Private Sub Replace(ByRef Where As String, What As String, WithWhat As String)
        Where = Where.Replace(What, WithWhat)
    End Sub

    ''' <summary>
    ''' Builds a brace-delimited literal such as {1.5,2} using the "en" culture, so a decimal point
    ''' is emitted whatever the user's locale is.
    ''' </summary>
    Private Function GetArrayString(values As IEnumerable(Of Double)) As String
        Dim sb As New StringBuilder
        sb.Append("{")
        Dim myformat As CultureInfo = CultureInfo.CreateSpecificCulture("en")
        For i = 0 To values.Count - 1
            sb.Append(values(i).ToString(myformat))
            If i < (values.Count - 1) Then
                sb.Append(",")
            End If
        Next
        sb.Append("}")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Wraps each item in double quotes and joins them with commas, so "a" and "b" give {"a","b"}.
    ''' The item text is inserted unchanged.
    ''' </summary>
    Private Function GetArrayString(values As IEnumerable(Of String)) As String
        Dim sb As New StringBuilder
        sb.Append("{")
        For i = 0 To values.Count - 1
            sb.Append("""" & values(i) & """")
            If i < (values.Count - 1) Then
                sb.Append(",")
            End If
        Next
        sb.Append("}")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Spaces become underscores, everything before the first letter is dropped, and after it only
    ''' letters, digits and underscores are kept. "2 RC-Link" becomes "2_RC-Link" and then "RCLink".
    ''' A name with no letter yields "New_Circuit_Element".
    ''' </summary>
    Private Function GetClassName() As String
        Dim nameStub As String = tbName.Text.Replace(" ", "_")
        Dim sb As New StringBuilder
        Dim firstLetterFound As Boolean = False
        For i = 0 To nameStub.Count - 1
            If Char.IsLetter(nameStub(i)) Then firstLetterFound = True
            If firstLetterFound Then
                If Char.IsLetterOrDigit(nameStub(i)) OrElse nameStub(i) = "_" Then
                    sb.Append(nameStub(i))
                End If
            End If
        Next
        If sb.Length = 0 Then
            Return "New_Circuit_Element"
        Else
            Return sb.ToString
        End If
    End Function

    ''' <summary>
    ''' Emits a VB collection initializer with one FitParameter per row: escaped name, fixed flag,
    ''' value, a literal 0, lower limit and upper limit. Every entry but the last ends with a comma.
    ''' </summary>
    Private Function GetParameterList(parameters As IEnumerable(Of CircuitParameter), indent As Integer) As String
        Dim sb As New StringBuilder
        Dim ind = New String(" "c, indent)
        sb.AppendLine($"{ind}Return New List(Of Fitparameter) From {{")
        For Each Parameter In parameters
            sb.Append($"{ind}    New FitParameter(""{SafeString(Parameter.Name)}"", {Num(Parameter.Fixed)}, {Num(Parameter.DefaultValue)}, 0, {Num(Parameter.DefaultLowerLimit)}, {Num(Parameter.DefaultUpperLimit)})")
            ' The comparison is by reference, which works because each row is a separate object;
            ' Last re-enumerates the list on each pass.
            If Parameter IsNot parameters.Last Then
                sb.AppendLine(",")
            Else
                sb.AppendLine()
            End If
        Next
        sb.AppendLine($"{ind}}}")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Binds each symbol to its slot by position, for example "Dim P1 = parameters(index + 1)" for
    ''' the second row, in the same order GetParameterList lists the defaults.
    ''' </summary>
    Private Function GetParameterFormulaList(parameters As IEnumerable(Of CircuitParameter), indent As Integer) As String
        Dim sb As New StringBuilder
        Dim ind = New String(" "c, indent)
        Dim counter = 0
        For Each Parameter In parameters
            sb.AppendLine($"{ind}Dim {Parameter.FormulaSymbol} = parameters(index + {counter})")
            counter += 1
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns the calculation text exactly as typed; Finish inserts it into the template as is.
    ''' </summary>
    Private Function GetImpedanceFormula(input As String) As String
        Return input
    End Function

    ''' <summary>
    ''' G17 with the invariant culture gives a round-trippable literal with a period, for example
    ''' 0.1 becomes "0.10000000000000001", so defaults survive exactly in the generated code.
    ''' </summary>
    Private Shared Function Num(input As Double) As String
        Return input.ToString("G17", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Emits the VB literals True and False for the fixed flag.
    ''' </summary>
    Private Shared Function Num(input As Boolean) As String
        If input Then
            Return "True"
        Else
            Return "False"
        End If
    End Function

    ''' <summary>
    ''' Doubling quotes keeps the text valid inside a VB string literal, so Say "Hi" becomes Say
    ''' ""Hi"". Removing CR and LF keeps the literal on one line.
    ''' </summary>
    Private Function SafeString(input As String) As String
        input = input.Replace("""", """""")
        input = RemoveLineBreaks(input)
        Return input
    End Function

    Private Function RemoveLineBreaks(Source As String) As String
        Return Source.Replace(vbLf, "").Replace(vbCr, "")
    End Function

#End Region

#Region "Last page of the wizard"

    Private Function CanFinish() As Boolean
        ' Uses non-short-circuit And, so all three checks are evaluated every time.
        Return ((tbName.Text <> "") And (abbregex.IsMatch(tbAbbreviation.Text)) And (tbCalcCode.Text <> ""))
    End Function

    ''' <summary>
    ''' Last page of wizard
    ''' </summary>
    ''' <returns>true if successful</returns>
    ''' <remarks></remarks>
    Private Function Finish() As Boolean
        ' At first do a basic check if the information from the first two pages is correct
        ' Most of the checks are not really required, but they do not hurt
        ' This way, we check again that all security relevant input is save

        Dim problemlist = New StringBuilder

        ' Repeats the first-page checks and adds the calculation code check, because the template
        ' text is built from these fields.
        If String.IsNullOrEmpty(tbName.Text) Then
            problemlist.AppendLine("No plugin name is set.")
        End If
        If String.IsNullOrEmpty(tbAbbreviation.Text) OrElse (Not abbregex.IsMatch(tbAbbreviation.Text)) Then
            problemlist.AppendLine("No valid abbreviation is set.")
        End If
        If String.IsNullOrEmpty(tbCalcCode.Text) Then
            problemlist.AppendLine("No calculation code is set.")
        End If

        If problemlist.Length > 0 Then
            'Something is missing -> Show (non-critical) Error Message
            MessageBox.Show(Me, "The information you entered is invalid!" & vbNewLine &
                            problemlist.ToString & vbNewLine & "Please fix these problems and try again.",
                            "Problems with the plugin",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The stub is VB.NET source containing %%…%% placeholders that the following Replace calls
        ' fill in.
        Dim stub As String = My.Resources.CircuitElementWizardStub

        'General replacments
        Call Replace(stub, "%%CLASSNAME%%", GetClassName())
        ' Every free-text field goes through SafeString because it lands inside a string literal
        ' in the generated code.
        Call Replace(stub, "%%ABBREVIATION%%", SafeString(tbAbbreviation.Text))
        Call Replace(stub, "%%DESCRIPTION%%", SafeString(tbDescription.Text))
        Call Replace(stub, "%%FORMULA%%", SafeString(tbFormula.Text))
        Call Replace(stub, "%%NAME%%", SafeString(tbName.Text))

        ' Standard Parameters
        Replace(stub, "%%STANDARDPARAMETERS%%", GetParameterList(blParameters, indent:=12))

        ' Formula parameter list
        Replace(stub, "%%PARAMETERFORMULALIST%%", GetParameterFormulaList(blParameters, indent:=8))

        ' Impedance formula: No security relevant text, currently just inserted as it is
        Replace(stub, "%%IMPEDANCEFORMULA%%", GetImpedanceFormula(tbCalcCode.Text))

        'Transformation
        Dim transform As String = ""
        ' The selected radio button decides how resZ is converted into an impedance. With none of
        ' the three checked, the formula's result is used directly.
        If rbAdmittance.Checked Then
            transform = "Dim converted = ImpedanceConversion.AdmittanceToImpedance(f, resZ)"
        ElseIf rbCapacitance.Checked Then
            transform = "Dim converted = ImpedanceConversion.CapacitanceToImpedance(f, resZ)"
        ElseIf rbElastance.Checked Then
            transform = "Dim converted = ImpedanceConversion.ElastanceToImpedance(f, resZ)"
        Else
            transform = "Dim converted = resZ"
        End If
        Replace(stub, "%%TRANSFORM%%", transform)

        ' The generated code opens as a new VB.NET document in the editor and is not saved here.
        Dim frm = New frmEditor
        frm.Language = PluginCode.eLanguage.vbnet
        frm.Code = stub

        Dim Filename = GetClassName()
        ' GetClassName already limits the name to letters, digits and underscores, so this loop
        ' normally removes nothing.
        For Each invalidchar In System.IO.Path.GetInvalidFileNameChars
            Filename = Filename.Replace(invalidchar, "")
        Next
        frm.Filename = Filename & ".xml"

        ' Assemblies the editor is given for the generated plugin.
        frm.References.Add("System.dll")
        frm.References.Add("System.Core.dll")
        frm.References.Add("System.Xml.dll")
        frm.References.Add("System.Xml.Linq.dll")

        frm.NameStub = GetClassName()
        frm.IsChanged = True
        ' Shown as a document tab inside the main form's DockPanel1.
        frm.Show(Appforms.frmMain.DockPanel1, WeifenLuo.WinFormsUI.Docking.DockState.Document)

        PopupTooltip.ShowPopup(Appforms.frmMain, 10, "Please note", "Remember to save and compile the new plugin in order to use it in LanteTix!")

        Return True
    End Function

#End Region

#Region "Errorproviders"

    ''' <summary>
    ''' One handler serves all three required text boxes, so typing in any of them refreshes every
    ''' error icon.
    ''' </summary>
    Private Sub tbName_TextChanged(sender As Object, e As EventArgs) Handles tbCalcCode.TextChanged, tbName.TextChanged,
                                                                              tbAbbreviation.TextChanged
        UpdateErrors()
    End Sub

    ''' <summary>
    ''' An empty message clears the error icon, so each field shows an icon only while its condition
    ''' fails.
    ''' </summary>
    Private Sub UpdateErrors()
        epRequired.SetError(tbName, If((tbName.Text = ""), "Please set a unique name for the new plugin.", String.Empty))
        If tbAbbreviation.Text = "" Then
            epRequired.SetError(tbAbbreviation, "Please set a unique abbreviation for the new plugin, meaning the text you write in the circuit expressions, like R, C or Hv.")
        ElseIf Not abbregex.IsMatch(tbAbbreviation.Text) Then
            epRequired.SetError(tbAbbreviation, "The abbreviation needs to start with an uppercase letter and contain otherwise only lowercase letters and digits.")
        Else
            epRequired.SetError(tbAbbreviation, String.Empty)
        End If
        epRequired.SetError(tbCalcCode, If((tbCalcCode.Text = ""), "Please enter a formula that is used to calculate the impedance (or other transfer function) of the circuit element.", String.Empty))
    End Sub

#End Region

    ''' <summary>
    ''' Blocks tab clicks and any other selection change while dontchange is True, so the pages can
    ''' only be changed in order through Next and Back.
    ''' </summary>
    Private Sub NoTabControl1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles NoTabControl1.Selecting
        If (dontchange) Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Several of the listed names also occur in code this file generates: parameters and index in
    ''' the parameter assignments, and f, resZ and converted in the transform line. A formula symbol
    ''' equal to one of them would clash.
    ''' </summary>
    Private Sub BtnHelp_Click(sender As Object, e As EventArgs) Handles BtnHelp.Click
        Dim sb As New StringBuilder
        sb.AppendLine("Defines which parameters are used in the model formula.")
        sb.AppendLine("The values in the input fields are used as default values.")
        sb.AppendLine("The 'Formula Symbol' is the symbol that refers to the parameter value in the formula.")
        sb.AppendLine("The symbol should be unique, not a VB.NET keyword or one of the expressions:")
        sb.AppendLine("- f")
        sb.AppendLine("- parameters")
        sb.AppendLine("- index")
        sb.AppendLine("- j")
        sb.AppendLine("- Complex")
        sb.AppendLine("- resZ")
        sb.AppendLine("- converted")
        sb.AppendLine("- CalculateImpedance")
        MessageBox.Show(Me, sb.ToString, "Element Parameters", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' RTFWriter collects plain and bold runs, and its RTF output replaces the whole content of the
    ''' read-only help box.
    ''' </summary>
    Private Sub SetCalcHelpText()
        Dim doc As New GeneralTools.RTFWriter(RtbCalcHelp.Font)
        ' The bold font is only needed while the RTF is built and is disposed when the Using block
        ' ends.
        Using boldFont = New Font(RtbCalcHelp.Font, FontStyle.Bold)
            doc.AppendLine("Refer to the parameter values using the symbols defined in the previous step.")
            doc.AppendLine()
            doc.Append("Use the term ")
            doc.Append("j", boldFont)
            doc.Append(" in the formula for the imaginary unit, e.g. ")
            doc.Append("3+j*9", boldFont)
            doc.AppendLine(".")
            doc.AppendLine()
            doc.Append("Use the term ")
            doc.Append("f", boldFont)
            doc.AppendLine(" in the formula for the frequency.")
            doc.AppendLine()
            doc.AppendLine("Example: To redefine the constant phase element enter:")
            doc.AppendLine("    1/(P0*(j*2*PI*f)^P1)", boldFont)
            RtbCalcHelp.Rtf = doc.RTF
        End Using
    End Sub

End Class
