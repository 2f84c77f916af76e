''' <summary>
''' Lists the symbols that export formulas may use, per group, and the operators and functions of
''' the formula parser.
''' </summary>
Public Class FormulaHelpForm
    Inherits Form

    Private ReadOnly lvSymbols As New ListView
    Private ReadOnly btnClose As New Button
    Private ReadOnly entries As New List(Of Tuple(Of String, String, String))

    Public Sub New()
        Text = "Formula help"
        Size = New Size(520, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False

        lvSymbols.View = View.Details
        lvSymbols.FullRowSelect = True
        lvSymbols.HeaderStyle = ColumnHeaderStyle.Nonclickable
        lvSymbols.Columns.Add("Symbol", 120)
        lvSymbols.Columns.Add("Description", 360)
        lvSymbols.Dock = DockStyle.Fill

        btnClose.Text = "Close"
        btnClose.Dock = DockStyle.Bottom
        btnClose.DialogResult = DialogResult.OK
        AcceptButton = btnClose
        CancelButton = btnClose

        Controls.Add(lvSymbols)
        Controls.Add(btnClose)
    End Sub

    Public Sub AddFormulaSymbol(group As String, symbol As String, description As String)
        entries.Add(Tuple.Create(group, symbol, description))
    End Sub

    ''' <summary>
    ''' Adds the operators and functions that the formula parser understands.
    ''' </summary>
    Public Sub AddOperators()
        Const ops = "Operators"
        AddFormulaSymbol(ops, "+  -", "Addition, subtraction and negation")
        AddFormulaSymbol(ops, "*  /", "Multiplication and division")
        AddFormulaSymbol(ops, "^", "Power, e.g. V^2")
        AddFormulaSymbol(ops, "( )", "Grouping")
        Const fns = "Functions"
        AddFormulaSymbol(fns, "sqrt(x)  abs(x)", "Square root, absolute value")
        AddFormulaSymbol(fns, "exp(x)  ln(x)  log(x)", "Exponential, natural and decimal logarithm")
        AddFormulaSymbol(fns, "sin  cos  tan", "Trigonometric functions (radians)")
        AddFormulaSymbol(fns, "asin  acos  atan", "Inverse trigonometric functions")
        AddFormulaSymbol(fns, "sinh  cosh  tanh", "Hyperbolic functions")
        AddFormulaSymbol(fns, "floor  ceiling  round", "Rounding")
    End Sub

    ''' <summary>
    ''' Fills the list from the added entries, one list group per group name.
    ''' </summary>
    Public Sub RefreshLists()
        lvSymbols.BeginUpdate()
        lvSymbols.Items.Clear()
        lvSymbols.Groups.Clear()
        For Each g In entries.GroupBy(Function(e) e.Item1)
            Dim lg = lvSymbols.Groups.Add(g.Key, g.Key)
            For Each e In g
                lvSymbols.Items.Add(New ListViewItem({e.Item2, e.Item3}, lg))
            Next
        Next
        lvSymbols.EndUpdate()
    End Sub
End Class
