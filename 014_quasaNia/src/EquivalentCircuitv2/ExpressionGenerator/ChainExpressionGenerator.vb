' Turns a tree of series and parallel chains into source text for an impedance function, with the
' target language chosen by the injected IExpressionCodeFactory (Octave, C# or VB here).
' ChainToExpression walks the tree depth-first through Iterate, which asks the factory for a call
' per element, combines sibling calls with AddSeries or AddParallel, and records each distinct
' abbreviation and the running parameter offset in one shared InterationState. The result is then
' wrapped in header, interface function, one helper body per recorded abbreviation, and footer.
' Because calls and bodies embed the factory's argument names as they are formatted,
' SetArgumentNames has to be called before generation.
Imports System.Text


Namespace EquivalentCircuitv2.ExpressionGenerator


    ''' <summary>
    ''' Generator that holds no state of its own between calls apart from the factory; each
    ''' ChainToExpression call creates a fresh InterationState, so one instance can be reused for
    ''' several chains.
    ''' </summary>
    Public Class ChainExpressionGenerator

        ''' <summary>
        ''' Supplies every piece of target-language text; the generator only decides structure and
        ''' parameter offsets.
        ''' </summary>
        Private ReadOnly factory As IExpressionCodeFactory

        Public Sub New(expressionFactory As IExpressionCodeFactory)
            factory = expressionFactory
        End Sub

        ''' <summary>
        ''' Mutable state threaded through the whole recursion: FoundAbbs collects each abbreviation
        ''' once, and ParameterIndex is the offset of the next element's first parameter in the flat
        ''' parameter array.
        ''' </summary>
        Private Class InterationState
            Public ReadOnly Property FoundAbbs As New HashSet(Of String)
            Public Property ParameterIndex As Integer
        End Class


        ''' <summary>
        ''' Iterate must run before any helper body is appended, because it is what fills FoundAbbs;
        ''' the combined expression goes into the interface function and helpers follow, one per
        ''' distinct abbreviation.
        ''' </summary>
        Public Function ChainToExpression(model As Chain) As String
            Dim state As New InterationState
            Dim expression = Iterate(model, state)

            Dim sb As New StringBuilder()
            sb.Append(factory.GenerateHeader)
            sb.Append(factory.GenerateInterfaceFunctionBody(expression))

            ' Emits exactly one helper function per distinct abbreviation, so a chain with three
            ' "R" elements still produces a single __R body shared by all three calls.
            For i = 0 To state.FoundAbbs.Count - 1
                Dim abb = state.FoundAbbs(i)
                sb.Append(factory.GenerateElementFunctionBody(abb))
            Next

            sb.Append(factory.GenerateFooter)

            Return sb.ToString
        End Function

        ''' <summary>
        ''' Depth-first walk that returns the expression for one chain. A chain's own elements are
        ''' numbered before its subchains. Example: a serial chain with elements of ParameterCount 1
        ''' and 1, plus a parallel subchain with elements of counts 1 and 2, gives offsets 0, 1, 2,
        ''' 3 and leaves ParameterIndex at 5.
        ''' </summary>
        Private Function Iterate(chain As Chain, state As InterationState) As String
            Dim nElements = chain.ElementList.Count

            Dim exprs = New List(Of String)

            For i = 0 To nElements - 1
                Dim elm = chain.ElementList(i)

                ' The offset passed is the value before this element's own count is added, so it
                ' points at the element's first parameter.
                Dim expr = factory.FormatElementFunctionCall(elm.Abbreviation, state.ParameterIndex)
                exprs.Add(expr)

                ' HashSet.Add ignores an abbreviation that is already present, which is what keeps
                ' helper bodies unique.
                state.FoundAbbs.Add(elm.Abbreviation)
                ' Advancing by ParameterCount lets the next element read the slice that follows;
                ' an element with count zero shares the offset with the one after it.
                state.ParameterIndex += elm.ParameterCount
            Next

            ' Subchain expressions are appended after all element expressions, so in the combined
            ' text the operands of a chain appear as elements first, then subchains.
            For i = 0 To chain.SubChains.Count - 1
                Dim subchain = chain.SubChains(i)
                Dim subexpr = Iterate(subchain, state)
                exprs.Add(subexpr)
            Next

            ' IsAssignableFrom also accepts subclasses, and the serial check comes first. A chain
            ' of any other type stops generation with an exception.
            If GetType(clsSerialChain).IsAssignableFrom(chain.GetType) Then
                Return factory.AddSeries(exprs)
            ElseIf GetType(clsParallelChain).IsAssignableFrom(chain.GetType) Then
                Return factory.AddParallel(exprs)
            Else
                Throw New InvalidOperationException("Unexpected chain type")
            End If
        End Function

    End Class


    ''' <summary>
    ''' Carries the identifiers the generated code uses for the frequency argument and the parameter
    ''' array; factories read them only through SetArgumentNames.
    ''' </summary>
    Public Class ExpressionArguments
        Public Sub New(freq As String, params As String)
            Frequency = freq
            ParameterArray = params
        End Sub

        Public ReadOnly Property Frequency As String
        Public ReadOnly Property ParameterArray As String
    End Class


    ''' <summary>
    ''' Octave target. It uses element-wise operators (./, .*, .+) so the frequency argument can be
    ''' a vector. Because Octave arrays start at 1, element bodies add 1 to the zero-based offset.
    ''' </summary>
    Public Class ExpressionFactoryOctave
        Implements IExpressionCodeFactory

        ''' <summary>
        ''' Defaults used when SetArgumentNames is never called; the same names appear both in call
        ''' sites and in helper signatures.
        ''' </summary>
        Public Property FunctionCallFrequencyName As String = "f"
        Public Property FunctionCallParametersName As String = "p"


        ''' <summary>
        ''' Affects only text produced after the call; text already generated keeps the old names.
        ''' </summary>
        Public Sub SetArgumentNames(arguments As ExpressionArguments) Implements IExpressionCodeFactory.SetArgumentNames
            FunctionCallFrequencyName = arguments.Frequency
            FunctionCallParametersName = arguments.ParameterArray
        End Sub

        Public Function FormatElementFunctionCall(abbreviation As String, parameterIndex As Integer) As String Implements IExpressionCodeFactory.FormatElementFunctionCall
            ' '#' is replaced with 'X' so that the abbreviation forms a valid identifier; the same
            ' replacement is made in GenerateElementFunctionBody so that calls and definitions
            ' match.
            Dim name = abbreviation.Replace("#", "X")
            ' Example: abbreviation "R" at offset 3 with default names gives "__R(f, p, 3)".
            Return $"__{name}({FunctionCallFrequencyName}, {FunctionCallParametersName}, {parameterIndex})"
        End Function


        ''' <summary>
        ''' Builds 1/(sum of 1/z) for parallel branches. Example with operands a and b: "1.0 ./
        ''' ((1.0 ./ (a)).+(1.0 ./ (b)))". An empty sequence yields "1.0 ./ ()".
        ''' </summary>
        Public Function AddParallel(expressions As IEnumerable(Of String)) As String Implements IExpressionCodeFactory.AddParallel
            Dim sb = New StringBuilder()
            sb.Append("1.0 ./ (")

            Dim exprs = expressions.ToArray

            For i = 0 To exprs.Length - 1
                sb.Append($"(1.0 ./ ({exprs(i)}))")

                If i < exprs.Length - 1 Then
                    sb.Append(".+")
                End If
            Next

            sb.Append(")")

            Return sb.ToString
        End Function


        ''' <summary>
        ''' Sums the operands, wrapping each in parentheses. A single operand gives "(a)", and an
        ''' empty sequence gives an empty string.
        ''' </summary>
        Public Function AddSeries(expressions As IEnumerable(Of String)) As String Implements IExpressionCodeFactory.AddSeries
            Dim sb = New StringBuilder()

            Dim exprs = expressions.ToArray

            For i = 0 To exprs.Length - 1
                sb.Append($"({exprs(i)})")

                If i < exprs.Length - 1 Then
                    sb.Append(".+")
                End If
            Next

            Return sb.ToString
        End Function


        Public Function GenerateElementFunctionBody(abbreviation As String) As String Implements IExpressionCodeFactory.GenerateElementFunctionBody
            Dim name = abbreviation.Replace("#", "X")

            Dim sb = New StringBuilder()
            sb.AppendLine($"function __res = __{name}({FunctionCallFrequencyName}, {FunctionCallParametersName}, __pIdx)")

            If abbreviation = "R" Then
                sb.AppendLine($"    __res = {FunctionCallParametersName}(__pIdx + 1);")
            ElseIf abbreviation = "C" Then
                sb.AppendLine($"    __res = 1.0 ./ ((I*2*pi()).*{FunctionCallFrequencyName}.*{FunctionCallParametersName}(__pIdx + 1));")
            ElseIf abbreviation = "I" Then
                sb.AppendLine($"    __res = ((I*2*pi()).*{FunctionCallFrequencyName}.*{FunctionCallParametersName}(__pIdx + 1));")
            ElseIf abbreviation = "P" Then
                ' Constant-phase form 1/(Q·(iω)^n). It reads two consecutive parameters: Q at
                ' offset+1 and the exponent n at offset+2, which is Octave's 1-based indexing of
                ' the element's first and second slots.
                sb.AppendLine($"    __res = 1.0 ./ ({FunctionCallParametersName}(__pIdx + 1) .* ((I*2*pi()).*{FunctionCallFrequencyName}).**{FunctionCallParametersName}(__pIdx + 2));")
            ElseIf abbreviation = "W" Then
                ' Warburg form σ/√ω·(1 − i), with σ the single parameter. For example, σ = 2 and ω
                ' = 4 give 1 − 1i.
                sb.AppendLine($"    __w = 2.*pi().*{FunctionCallFrequencyName};")
                sb.AppendLine($"    __s = {FunctionCallParametersName}(__pIdx + 1)./sqrt(__w);")
                sb.AppendLine($"    __res = __s - I.*__s;")
            Else
                ' Any other abbreviation gets a body that never assigns __res.
                sb.AppendLine($"    # Implement impedance function!")
            End If

            sb.AppendLine("endfunction")
            sb.AppendLine()

            Return sb.ToString
        End Function

        ''' <summary>
        ''' Wraps the combined chain expression in the public entry point Impedance(f, p), which is
        ''' the function the generated helpers serve.
        ''' </summary>
        Public Function GenerateInterfaceFunctionBody(functionExpression As String) As String Implements IExpressionCodeFactory.GenerateInterfaceFunctionBody
            Dim sb = New StringBuilder()

            sb.AppendLine($"function z = Impedance({FunctionCallFrequencyName}, {FunctionCallParametersName})")
            sb.AppendLine($"    z = {functionExpression};")
            sb.AppendLine("endfunction")
            sb.AppendLine()

            Return sb.ToString
        End Function

        ''' <summary>
        ''' Empty for this target, but ChainToExpression still calls both methods, so a target that
        ''' needs a preamble or closing text can return it here.
        ''' </summary>
        Public Function GenerateHeader() As String Implements IExpressionCodeFactory.GenerateHeader
            Return String.Empty
        End Function

        Public Function GenerateFooter() As String Implements IExpressionCodeFactory.GenerateFooter
            Return String.Empty
        End Function

    End Class


    ''' <summary>
    ''' C# target. It works on one scalar frequency using System.Numerics.Complex operators, and
    ''' indexes the parameter array directly because C# arrays are zero-based.
    ''' </summary>
    Public Class ExpressionFactoryCS
        Implements IExpressionCodeFactory

        ''' <summary>
        ''' Type name written into every signature and constructor in the output; changing it lets
        ''' the generated code use another complex type with the same members.
        ''' </summary>
        Public Property ComplexName As String = "System.Numerics.Complex"
        Public Property FunctionCallFrequencyName As String = "f"
        Public Property FunctionCallParametersName As String = "p"


        Public Sub SetArgumentNames(arguments As ExpressionArguments) Implements IExpressionCodeFactory.SetArgumentNames
            FunctionCallFrequencyName = arguments.Frequency
            FunctionCallParametersName = arguments.ParameterArray
        End Sub


        Public Function FormatElementFunctionCall(abbreviation As String, parameterIndex As Integer) As String Implements IExpressionCodeFactory.FormatElementFunctionCall
            Dim name = abbreviation.Replace("#", "X")
            Return $"__{name}({FunctionCallFrequencyName}, {FunctionCallParametersName}, {parameterIndex})"
        End Function


        ''' <summary>
        ''' Same structure as the Octave version but with scalar operators. It relies on the complex
        ''' type supporting division of a double by a complex value.
        ''' </summary>
        Public Function AddParallel(expressions As IEnumerable(Of String)) As String Implements IExpressionCodeFactory.AddParallel
            Dim sb = New StringBuilder()
            sb.Append("1.0 / (")

            Dim exprs = expressions.ToArray

            For i = 0 To exprs.Length - 1
                sb.Append($"(1.0 / ({exprs(i)}))")

                If i < exprs.Length - 1 Then
                    sb.Append("+")
                End If
            Next

            sb.Append(")")

            Return sb.ToString
        End Function


        Public Function AddSeries(expressions As IEnumerable(Of String)) As String Implements IExpressionCodeFactory.AddSeries
            Dim sb = New StringBuilder()

            Dim exprs = expressions.ToArray

            For i = 0 To exprs.Length - 1
                sb.Append($"({exprs(i)})")

                If i < exprs.Length - 1 Then
                    sb.Append("+")
                End If
            Next

            Return sb.ToString
        End Function


        ''' <summary>
        ''' Emits a private method per abbreviation; the braces doubled in the interpolated strings
        ''' become single braces in the output.
        ''' </summary>
        Public Function GenerateElementFunctionBody(abbreviation As String) As String Implements IExpressionCodeFactory.GenerateElementFunctionBody
            Dim name = abbreviation.Replace("#", "X")

            Dim sb = New StringBuilder()
            sb.AppendLine($"private {ComplexName} __{name}(double {FunctionCallFrequencyName}, double[] {FunctionCallParametersName}, int __pIdx) {{")

            If abbreviation = "R" Then
                sb.AppendLine($"    return new {ComplexName}({FunctionCallParametersName}[__pIdx], 0);")
            ElseIf abbreviation = "C" Then
                ' Writes 1/(iωC) directly as 0 − i/(ωC). Example: ωC = 2 gives the imaginary part
                ' −0.5.
                sb.AppendLine($"    return new {ComplexName}(0, -1.0 / (2 * Math.PI * {FunctionCallFrequencyName} * {FunctionCallParametersName}[__pIdx]));")
            ElseIf abbreviation = "I" Then
                sb.AppendLine($"    return new {ComplexName}(0, 2 * Math.PI * {FunctionCallFrequencyName} * {FunctionCallParametersName}[__pIdx]);")
            ElseIf abbreviation = "P" Then
                sb.AppendLine($"    var __iw = new {ComplexName}(0, 2 * Math.PI * {FunctionCallFrequencyName});")
                ' Q is read at offset and the exponent n at offset+1. Complex.Pow raises iω to n
                ' before multiplying by Q and inverting.
                sb.AppendLine($"    return 1.0 / ({ComplexName}.Pow(__iw, {FunctionCallParametersName}[__pIdx + 1]) * {FunctionCallParametersName}[__pIdx]);")
            ElseIf abbreviation = "W" Then
                sb.AppendLine($"    var __w = Math.Sqrt(2 * Math.PI * {FunctionCallFrequencyName});")
                ' Same Warburg value as the Octave body: real part σ/√ω and imaginary part −σ/√ω.
                sb.AppendLine($"    return new {ComplexName}({FunctionCallParametersName}[__pIdx] / __w, -{FunctionCallParametersName}[__pIdx] / __w);")
            Else
                sb.AppendLine("    // Implement impedance function")
            End If

            sb.AppendLine("}")
            sb.AppendLine()

            Return sb.ToString
        End Function

        ''' <summary>
        ''' The entry point is public while the helpers are private, so all of them are meant to be
        ''' placed inside one class.
        ''' </summary>
        Public Function GenerateInterfaceFunctionBody(functionExpression As String) As String Implements IExpressionCodeFactory.GenerateInterfaceFunctionBody
            Dim sb = New StringBuilder()

            sb.AppendLine($"public {ComplexName} Impedance(double {FunctionCallFrequencyName}, double[] {FunctionCallParametersName}) {{")
            sb.AppendLine($"    {ComplexName} res = {functionExpression};")
            sb.AppendLine("    return res;")
            sb.AppendLine("}")
            sb.AppendLine()

            Return sb.ToString
        End Function

        Public Function GenerateHeader() As String Implements IExpressionCodeFactory.GenerateHeader
            Return String.Empty
        End Function

        Public Function GenerateFooter() As String Implements IExpressionCodeFactory.GenerateFooter
            Return String.Empty
        End Function

    End Class


    ''' <summary>
    ''' VB target, line-for-line equivalent to the C# factory. It uses parentheses for array access
    ''' and zero-based offsets, so generated parameter reads match the C# output.
    ''' </summary>
    Public Class ExpressionFactoryVB
        Implements IExpressionCodeFactory

        Public Property ComplexName As String = "System.Numerics.Complex"
        Public Property FunctionCallFrequencyName As String = "f"
        Public Property FunctionCallParametersName As String = "p"


        Public Sub SetArgumentNames(arguments As ExpressionArguments) Implements IExpressionCodeFactory.SetArgumentNames
            FunctionCallFrequencyName = arguments.Frequency
            FunctionCallParametersName = arguments.ParameterArray
        End Sub


        Public Function FormatElementFunctionCall(abbreviation As String, parameterIndex As Integer) As String Implements IExpressionCodeFactory.FormatElementFunctionCall
            Dim name = abbreviation.Replace("#", "X")
            Return $"__{name}({FunctionCallFrequencyName}, {FunctionCallParametersName}, {parameterIndex})"
        End Function


        ''' <summary>
        ''' Parallel branches combine as 1/(sum of 1/z), with VB's "+" and "/" applied to complex
        ''' operands.
        ''' </summary>
        Public Function AddParallel(expressions As IEnumerable(Of String)) As String Implements IExpressionCodeFactory.AddParallel
            Dim sb = New StringBuilder()
            sb.Append("1.0 / (")

            Dim exprs = expressions.ToArray

            For i = 0 To exprs.Length - 1
                sb.Append($"(1.0 / ({exprs(i)}))")

                If i < exprs.Length - 1 Then
                    sb.Append("+")
                End If
            Next

            sb.Append(")")

            Return sb.ToString
        End Function


        Public Function AddSeries(expressions As IEnumerable(Of String)) As String Implements IExpressionCodeFactory.AddSeries
            Dim sb = New StringBuilder()

            Dim exprs = expressions.ToArray

            For i = 0 To exprs.Length - 1
                sb.Append($"({exprs(i)})")

                If i < exprs.Length - 1 Then
                    sb.Append("+")
                End If
            Next

            Return sb.ToString
        End Function


        ''' <summary>
        ''' Emits a Private Function per abbreviation, closed with "End Function". Capitalization of
        ''' "Return" differs between branches, which VB treats as the same keyword.
        ''' </summary>
        Public Function GenerateElementFunctionBody(abbreviation As String) As String Implements IExpressionCodeFactory.GenerateElementFunctionBody
            Dim name = abbreviation.Replace("#", "X")

            Dim sb = New StringBuilder()
            sb.AppendLine($"Private Function __{name}({FunctionCallFrequencyName} As Double, {FunctionCallParametersName} As Double(), __pIdx As Integer) As {ComplexName}")

            If abbreviation = "R" Then
                sb.AppendLine($"    Return New {ComplexName}({FunctionCallParametersName}(__pIdx), 0)")
            ElseIf abbreviation = "C" Then
                sb.AppendLine($"    return New {ComplexName}(0, -1.0 / (2 * Math.PI * {FunctionCallFrequencyName} * {FunctionCallParametersName}(__pIdx)))")
            ElseIf abbreviation = "I" Then
                sb.AppendLine($"    Return New {ComplexName}(0, 2 * Math.PI * {FunctionCallFrequencyName} * {FunctionCallParametersName}(__pIdx))")
            ElseIf abbreviation = "P" Then
                sb.AppendLine($"    Dim __iw = New {ComplexName}(0, 2 * Math.PI * {FunctionCallFrequencyName})")
                ' Q is read at offset and the exponent n at offset+1, matching the C# layout, so
                ' the same parameter array drives both outputs.
                sb.AppendLine($"    Return 1.0 / ({ComplexName}.Pow(__iw, {FunctionCallParametersName}(__pIdx + 1)) * {FunctionCallParametersName}(__pIdx))")
            ElseIf abbreviation = "W" Then
                sb.AppendLine($"    Dim __w = Math.Sqrt(2 * Math.PI * {FunctionCallFrequencyName})")
                ' Warburg: both parts are σ/√ω in magnitude, and the imaginary part is negated.
                sb.AppendLine($"    Return New {ComplexName}({FunctionCallParametersName}(__pIdx) / __w, -{FunctionCallParametersName}(__pIdx) / __w)")
            Else
                sb.AppendLine("    ' Implement impedance function")
            End If

            sb.AppendLine("End Function")
            sb.AppendLine()

            Return sb.ToString
        End Function

        Public Function GenerateInterfaceFunctionBody(functionExpression As String) As String Implements IExpressionCodeFactory.GenerateInterfaceFunctionBody
            Dim sb = New StringBuilder()

            ' Public entry point whose name and argument names match the other targets, so callers
            ' pass frequency and the flat parameter array in the same way.
            sb.AppendLine($"Public Function Impedance({FunctionCallFrequencyName} As Double, {FunctionCallParametersName} As Double()) As {ComplexName}")
            sb.AppendLine($"    Dim res As {ComplexName} = {functionExpression}")
            sb.AppendLine("    Return res")
            sb.AppendLine("End Function")
            sb.AppendLine()

            Return sb.ToString
        End Function

        Public Function GenerateHeader() As String Implements IExpressionCodeFactory.GenerateHeader
            Return String.Empty
        End Function

        Public Function GenerateFooter() As String Implements IExpressionCodeFactory.GenerateFooter
            Return String.Empty
        End Function

    End Class

End Namespace
