' Rearranges fitted parameters so that like elements of an equivalent-circuit model appear in
' ascending order of a time-constant key, without changing the model string. For each spectrum the
' model text is parsed into a chain, and each element's string position is mapped to its element
' index. Regexes then find (R)(C) and (R)(P) pairs and Zarc, Co, Hv and Cd elements. SortMatches
' gathers the Fitparameter objects for each match, computes a key and bubble-sorts the groups.
' Swaps exchange value, error, limits and fixed state, and groups are only ever compared with
' matches of the same pattern.
Imports System.Text.RegularExpressions
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.DataManipulators

    Public Class ReorderElementsByTau
        Inherits LanteTixPlugin_DataManipulation2

        ''' <summary>
        ''' One matched group: its sort key and, for each element in the order given to SortMatches,
        ''' the list of that element's parameters.
        ''' </summary>
        Private Class TauValue
            Public Property Tau As Double
            Public Property FitParams As List(Of List(Of Fitparameter))
        End Class

        ''' <summary>
        ''' strind is the element's absolute position in the model string, paramind its parameter
        ''' indices in the chain, and fitparams the matching objects read from the spectrum.
        ''' </summary>
        Private Class ParamSet
            Public Property strind As Integer
            Public Property paramind As List(Of Integer)
            Public Property fitparams As List(Of Fitparameter)
        End Class

        ReadOnly prov As New quasaNia.EquivalentCircuitv2.clsChainProvider
        ''' <summary>
        ''' PNG bytes of the button icon, rendered once in the constructor and reused on every
        ''' ButtonInformation read.
        ''' </summary>
        ReadOnly imageData As IEnumerable(Of Byte)

        Public Sub New()
            Using stream As New IO.MemoryStream
                My.Resources.ReorderTaus.Save(stream, Drawing.Imaging.ImageFormat.Png)
                imageData = stream.ToArray()
            End Using
        End Sub

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Searches for (R)(C), (R)(P), Zarc or Co/Cd/Hv elements and sorts them by time constant. Only the same element types are sorted among each other to preserver correct values! This may be useful after using the Autofit feature."
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "ReorderElementsByTau"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonInformation As ButtonInformation
            Get
                Return New ButtonInformation() With {.Active = True, .ButtonTitle = "Reorder Elements by Tau", .Image = imageData}
            End Get
        End Property

        Private Function FilterMatches(matches As MatchCollection, input As String, MaxKlammer As Integer) As List(Of Match)
            Dim liste As New List(Of Match)
            For Each match As Match In matches.Cast(Of Match)()
                Dim BrOpen As Integer = 0
                ' Bracket depth at the match start is the count of opening minus closing
                ' parentheses before it; e.g. Co in "(Co)" starts at depth 1, so it is kept only
                ' when MaxKlammer is at least 1.
                For i As Integer = 0 To match.Index - 1
                    If input(i) = "(" Then
                        BrOpen += 1
                    ElseIf input(i) = ")" Then
                        BrOpen -= 1
                    End If
                Next
                If BrOpen <= MaxKlammer Then liste.Add(match)
            Next
            Return liste
        End Function

        ''' <summary>
        ''' Only the contents move and each TauValue keeps its list position. The nested loops
        ''' assume both groups have the same shape, which holds because only matches of one pattern
        ''' are compared.
        ''' </summary>
        Private Sub SwapTaus(Tau1 As TauValue, Tau2 As TauValue)
            Dim t As Double = Tau1.Tau
            Tau1.Tau = Tau2.Tau
            Tau2.Tau = t
            For iRep As Integer = 0 To Tau1.FitParams.Count - 1
                For iInRep As Integer = 0 To Tau1.FitParams(iRep).Count - 1
                    t = Tau1.FitParams(iRep)(iInRep).Value
                    Tau1.FitParams(iRep)(iInRep).Value = Tau2.FitParams(iRep)(iInRep).Value
                    Tau2.FitParams(iRep)(iInRep).Value = t
                    t = Tau1.FitParams(iRep)(iInRep).Error
                    Tau1.FitParams(iRep)(iInRep).Error = Tau2.FitParams(iRep)(iInRep).Error
                    Tau2.FitParams(iRep)(iInRep).Error = t
                    ' The first Limits is cloned so its bounds survive being overwritten by
                    ' SetLimits.
                    Dim tmplim As Limits = Tau1.FitParams(iRep)(iInRep).Limits.Clone()
                    Tau1.FitParams(iRep)(iInRep).Limits.SetLimits(Tau2.FitParams(iRep)(iInRep).Limits)
                    Tau2.FitParams(iRep)(iInRep).Limits.SetLimits(tmplim)
                    Dim b As Boolean = Tau1.FitParams(iRep)(iInRep).Fixed
                    Tau1.FitParams(iRep)(iInRep).Fixed = Tau2.FitParams(iRep)(iInRep).Fixed
                    Tau2.FitParams(iRep)(iInRep).Fixed = b
                Next
            Next
        End Sub

        Private Sub BubbleSortTaus(Taus As List(Of TauValue))
            Dim Wechsel As Boolean = False
            ' Passes repeat until one makes no swap. The keys are swapped along with the contents,
            ' so later comparisons see the moved values. Equal keys are never swapped.
            Do
                Wechsel = False
                For i As Integer = 0 To Taus.Count - 2
                    If Taus(i).Tau > Taus(i + 1).Tau Then
                        SwapTaus(Taus(i), Taus(i + 1))
                        Wechsel = True
                    End If
                Next
            Loop While Wechsel
        End Sub

        Private Sub SortMatches(matches As List(Of Match), Elements() As String, eleindizes As Dictionary(Of Integer, Integer), chain As quasaNia.EquivalentCircuitv2.Chain, CalcTau As Func(Of TauValue, Double), ByRef Spectrum As ImpedanceSpectrum)
            Try
                Dim werte As New List(Of TauValue)
                For Each match As Match In matches
                    Dim ParamSets As New List(Of ParamSet)
                    For Each el As String In Elements
                        Dim ps As New ParamSet()
                        With ps
                            ' IndexOf finds the element by name inside the match, so FitParams(0)
                            ' is the first name in Elements regardless of written order: for
                            ' "(C)(R)" with {"R","C"}, R is found at offset 4 and still comes
                            ' first.
                            .strind = match.Value.IndexOf(el) + match.Index
                            ' A position missing from eleindizes throws. The catch below logs it
                            ' and leaves this element type unsorted, while the other types still
                            ' run.
                            .paramind = chain.GetParameterindizesFromElementIndex(eleindizes(.strind))
                            .fitparams = New List(Of Fitparameter)
                            For Each pind As Integer In .paramind
                                .fitparams.Add(Spectrum.Analysis.Parameters(pind))
                            Next
                        End With
                        ParamSets.Add(ps)
                    Next
                    Dim wert As New TauValue() With {.Tau = 0, .FitParams = New List(Of List(Of Fitparameter))}
                    For Each pset In ParamSets
                        wert.FitParams.Add(pset.fitparams)
                    Next
                    wert.Tau = CalcTau(wert)
                    werte.Add(wert)
                Next
                ' Matches arrive in left-to-right order, so after sorting the smallest key sits in
                ' the leftmost matching group.
                BubbleSortTaus(werte)
            Catch ex As Exception
                AddLogMessage(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Spectra are processed one after another on the calling thread, and an already completed
        ''' task is returned.
        ''' </summary>
        Public Overrides Function ManipulateSpectraAsync(spectra As IList(Of ImpedanceSpectrum), mode As ExecutionMode, parent As Windows.Forms.IWin32Window, cancellation As Threading.CancellationToken) As Task
            Dim index As Integer = 0
            For Each e In spectra
                ManipulateSpectrum(index, e)
                index += 1
            Next
            Return Threading.Tasks.Task.CompletedTask
        End Function

        Private Sub ManipulateSpectrum(Index As Integer, ByRef Spectrum As ImpedanceSpectrum)
            Dim strmodel As String = Spectrum.Analysis.Model
            Dim chain As quasaNia.EquivalentCircuitv2.Chain = prov.ChainFromString(strmodel)
            Dim eleindizes As New Dictionary(Of Integer, Integer)
            ' Maps each element's string position to its element index; Dictionary.Add throws if
            ' two elements report the same position.
            For iEleIndex = 0 To chain.GetAllElements().Count - 1
                eleindizes.Add(chain.GetElementStringPosition(iEleIndex), iEleIndex)
            Next
            ' Matches an (R)(C) or (C)(R) pair that follows the string start, '-' or '_' and is
            ' followed by the end or '-'.
            Dim Regex_RC As New Text.RegularExpressions.Regex("(?<=^|-|_)(\(R\)\(C\)|\(C\)\(R\))(?=$|-)")
            ' Depth 0 keeps only top-level pairs and Zarcs; Co, Hv and Cd below allow one
            ' enclosing bracket level.
            Dim matches_RC As List(Of Match) = FilterMatches(Regex_RC.Matches(strmodel), strmodel, 0)
            Dim Regex_RP As New Text.RegularExpressions.Regex("(?<=^|-|_)(\(R\)\(P\)|\(P\)\(R\))(?=$|-)")
            Dim matches_RP As List(Of Match) = FilterMatches(Regex_RP.Matches(strmodel), strmodel, 0)
            ' Zarc must not be followed by a lowercase letter or digit, so Zarc2 is skipped.
            Dim Regex_Zarc As New Text.RegularExpressions.Regex("Zarc(?![a-z0-9])")
            Dim matches_Zarc As List(Of Match) = FilterMatches(Regex_Zarc.Matches(strmodel), strmodel, 0)
            ' Hv, Co and Cd must stand as whole tokens: no letter or digit before, no word
            ' character after.
            Dim Regex_Hv As New Text.RegularExpressions.Regex("(?<![A-Za-z0-9])(Hv)(?![\w])")
            Dim matches_Hv As List(Of Match) = FilterMatches(Regex_Hv.Matches(strmodel), strmodel, 1)
            Dim Regex_Co As New Text.RegularExpressions.Regex("(?<![A-Za-z0-9])(Co)(?![\w])")
            Dim matches_Co As List(Of Match) = FilterMatches(Regex_Co.Matches(strmodel), strmodel, 1)
            Dim Regex_Cd As New Text.RegularExpressions.Regex("(?<![A-Za-z0-9])(Cd)(?![\w])")
            Dim matches_Cd As List(Of Match) = FilterMatches(Regex_Cd.Matches(strmodel), strmodel, 1)
            ' The key is R times C, e.g. R = 100 and C = 1e-6 give 1e-4.
            SortMatches(matches_RC, {"R", "C"}, eleindizes, chain, Function(p) p.FitParams(0)(0).Value * p.FitParams(1)(0).Value, Spectrum)
            SortMatches(matches_RP, {"R", "P"}, eleindizes, chain,
                        Function(p)
                            Dim Qa As Double = p.FitParams(0)(0).Value
                            Dim Qb As Double = p.FitParams(1)(0).Value
                            Dim Pb As Double = p.FitParams(1)(1).Value
                            ' With Pb = 1 this reduces to Qb and the key to R times Qb, as for
                            ' (R)(C). With R = 100, Qb = 1e-5 and Pb = 0.5 it gives (1e-5 / 0.1)^2
                            ' = 1e-8, so the key is 1e-6.
                            Dim frequexp As Double = (Qb / Qa ^ (Pb - 1)) ^ (1 / Pb)
                            Return Qa * frequexp
                        End Function, Spectrum)
            ' For these single elements the element's second parameter is used directly as the
            ' key.
            SortMatches(matches_Zarc, {"Zarc"}, eleindizes, chain, Function(p) p.FitParams(0)(1).Value, Spectrum)
            SortMatches(matches_Co, {"Co"}, eleindizes, chain, Function(p) p.FitParams(0)(1).Value, Spectrum)
            SortMatches(matches_Hv, {"Hv"}, eleindizes, chain, Function(p) p.FitParams(0)(1).Value, Spectrum)
            SortMatches(matches_Cd, {"Cd"}, eleindizes, chain, Function(p) p.FitParams(0)(1).Value, Spectrum)
        End Sub

        Public Overrides Sub AfterStartupInitialization()
            MyBase.AfterStartupInitialization()
        End Sub

    End Class

End Namespace
