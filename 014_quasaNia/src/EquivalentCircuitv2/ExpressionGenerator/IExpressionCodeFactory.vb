' Declares a producer of code text for circuit expressions. It formats element function calls,
' joins sub-expressions in series or parallel, and emits element and interface function bodies
' plus header and footer text.
Namespace EquivalentCircuitv2.ExpressionGenerator

    Public Interface IExpressionCodeFactory

        Sub SetArgumentNames(arguments As ExpressionArguments)
        Function FormatElementFunctionCall(abbreviation As String, parameterIndex As Integer) As String
        Function AddParallel(expressions As IEnumerable(Of String)) As String
        Function AddSeries(expressions As IEnumerable(Of String)) As String
        Function GenerateElementFunctionBody(abbreviation As String) As String
        Function GenerateInterfaceFunctionBody(functionExpression As String) As String
        Function GenerateHeader() As String
        Function GenerateFooter() As String
    End Interface
End Namespace
