' Holds eighteen fixed test cases. Each case builds a chain from a model string, evaluates it with
' a fixed parameter array over a frequency list, and compares the result with reference impedances
' parsed from brace-delimited text. GetTests pairs each model string with its case function. A
' caller invokes one of those functions with a frequency list, usually the one Frequencies
' supplies, and gets back one relative-error pair per frequency. All cases route through the
' Shared GetErrors and GetError helpers, and the Shared TestInverse flag changes how GetErrors
' compares single-element chains. The two parsing helpers turn the embedded text into Double and
' Complex lists in their written order.
Imports quasaNia.EquivalentCircuitv2
Imports quasaNia.telnoVan.ComplexNumbers
Imports LanteTix_Shared.PrimitiveModels.Mathematica

Namespace ElementTests
    ''' <summary>
    ''' Class contains automatically generated Mathematica output functions for children of EquivalentCircuitv2.OCT_T_Element.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class TLM_T_TestFunctions
        ''' <summary>
        ''' Backing list for Frequencies, filled once in the constructor. The case functions never
        ''' read this field; they use only the list passed to them as an argument.
        ''' </summary>
        Private TestFrequencies As List(Of Double)
        ''' <summary>
        ''' Returns the field itself, not a copy, because List is a reference type, so a caller that
        ''' adds or removes items changes the list every later reader of this instance sees. Its 41
        ''' entries run from 1E-10 to 1E10. Each entry is about 3.1623 (the square root of ten)
        ''' times the one before, so the list covers twenty decades at two points per decade.
        ''' </summary>
        Public ReadOnly Property Frequencies As List(Of Double)
            Get
                Return TestFrequencies
            End Get
        End Property
        ''' <summary>
        ''' Parses the embedded frequency text once per instance. Nothing else is set up here, and
        ''' the Shared case functions need no instance at all.
        ''' </summary>
        Public Sub New()
            ' The literal is split into pieces joined with &, and some breaks fall inside numbers
            ' (for example between 3.16227766016837933E and -9). The pieces must therefore be
            ' concatenated before FromMathematicaList strips the outer braces and splits on
            ' commas. GetErrors pairs the i-th frequency with the i-th reference value, so this
            ' lowest-first order must match the order of every case's reference list.
            TestFrequencies = FromMathematicaList(
                    "{1.00000000000000000E-10,3.16227766016837933E-10,1.00000000000000000E-9,3.16227766016837933E" &
                    "-9,1.00000000000000000E-8,3.16227766016837933E-8,1.00000000000000000E-7,3.16227766016837933" &
                    "E-7,1.00000000000000000E-6,3.16227766016837933E-6,1.00000000000000000E-5,3.16227766016837933" &
                    "E-5,1.00000000000000000E-4,3.16227766016837933E-4,1.00000000000000000E-3,3.16227766016837933" &
                    "E-3,1.00000000000000000E-2,3.16227766016837933E-2,1.00000000000000000E-1,3.16227766016837933" &
                    "E-1,1.00000000000000000E0,3.16227766016837933E0,1.00000000000000000E1,3.16227766016837933E1,1" &
                    ".00000000000000000E2,3.16227766016837933E2,1.00000000000000000E3,3.16227766016837933E3,1.0000" &
                    "0000000000000E4,3.16227766016837933E4,1.00000000000000000E5,3.16227766016837933E5,1.000000000" &
                    "00000000E6,3.16227766016837933E6,1.00000000000000000E7,3.16227766016837933E7,1.0000000000000" &
                    "0000E8,3.16227766016837933E8,1.00000000000000000E9,3.16227766016837933E9,1.00000000000000000E" &
                    "10}")
        End Sub


        ''' <summary>
        ''' Dictionary of test elements
        ''' </summary>
        ''' <remarks></remarks>
        Public Function GetTests() As Dictionary(Of String, ElementTestFunctionsMathematica.TestFunction)
            ' Keys are model strings. Each key is identical, character for character, to the Model
            ' string inside the case function at the same position in Functions, so a caller can
            ' look up a case by the chain it builds. Both arrays hold eighteen entries and are
            ' paired only by index, so reordering or inserting into one without the other attaches
            ' a model name to the wrong case.
            Dim Index As String() = {"Tlmx[(R)(C),(R)(C),(R)(C),(R)(C),(R)(C),T]", "Tlmx[(R)(C),(R)(C),(R)(C),0,(R)(C),T]", "Tlmx[0,(R)(C),(R)(C),0,(R)(C),T]", "Tlmx[0,(R)(C),(R)(C),0,0,T]",
                                     "Tlmx[0,(R)(C),(R)(C),0,inf,T]", "Tlmx[(R)(C),(R)(C),(R)(C),0,0,T]", "Tlmx[inf,(R)(C),(R)(C),0,0,T]", "Tlmx[inf,(R)(C),(R)(C),0,(R)(C),T]",
                                     "Tlmx[inf,(R)(C),(R)(C),0,inf,T]", "Tlmx[(R)(C),(R)(C),(R)(C),0,inf,T]", "Tlmx[0,(R)(C),(R)(C),(R)(C),(R)(C),T]", "Tlmx[0,(R)(C),(R)(C),(R)(C),0,T]",
                                     "Tlmx[0,(R)(C),(R)(C),(R)(C),inf,T]", "Tlmx[(R)(C),(R)(C),(R)(C),(R)(C),0,T]", "Tlmx[inf,(R)(C),(R)(C),(R)(C),0,T]", "Tlmx[inf,(R)(C),(R)(C),(R)(C),(R)(C),T]",
                                     "Tlmx[inf,(R)(C),(R)(C),(R)(C),inf,T]", "Tlmx[(R)(C),(R)(C),(R)(C),(R)(C),inf,T]"}
            ' AddressOf binds each Shared case function to the TestFunction delegate type. Every
            ' function takes the frequency list as its only argument and returns per-frequency
            ' error pairs, so the delegates carry no instance state.
            Dim Functions As ElementTestFunctionsMathematica.TestFunction() = {AddressOf Test_Case000, AddressOf Test_Case001, AddressOf Test_Case002, AddressOf Test_Case003,
                                                                   AddressOf Test_Case004, AddressOf Test_Case005, AddressOf Test_Case006, AddressOf Test_Case007,
                                                                   AddressOf Test_Case008, AddressOf Test_Case009, AddressOf Test_Case010, AddressOf Test_Case011,
                                                                   AddressOf Test_Case012, AddressOf Test_Case013, AddressOf Test_Case014, AddressOf Test_Case015, AddressOf Test_Case016,
                                                                   AddressOf Test_Case017}
            ' A new dictionary is built on every call, so a caller may change the result without
            ' affecting later calls to GetTests.
            Dim Dict As New Dictionary(Of String, ElementTestFunctionsMathematica.TestFunction)
            ' The loop runs over Index.Length. If Functions held fewer entries, Functions(i) would
            ' throw IndexOutOfRangeException; if it held more, the extra functions would never be
            ' registered.
            For i As Int32 = 0 To Index.Length - 1
                ' Dictionary.Add throws ArgumentException on a repeated key, so every model string
                ' in Index must be distinct for this loop to finish.
                Dict.Add(Index(i), Functions(i))
            Next
            Return Dict
        End Function
        ''' <summary>
        ''' Shared backing field with a default of False. One value applies to every instance and
        ''' every case function, because they all reach it through the Shared GetErrors.
        ''' </summary>
        Private Shared _TestInverse As Boolean = False
        ''' <summary>
        ''' If true, the inverse impedance is tested instead of the actual impedance.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property TestInverse As Boolean
            Get
                Return _TestInverse
            End Get
            Set(value As Boolean)
                ' GetErrors reads the flag inside its frequency loop, not once per call, so set it
                ' before invoking a case to get one consistent comparison mode across the returned
                ' list.
                _TestInverse = value
            End Set
        End Property
        ''' <summary>
        ''' Full model with all five (R)(C) slots filled. PARAMS holds eleven values, which is two
        ''' per (R)(C) token plus one. Every other case lists the same numbers in the same order,
        ''' leaving out the pair at each position written as 0 or inf. The reference real part
        ''' starts near 119.51 with an imaginary part of order 1E-9. At the top of the range the
        ''' real part falls to about 5.57E-12 and the imaginary part to about -2.25E-5.
        ''' </summary>
        Private Shared Function Test_Case000(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.19511867852671100E2,-1.34657747820429700E-9},{1.19511867852671100E2,-4.25825187701132200E-9},{1.19511867852671100E2,-1.34657747" &
                                                          "820429600E-8},{1.19511867852671100E2,-4.25825187701132200E-8},{1.19511867852671100E2,-1.34657747820429700E-7},{1.195" &
                                                          "11867852671100E2,-4.25825187701131600E-7},{1.19511867852671000E2,-1.34657747820429000E-6},{1.19511867852670300E2,-4" &
                                                          ".25825187701112100E-6},{1.19511867852662500E2,-1.34657747820367100E-5},{1.19511867852585300E2,-4.2582518769915390" &
                                                          "0E-5},{1.19511867851812300E2,-1.34657747814175400E-4},{1.19511867844083000E2,-4.25825187503356500E-4},{1.19511867" &
                                                          "766789400E2,-1.34657747195007300E-3},{1.19511866993853200E2,-4.25825167923536300E-3},{1.19511859264495700E2,-1.346" &
                                                          "57685278213400E-2},{1.19511781971342200E2,-4.25823209952902500E-2},{1.19511009081983300E2,-1.34651493957168800E-1}" &
                                                          ",{1.19503284403491400E2,-4.25627526142792700E-1},{1.19426456673611500E2,-1.34035924196059300E0},{1.18697766732917" &
                                                          "800E2,-4.07128755709198800E0},{1.13910382756129300E2,-9.49124938404130000E0},{1.03644215364667100E2,-1.17680087885" &
                                                          "224200E1},{9.39854773295215000E1,-8.31400935028220000E0},{9.09903833810248000E1,-4.12547129991411300E0},{9.04874027" &
                                                          "192545000E1,-4.60513101732371800E0},{8.91457591941168000E1,-1.16694743901615700E1},{7.79244367653569900E1,-3.15120" &
                                                          "421982653800E1},{3.45059454375570600E1,-4.40214584828941800E1},{5.25057690699458400E0,-2.11774592535227500E1},{5.53954" &
                                                          "466583879900E-1,-7.06529841510356200E0},{5.57020051833945700E-2,-2.24660246519795600E0},{5.57328477554750900E-3,-7.10831282844" &
                                                          "719400E-1},{5.57359338913562500E-4,-2.24797030369621000E-1},{5.57362425237425900E-5,-7.10874561886231000E-2},{5.57362" &
                                                          "733871692300E-6,-2.24798399049625100E-2},{5.57362764735138000E-7,-7.10874994703272000E-3},{5.57362767821483000E-8,-2.2" &
                                                          "4798412736509400E-3},{5.57362768130117300E-9,-7.10874999031444700E-4},{5.57362768160979700E-10,-2.24798412873378300E-" &
                                                          "4},{5.57362768164068200E-11,-7.10874999074726600E-5},{5.57362768164364600E-12,-2.24798412874747000E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' Real and imaginary parts go into separate arrays because GetErrors takes two Double
            ' arrays and rebuilds a Complex per frequency. Both arrays keep the order of the
            ' parsed list, which is also the frequency order.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[(R)(C),(R)(C),(R)(C),(R)(C),(R)(C),T]"


            ' Each call builds its own provider and chain from the model string, so running a case
            ' twice parses the model twice; nothing is cached between calls.
            Dim cp As New clsChainProvider
            ' GetErrors takes the first entry of this chain's ElementList and its count, so the
            ' model string must yield at least one element. With TestInverse set, this multi-slot
            ' model only reaches the inverse path if it yields exactly one element.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.0018080233143082823 
            Dim PARAMS As Double() = {153.1,
                           0.00055,
                           75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           133.9,
                           0.0023,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' Same as the full model but with the fourth slot written as 0. PARAMS drops the pair the
        ''' full case lists fourth (69.6 and 0.00000017), leaving nine values in the original order.
        ''' The reference real part starts near 81.56 instead of 119.51. At the top of the range the
        ''' real part falls to about 3.48E-17, far below the full model's, while the imaginary part
        ''' ends near -3.54E-8.
        ''' </summary>
        Private Shared Function Test_Case001(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{8.15569331829809000E1,-2.92687931890923500E-9},{8.15569331829809000E1,-9.25560508419553000E-9},{8.1556933182980900" &
                                                          "0E1,-2.92687931890923700E-8},{8.15569331829809000E1,-9.25560508419552000E-8},{8.15569331829809000E1,-2.926879318909" &
                                                          "24300E-7},{8.15569331829809000E1,-9.25560508419552000E-7},{8.15569331829808000E1,-2.92687931890922900E-6},{8.155693" &
                                                          "31829794000E1,-9.25560508419524000E-6},{8.15569331829660000E1,-2.92687931890836000E-5},{8.15569331828322000E1,-9.25" &
                                                          "560508416783000E-5},{8.15569331814936000E1,-2.92687931882165500E-4},{8.15569331681084000E1,-9.25560508142581000E-4}" &
                                                          ",{8.15569330342560000E1,-2.92687931015056000E-3},{8.15569316957326000E1,-9.25560480722192000E-3},{8.15569183105026000" &
                                                          "E1,-2.92687844304206100E-2},{8.15567844586831000E1,-9.25557738693903000E-2},{8.15554459885258000E1,-2.92679173551588" &
                                                          "400E-1},{8.15420660888268000E1,-9.25283640944056000E-1},{8.14087454200135000E1,-2.91815409432891000E0},{8.012158225" &
                                                          "50118000E1,-8.98885162575944000E0},{7.05678030239347900E1,-2.29253701107898000E1},{4.43537747490846700E1,-3.269840" &
                                                          "22849913600E1},{1.41905917079206000E1,-2.64748199562175300E1},{1.89519578417571900E0,-1.07184516962064600E1},{2.063" &
                                                          "06142799012900E-1,-3.49694048333288400E0},{2.50022806731777800E-2,-1.11384475267399500E0},{3.13233174786020600E-3,-3" &
                                                          ".53780325000480600E-1},{3.42351900524926600E-4,-1.12029670755758700E-1},{3.47091711756669100E-5,-3.54339161230324200" &
                                                          "E-2},{3.47600822805677700E-6,-1.12054223870145900E-2},{3.47652120576724500E-7,-3.54347313820659000E-3},{3.47657254" &
                                                          "257756600E-8,-1.12054483014270100E-3},{3.47657767665322300E-9,-3.54347395811874800E-4},{3.47657819002771500E-10,-1.1" &
                                                          "2054485607195000E-4},{3.47657824083480400E-11,-3.54347396631834200E-5},{3.47657824351504400E-12,-1.12054485633124500" &
                                                          "E-5},{3.47657824762575000E-13,-3.54347396640033600E-6},{3.47657827082899800E-14,-1.12054485633384000E-6},{3.4765782" &
                                                          "0123374500E-15,-3.54347396640115400E-7},{3.47657830146864000E-16,-1.12054485633386300E-7},{3.47657810295225900E-17," &
                                                          "-3.54347396640117000E-8}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' GetErrors indexes these arrays by the position of each frequency in freqs. The
            ' reference list must therefore have at least as many entries as the frequency list
            ' passed in, or the loop throws IndexOutOfRangeException.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[(R)(C),(R)(C),(R)(C),0,(R)(C),T]"


            Dim cp As New clsChainProvider
            ' This model string is also the key GetTests stores for this function. Changing one
            ' without the other means a lookup by model name will no longer find this case.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.011997187342337221 
            Dim PARAMS As Double() = {153.1,
                           0.00055,
                           75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           133.9,
                           0.0023,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' The first and fourth slots are both 0, so PARAMS keeps only the second, third and fifth
        ''' pairs plus the final 2.5, seven values. Test_Case007 passes the identical seven values
        ''' with inf in place of the leading 0, which makes the two a direct comparison of those
        ''' first-slot settings. Their reference lists differ: this one starts near 42.69 real and
        ''' Test_Case007's near 97.57.
        ''' </summary>
        Private Shared Function Test_Case002(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{4.26911419707890900E1,-2.65213170012010200E-9},{4.26911419707890900E1,-8.38677682711418000E-9},{4.26911419707890900" &
                                                          "E1,-2.65213170012010000E-8},{4.26911419707890900E1,-8.38677682711418000E-8},{4.26911419707890900E1,-2.65213170012010" &
                                                          "200E-7},{4.26911419707890800E1,-8.38677682711418000E-7},{4.26911419707889400E1,-2.65213170012009100E-6},{4.26911419707" &
                                                          "874400E1,-8.38677682711385000E-6},{4.26911419707726200E1,-2.65213170011907800E-5},{4.26911419706243000E1,-8.3867768270" &
                                                          "8180000E-5},{4.26911419691414400E1,-2.65213170001774100E-4},{4.26911419543126500E1,-8.38677682387726000E-4},{4.26911" &
                                                          "418060248100E1,-2.65213168988407900E-3},{4.26911403231464700E1,-8.38677650342286000E-3},{4.26911254943683900E1,-2.6" &
                                                          "5213067651859800E-2},{4.26909772071543400E1,-8.38674445810488000E-2},{4.26894943916714600E1,-2.6520293438805" &
                                                          "2000E-1},{4.26746719004200700E1,-8.38354116251011000E-1},{4.25270111703033400E1,-2.64193503559731500E0},{4.11047276" &
                                                          "362487200E1,-8.07511424193517000E0},{3.08029975216998000E1,-1.91357793508988700E1},{8.78585287593227000E0,-1.7258372" &
                                                          "8416316700E1},{1.07921670191548500E0,-6.69812634620954700E0},{1.11355901794281400E-1,-2.16755070269879600E0},{1.188" &
                                                          "56258765808700E-2,-6.87400475999818100E-1},{1.44071744636586900E-3,-2.17740355319485700E-1},{1.77552577129595100E-4" &
                                                          ",-6.89369963088999800E-2},{1.93182744576874200E-5,-2.18079849763209700E-2},{1.95732987511037700E-6,-6.8966647577234" &
                                                          "4200E-3},{1.96006972840480100E-7,-2.18092938371064500E-3},{1.96034580061251500E-8,-6.89670824216906300E-4},{1.9603" &
                                                          "7342891713200E-9,-2.18093076602112200E-4},{1.96037619199976400E-10,-6.89670867952413400E-5},{1.96037646817690700E-1" &
                                                          "1,-2.18093077985223200E-5},{1.96037649595973300E-12,-6.89670868389793300E-6},{1.96037649599187700E-13,-2.18093077999" &
                                                          "054500E-6},{1.96037650100058500E-14,-6.89670868394167700E-7},{1.96037650865297400E-15,-2.18093077999192800E-7},{1.96" &
                                                          "037638657543700E-16,-6.89670868394212000E-8},{1.96037681412321700E-17,-2.18093077999194300E-8},{1.9603763524418400" &
                                                          "0E-18,-6.89670868394211400E-9}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' GetError divides by the sum of reference and model values. The very small
            ' high-frequency real parts here (down to about 1.96E-18) are therefore compared on a
            ' relative scale. A model error of the same absolute size counts far more there than
            ' at the low-frequency end near 42.69.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[0,(R)(C),(R)(C),0,(R)(C),T]"


            Dim cp As New clsChainProvider
            ' Seven parameters follow the model string. Every case keeps the pattern of two values
            ' per (R)(C) token plus one, so a token added to or removed from Model needs the
            ' matching change in PARAMS.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.075619189548874603 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           133.9,
                           0.0023,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' Slots one, four and five are all 0, leaving two (R)(C) pairs and 2.5, five values. Every
        ''' reference entry is {0E,0E}, which the parser maps to zero, so this case compares the
        ''' model output with zero at every frequency. Traced through GetError with d1 = 0: a model
        ''' value of 0 gives 0, a value of 5 gives |0-5|/(0+5) = 1, and a value of -3 gives 3/(-3) =
        ''' -1. Any nonzero output thus yields an error of magnitude exactly one, whatever its size.
        ''' </summary>
        Private Shared Function Test_Case003(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{" &
                                                          "0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E" &
                                                          "},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E},{0E,0E}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' All entries here came from 0E tokens, so both Z and Zim are all zeros.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[0,(R)(C),(R)(C),0,0,T]"


            Dim cp As New clsChainProvider
            ' As in every case, the returned error list is not checked here. Judging whether
            ' values of 0, 1 or -1 count as a pass is left to whoever calls the TestFunction
            ' delegate.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 3.6846386047023581 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' Slots one and four are 0 and slot five is inf, so the same five values as Test_Case003
        ''' are passed. Test_Case006 uses the same five values and exactly the same reference list,
        ''' differing only by inf in place of the leading 0. Both cases therefore expect identical
        ''' impedances, and a divergence between their results points at how the first slot's 0 and
        ''' inf settings are handled.
        ''' </summary>
        Private Shared Function Test_Case004(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{6.26731222537390000E1,-3.95024863932744000E-11},{6.26731222537390000E1,-1.24917830242557000E-10},{6.2673122253739000" &
                                                          "0E1,-3.95024863932743900E-10},{6.26731222537390000E1,-1.24917830242557000E-9},{6.26731222537390000E1,-3.95024863932" &
                                                          "743700E-9},{6.26731222537390000E1,-1.24917830242557000E-8},{6.26731222537390000E1,-3.95024863932743800E-8},{6.267" &
                                                          "31222537390000E1,-1.24917830242557000E-7},{6.26731222537390000E1,-3.95024863932743700E-7},{6.26731222537389400E1,-1." &
                                                          "24917830242556800E-6},{6.26731222537386500E1,-3.95024863932740600E-6},{6.26731222537356200E1,-1.24917830242547100E-5" &
                                                          "},{6.26731222537053700E1,-3.95024863932431400E-5},{6.26731222534030500E1,-1.24917830241569600E-4},{6.26731222503792" &
                                                          "700E1,-3.95024863901518800E-4},{6.26731222201417100E1,-1.24917830143814500E-3},{6.26731219177661500E1,-3.95024860810" &
                                                          "234400E-3},{6.26731188940110200E1,-1.24917820368316600E-2},{6.26730886564859400E1,-3.95024551682104300E-2},{6.26727" &
                                                          "862838962400E1,-1.24916842827548800E-1},{6.26697628240487800E1,-3.94993641725609900E-1},{6.26395548056127700E1,-1.24" &
                                                          "819179004699900E0},{6.23401079580687500E1,-3.91930944457329000E0},{5.95864360414583900E1,-1.15877572920620400E1},{4." &
                                                          "45354699369790300E1,-2.31486117462176500E1},{2.22046331525511400E1,-2.18131483735611700E1},{7.71988757044588000E0,-1" &
                                                          ".40945236303977400E1},{1.30944611058244900E0,-6.14688940850291800E0},{1.42889555703207700E-1,-2.05468669644414600E0}" &
                                                          ",{1.44242247694982200E-2,-6.53680502152189200E-1},{1.44379329412221300E-3,-2.06837785540035500E-1},{1.44393055974749" &
                                                          "000E-4,-6.54118358360008700E-2},{1.44394428815187100E-5,-2.06851647494175100E-2},{1.44394566101041900E-6,-6.5412" &
                                                          "2742392769900E-3},{1.44394579829513800E-7,-2.06851786131038700E-3},{1.44394581201246400E-8,-6.54122786233645800E-4},{" &
                                                          "1.44394581340295400E-9,-2.06851787517409000E-4},{1.44394581361979400E-10,-6.54122786672055100E-5},{1.44394581324709" &
                                                          "900E-11,-2.06851787531272800E-5},{1.44394581417883600E-12,-6.54122786676438700E-6},{1.44394581290828600E-13,-2.0685" &
                                                          "1787531411600E-6}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' The reference real part starts near 62.67 and the imaginary part near -3.95E-11 at
            ' the lowest frequency. At the top of the range the real part is about 1.44E-13 and
            ' the imaginary part about -2.07E-6.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[0,(R)(C),(R)(C),0,inf,T]"


            Dim cp As New clsChainProvider
            ' PARAMS is identical to Test_Case003's, and only the last model slot differs (inf
            ' here, 0 there). Any difference between their results therefore comes from the chain
            ' each string produces, not from the numbers passed.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.0034824000091016534 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' The first three slots are filled and slots four and five are 0, giving seven values: the
        ''' first three pairs of the full model plus 2.5. Test_Case009 passes the same seven values
        ''' with inf instead of 0 in the last slot. The reference real part starts near 44.47 and
        ''' falls to about 3.28E-17 at the top of the range.
        ''' </summary>
        Private Shared Function Test_Case005(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{4.44691855817142700E1,-7.03265364469819000E-10},{4.44691855817142700E1,-2.22392035123308000E-9},{4.44691855817142700E" &
                                                          "1,-7.03265364469818300E-9},{4.44691855817142700E1,-2.22392035123308100E-8},{4.44691855817142700E1,-7.032653644698186" &
                                                          "00E-8},{4.44691855817142700E1,-2.22392035123307800E-7},{4.44691855817142600E1,-7.03265364469817900E-7},{4.446918558" &
                                                          "17141600E1,-2.22392035123307300E-6},{4.44691855817131600E1,-7.03265364469800700E-6},{4.44691855817031500E1,-2.223920" &
                                                          "35123252100E-5},{4.44691855816030000E1,-7.03265364468058000E-5},{4.44691855806016400E1,-2.22392035117741300E-4},{4.44" &
                                                          "691855705879800E1,-7.03265364293787900E-4},{4.44691854704514200E1,-2.22392034566651900E-3},{4.44691844690855900E1,-" &
                                                          "7.03265346866809500E-3},{4.44691744554299100E1,-2.22391979457720600E-2},{4.44690743191212200E1,-7.03263604173354700" &
                                                          "E-2},{4.44680729808481200E1,-2.22386468702524800E-1},{4.44580620788543100E1,-7.03089378433479100E-1},{4.4358200513" &
                                                          "8816700E1,-2.21836768984083400E0},{4.33837266922392400E1,-6.86092212479914500E0},{3.55703431847803400E1,-1.77870502" &
                                                          "950723200E1},{1.27076500542305000E1,-2.00763584108606300E1},{1.72578979265996800E0,-8.54630739367849000E0},{1.91466" &
                                                          "033697180300E-1,-2.80571075771688100E0},{2.36583545288049900E-2,-8.95979794054551000E-1},{2.95563820227322300E-3,-2.8" &
                                                          "4842955395366400E-1},{3.23022927576504400E-4,-9.02216758528999000E-2},{3.27500669075840900E-5,-2.85372530871176900E-" &
                                                          "2},{3.27981699009446700E-6,-9.02449370866447000E-3},{3.28030168010126500E-7,-2.85380254215439400E-3},{3.2803501860" &
                                                          "7682400E-8,-9.02451825854275000E-4},{3.28035503706142800E-9,-2.85380331889341500E-4},{3.28035552210863800E-10,-9.024" &
                                                          "51850418197000E-5},{3.28035557067902100E-11,-2.85380332666124800E-5},{3.28035557439555300E-12,-9.02451850663838000E" &
                                                          "-6},{3.28035557684384000E-13,-2.85380332673892900E-6},{3.28035558012951700E-14,-9.02451850666294000E-7},{3.28035552" &
                                                          "958914000E-15,-2.85380332673970800E-7},{3.28035570599571000E-16,-9.02451850666320000E-8},{3.28035551512074900E-17,-2" &
                                                          ".85380332673971200E-8}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' The leading entries have imaginary parts around -7.03E-10. GetError compares such
            ' values relative to their own sum, so a ratio is still produced even where the
            ' absolute values are tiny.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[(R)(C),(R)(C),(R)(C),0,0,T]"


            Dim cp As New clsChainProvider
            ' Case005 and Case009 share PARAMS and their model strings differ only in the last
            ' slot, so comparing their error lists isolates that slot's 0 versus inf setting.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 5.0336715925693472E-34 
            Dim PARAMS As Double() = {153.1,
                           0.00055,
                           75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' inf leads and slots four and five are 0, so five values are passed. Both the reference
        ''' string and PARAMS match Test_Case004's, so these two model strings must describe the
        ''' same impedance over the whole range for both cases to report small errors.
        ''' </summary>
        Private Shared Function Test_Case006(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{6.26731222537390000E1,-3.95024863932744000E-11},{6.26731222537390000E1,-1.24917830242557000E-10},{6.2673122253739000" &
                                                          "0E1,-3.95024863932743900E-10},{6.26731222537390000E1,-1.24917830242557000E-9},{6.26731222537390000E1,-3.95024863932" &
                                                          "743700E-9},{6.26731222537390000E1,-1.24917830242557000E-8},{6.26731222537390000E1,-3.95024863932743800E-8},{6.267" &
                                                          "31222537390000E1,-1.24917830242557000E-7},{6.26731222537390000E1,-3.95024863932743700E-7},{6.26731222537389400E1,-1." &
                                                          "24917830242556800E-6},{6.26731222537386500E1,-3.95024863932740600E-6},{6.26731222537356200E1,-1.24917830242547100E-5" &
                                                          "},{6.26731222537053700E1,-3.95024863932431400E-5},{6.26731222534030500E1,-1.24917830241569600E-4},{6.26731222503792" &
                                                          "700E1,-3.95024863901518800E-4},{6.26731222201417100E1,-1.24917830143814500E-3},{6.26731219177661500E1,-3.95024860810" &
                                                          "234400E-3},{6.26731188940110200E1,-1.24917820368316600E-2},{6.26730886564859400E1,-3.95024551682104300E-2},{6.26727" &
                                                          "862838962400E1,-1.24916842827548800E-1},{6.26697628240487800E1,-3.94993641725609900E-1},{6.26395548056127700E1,-1.24" &
                                                          "819179004699900E0},{6.23401079580687500E1,-3.91930944457329000E0},{5.95864360414583900E1,-1.15877572920620400E1},{4." &
                                                          "45354699369790300E1,-2.31486117462176500E1},{2.22046331525511400E1,-2.18131483735611700E1},{7.71988757044588000E0,-1" &
                                                          ".40945236303977400E1},{1.30944611058244900E0,-6.14688940850291800E0},{1.42889555703207700E-1,-2.05468669644414600E0}" &
                                                          ",{1.44242247694982200E-2,-6.53680502152189200E-1},{1.44379329412221300E-3,-2.06837785540035500E-1},{1.44393055974749" &
                                                          "000E-4,-6.54118358360008700E-2},{1.44394428815187100E-5,-2.06851647494175100E-2},{1.44394566101041900E-6,-6.5412" &
                                                          "2742392769900E-3},{1.44394579829513800E-7,-2.06851786131038700E-3},{1.44394581201246400E-8,-6.54122786233645800E-4},{" &
                                                          "1.44394581340295400E-9,-2.06851787517409000E-4},{1.44394581361979400E-10,-6.54122786672055100E-5},{1.44394581324709" &
                                                          "900E-11,-2.06851787531272800E-5},{1.44394581417883600E-12,-6.54122786676438700E-6},{1.44394581290828600E-13,-2.0685" &
                                                          "1787531411600E-6}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' The reference list equals Test_Case004's. Editing the numbers in one case without
            ' the other breaks that shared expectation.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[inf,(R)(C),(R)(C),0,0,T]"


            Dim cp As New clsChainProvider
            ' This key, with inf first and 0 in the last two slots, sits seventh in the Index
            ' array of GetTests, matching this function's seventh place in Functions.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 3.4847712560866523E-35 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' inf leads and slot four is 0, keeping pairs two, three and five plus 2.5; the seven
        ''' values equal Test_Case002's. The reference real part starts near 97.57, well above
        ''' Test_Case002's 42.69. Across the middle of the range the imaginary part dips to about
        ''' -16, recovers toward -9.3, then dips again before both parts fall off at high frequency.
        ''' </summary>
        Private Shared Function Test_Case007(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{9.75736670655064000E1,-2.20975875068972400E-9},{9.75736670655064000E1,-6.98787073166768800E-9},{9.75736670655064000E1," &
                                                          "-2.20975875068972200E-8},{9.75736670655064000E1,-6.98787073166769400E-8},{9.75736670655064000E1,-2.20975875068972400E" &
                                                          "-7},{9.75736670655064000E1,-6.98787073166769900E-7},{9.75736670655063000E1,-2.20975875068971400E-6},{9.7573667065505" &
                                                          "1000E1,-6.98787073166742100E-6},{9.75736670654928000E1,-2.20975875068887400E-5},{9.75736670653706000E1,-6.98787073164" &
                                                          "082600E-5},{9.75736670641485000E1,-2.20975875060479000E-4},{9.75736670519272000E1,-6.98787072898191000E-4},{9.75736" &
                                                          "669297146000E1,-2.20975874219658000E-3},{9.75736657075894000E1,-6.98787046309114000E-3},{9.75736534863402000E1,-2.209" &
                                                          "75790137635100E-2},{9.75735312743224000E1,-6.98784387411541100E-2},{9.75723092014837000E1,-2.20967382264365800E-1},{" &
                                                          "9.75600932052323000E1,-6.98518601667792100E-1},{9.74384046131117000E1,-2.20129872473959700E0},{9.626688212" &
                                                          "50533000E1,-6.72940985907343200E0},{8.78132438873364000E1,-1.59934851068753500E1},{6.99122064387129200E1,-1.522072" &
                                                          "93183065300E1},{6.34159605987853100E1,-9.34912624771874000E0},{5.98677983884321700E1,-1.34056397780890700E1},{4.4632" &
                                                          "5091436052300E1,-2.38240173347335800E1},{2.22066692233898800E1,-2.20363693950722700E1},{7.72003229442065700E0,-1.416" &
                                                          "35020415396200E1},{1.30946629995936500E0,-6.16869791762291400E0},{1.42891632319524700E-1,-2.06158322848378700E0},{1." &
                                                          "44244330146624600E-2,-6.55861380154001300E-1},{1.44381412448269500E-3,-2.07527439818221300E-1},{1.44395139069246400" &
                                                          "E-4,-6.56299236708760600E-2},{1.44396511915531000E-5,-2.07541301783355100E-2},{1.44396649201969200E-6,-6.5630362074" &
                                                          "4999700E-3},{1.44396662930499400E-7,-2.07541440420328700E-3},{1.44396664302234900E-8,-6.56303664585910100E-4},{1.443" &
                                                          "96664441290200E-9,-2.07541441806700100E-4},{1.44396664462981300E-10,-6.56303665024319500E-5},{1.44396664425590400E-1" &
                                                          "1,-2.07541441820564000E-5},{1.44396664519191000E-12,-6.56303665028703400E-6},{1.44396664391674300E-13,-2.075414418" &
                                                          "20702700E-6}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' These arrays are paired with freqs purely by index inside GetErrors. The reference
            ' list here must stay in the same lowest-to-highest order as the frequency list.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[inf,(R)(C),(R)(C),0,(R)(C),T]"


            Dim cp As New clsChainProvider
            ' The chain is rebuilt from Model on each call and handed, with PARAMS and the
            ' reference arrays, to GetErrors. The function adds nothing of its own to the error
            ' values.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 8.7118617925746831E-17 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           133.9,
                           0.0023,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' inf at slot one, 0 at slot four and inf at slot five, so five values are passed, the
        ''' same five as Test_Case003, Test_Case004 and Test_Case006. The reference real part starts
        ''' near 114.07 with an imaginary part near -5.44E-11. It ends near 2.89E-13 real and
        ''' -4.14E-6 imaginary.
        ''' </summary>
        Private Shared Function Test_Case008(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.14070381819580600E2,-5.43764695232332700E-11},{1.14070381819580600E2,-1.71953494812147300E-10},{1.14070381819580600" &
                                                          "E2,-5.43764695232332700E-10},{1.14070381819580600E2,-1.71953494812147300E-9},{1.14070381819580600E2,-5.4376469523233" &
                                                          "2600E-9},{1.14070381819580600E2,-1.71953494812147300E-8},{1.14070381819580600E2,-5.43764695232332500E-8},{1.14070381" &
                                                          "819580600E2,-1.71953494812147200E-7},{1.14070381819580600E2,-5.43764695232332600E-7},{1.14070381819580600E2,-1.7195" &
                                                          "3494812147200E-6},{1.14070381819580300E2,-5.43764695232330600E-6},{1.14070381819577400E2,-1.71953494812141000E-5},{1." &
                                                          "14070381819548900E2,-5.43764695232138400E-5},{1.14070381819264200E2,-1.71953494811535000E-4},{1.1407038181641560" &
                                                          "0E2,-5.43764695212968400E-4},{1.14070381787930400E2,-1.71953494750911800E-3},{1.14070381503077700E2,-5.43764693295" &
                                                          "896700E-3},{1.14070378654552300E2,-1.71953488688601500E-2},{1.14070350169307500E2,-5.43764501588875800E-2},{1.1407" &
                                                          "0065317928300E2,-1.71952882459889100E-1},{1.14067216910963300E2,-5.43745331623822200E-1},{1.14038743519850500E2,-1.7" &
                                                          "1892282889487200E0},{1.13755073360317800E2,-5.41835677702486200E0},{1.11020797439565800E2,-1.66056665442908200E1},{9" &
                                                          ".10719821899434000E1,-4.03833314548247000E1},{4.50287949080704800E1,-4.41214058384798100E1},{1.5437667971430740" &
                                                          "0E1,-2.82011871800629300E1},{2.61916914344733300E0,-1.22938744926718600E1},{2.85811911625829800E-1,-4.10933139081034" &
                                                          "500E0},{2.88517791596928400E-2,-1.30734552327537800E0},{2.88792004468493900E-3,-4.13670606263804300E-1},{2.88819462" &
                                                          "535616600E-4,-1.30822099469033500E-1},{2.88822208710688700E-5,-4.13698322553445200E-2},{2.88822483331813200E-6,-1.308" &
                                                          "22976034671100E-2},{2.88822510794047000E-7,-4.13698599750988600E-3},{2.88822513539030100E-8,-1.30822984800437100E-3}" &
                                                          ",{2.88822513813875400E-9,-4.13698602522967600E-4},{2.88822513851822400E-10,-1.30822984888094900E-4},{2.8882251381116" &
                                                          "4900E-11,-4.13698602550687500E-5},{2.88822513997512100E-12,-1.30822984888971300E-5},{2.88822513658698900E-13,-4.13698" &
                                                          "602550964900E-6}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' As in the other cases, real and imaginary parts are kept apart here and recombined
            ' per frequency inside GetErrors.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[inf,(R)(C),(R)(C),0,inf,T]"


            Dim cp As New clsChainProvider
            ' Of the cases that pass these same five values, this one is the only one with inf in
            ' both the first and last slots.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 2.7538689224365302E-31 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' Three filled slots, 0 at slot four and inf at slot five. PARAMS equals Test_Case005's
        ''' seven values, so this pair of cases differs only in the final slot token. The reference
        ''' real part starts near 99.04 and the imaginary part near -6.06E-10.
        ''' </summary>
        Private Shared Function Test_Case009(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{9.90373882741641000E1,-6.05691207732379800E-10},{9.90373882741641000E1,-1.91536377517250600E-9},{9.90373882741641000E1," &
                                                          "-6.05691207732378100E-9},{9.90373882741641000E1,-1.91536377517250900E-8},{9.90373882741641000E1,-6.05691207732377400" &
                                                          "E-8},{9.90373882741641000E1,-1.91536377517250700E-7},{9.90373882741641000E1,-6.05691207732379000E-7},{9.903738827416" &
                                                          "40000E1,-1.91536377517250300E-6},{9.90373882741632000E1,-6.05691207732365200E-6},{9.90373882741550000E1,-1.91536377" &
                                                          "517205100E-5},{9.90373882740735000E1,-6.05691207730940000E-5},{9.90373882732590000E1,-1.91536377512700800E-4},{9.903" &
                                                          "73882651132000E1,-6.05691207588506600E-4},{9.90373881836556000E1,-1.91536377062291000E-3},{9.90373873690791000E1,-6." &
                                                          "05691193345279200E-3},{9.90373792233159000E1,-1.91536332021256300E-2},{9.90372977658889000E1,-6.05689769026009700E-2}" &
                                                          ",{9.90364832120645000E1,-1.91531828032424400E-1},{9.90283397178415000E1,-6.05547373327844700E-1},{9.89471086594539000" &
                                                          "E1,-1.91082572159376300E0},{9.81546809560732000E1,-5.91661099598986000E0},{9.18157310266506000E1,-1.55268232460610900" &
                                                          "E1},{7.32614109481998600E1,-1.99627856465841400E1},{6.17740661851514700E1,-1.86419014841168400E1},{4.50725871469256" &
                                                          "700E1,-2.58872424838595200E1},{2.22311862977225500E1,-2.27316377723314500E1},{7.72270889472743900E0,-1.43795387704854" &
                                                          "700E1},{1.30977274319438700E0,-6.23711324308182100E0},{1.42922798883290200E-1,-2.08322339993938200E0},{1.442755516887" &
                                                          "81700E-2,-6.62704783233236100E-1},{1.44412639518985900E-3,-2.09691519615605400E-1},{1.44426366693129700E-4,-6.631426" &
                                                          "59719930600E-2},{1.44427739594734200E-5,-2.09705382211424000E-2},{1.44427876886704100E-6,-6.63147043955621400E-3},{1." &
                                                          "44427890615788300E-7,-2.09705520854704800E-3},{1.44427891987570800E-8,-6.63147087798526600E-4},{1.44427892126645200E" &
                                                          "-9,-2.09705522241139300E-4},{1.44427892148362400E-10,-6.63147088236956000E-5},{1.44427892110587800E-11,-2.097055222" &
                                                          "55003800E-5},{1.44427892205524800E-12,-6.63147088241340000E-6},{1.44427892076560700E-13,-2.09705522255142500E-6}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' Reference imaginary parts here are all negative. GetError's result for them
            ' therefore carries the sign of the sum of reference and model values.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[(R)(C),(R)(C),(R)(C),0,inf,T]"


            Dim cp As New clsChainProvider
            ' The model string must stay equal to the key at the tenth position of Index in
            ' GetTests.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.004301992951918495 
            Dim PARAMS As Double() = {153.1,
                           0.00055,
                           75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' 0 at slot one with the other four slots filled, giving nine values: the full model
        ''' without its first pair (153.1 and 0.00055). Test_Case015 passes the same nine values
        ''' with inf leading. The reference real part starts near 104.99, and the imaginary part has
        ''' a bump of about -6.97 in the mid range before rising again.
        ''' </summary>
        Private Shared Function Test_Case010(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.04987923251008900E2,-1.10419023495093600E-9},{1.04987923251008900E2,-3.49175611256142800E-9},{1.04987923251008900E2" &
                                                          ",-1.10419023495093600E-8},{1.04987923251008900E2,-3.49175611256141600E-8},{1.04987923251008900E2,-1.10419023495093500" &
                                                          "E-7},{1.04987923251008900E2,-3.49175611256141900E-7},{1.04987923251008900E2,-1.10419023495092800E-6},{1.0498792325100" &
                                                          "8000E2,-3.49175611256122300E-6},{1.04987923251000500E2,-1.10419023495029300E-5},{1.04987923250924500E2,-3.4917561125" &
                                                          "4095400E-5},{1.04987923250164700E2,-1.10419023488619200E-4},{1.04987923242567200E2,-3.49175611051378600E-4},{1.04987" &
                                                          "923166591700E2,-1.10419022847568400E-3},{1.04987922406836200E2,-3.49175590779571300E-3},{1.04987914809286300E2,-1.10" &
                                                          "418958742524300E-2},{1.04987838834230600E2,-3.49173563610953300E-2},{1.04987079127923900E2,-1.10412548615313500E-1},{" &
                                                          "1.04979486487462600E2,-3.48970965940126200E-1},{1.04903999758952800E2,-1.09775285009664600E0},{1.041906593390030" &
                                                          "00E2,-3.29836879320938600E0},{9.96732197521162000E1,-6.96524202850266600E0},{9.27245085443114000E1,-5.171265874328" &
                                                          "61900E0},{9.08786920350151000E1,-2.20472174915003500E0},{9.06499882575858000E1,-1.74616971980668800E0},{9.04956085259" &
                                                          "842000E1,-3.83620859159391000E0},{8.91901544574185000E1,-1.14324943448140400E1},{7.79629012696466500E1,-3.14568657199" &
                                                          "835300E1},{3.45156030116727900E1,-4.40192385452326600E1},{5.25126630742236200E0,-2.11773221462553600E1},{5.54013923" &
                                                          "053930300E-1,-7.06521970930803800E0},{5.57078419619470000E-2,-2.24657606016129900E0},{5.57386734928710900E-3,-7.1082" &
                                                          "2883493730000E-1},{5.57417585230826600E-4,-2.24794372696703300E-1},{5.57420670448741100E-5,-7.10866157091522900E-2}," &
                                                          "{5.57420978971635800E-6,-2.24795741204516700E-2},{5.57421009822044900E-7,-7.10866589854110800E-3},{5.57421012908985200" &
                                                          "E-8,-2.24795754889679100E-3},{5.57421013221235500E-9,-7.10866594181739400E-4},{5.57421013156183400E-10,-2.2479575502" &
                                                          "6530600E-4},{5.57421013373023800E-11,-7.10866594225015400E-5},{5.57421012695397400E-12,-2.24795755027899400E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' Reference and model are compared point by point over the same frequencies, so the
            ' number of parsed pairs must not fall short of the frequency list length.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[0,(R)(C),(R)(C),(R)(C),(R)(C),T]"


            Dim cp As New clsChainProvider
            ' Nine values follow, two for each of the four (R)(C) tokens plus one.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.077002847895325242 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           133.9,
                           0.0023,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' 0 at slots one and five with three filled pairs in slots two to four, giving seven
        ''' values that end in 69.6, 0.00000017 and 2.5. Test_Case012, Test_Case014 and Test_Case016
        ''' use the same seven values. The reference real part starts near 90.65 with an imaginary
        ''' part of only about -3.66E-12.
        ''' </summary>
        Private Shared Function Test_Case011(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{9.06524432209222000E1,-3.65571350409249900E-12},{9.06524432209222000E1,-1.15603811459675800E-11},{9.06524432209222" &
                                                          "000E1,-3.65571350409249900E-11},{9.06524432209222000E1,-1.15603811459675800E-10},{9.06524432209222000E1,-3.655713504" &
                                                          "09250100E-10},{9.06524432209222000E1,-1.15603811459675800E-9},{9.06524432209222000E1,-3.65571350409249900E-9},{9.065" &
                                                          "24432209222000E1,-1.15603811459675700E-8},{9.06524432209222000E1,-3.65571350409250100E-8},{9.06524432209222000E1,-1" &
                                                          ".15603811459675800E-7},{9.06524432209222000E1,-3.65571350409250000E-7},{9.06524432209222000E1,-1.15603811459675800E-" &
                                                          "6},{9.06524432209221000E1,-3.65571350409249300E-6},{9.06524432209208000E1,-1.15603811459674000E-5},{9.06524432209075" &
                                                          "000E1,-3.65571350409190600E-5},{9.06524432207748000E1,-1.15603811459487700E-4},{9.06524432194480000E1,-3.65571350403" &
                                                          "304800E-4},{9.06524432061799000E1,-1.15603811440875700E-3},{9.06524430734994000E1,-3.65571349814742300E-3},{9.065244" &
                                                          "17466938000E1,-1.15603809579677600E-2},{9.06524284786400000E1,-3.65571290958496900E-2},{9.06522957983155000E1,-1.156" &
                                                          "03623460162100E-1},{9.06509690164311000E1,-3.65565405429639300E-1},{9.06377033333328000E1,-1.15585014534570600E0},{9" &
                                                          ".05052597304303000E1,-3.64977808024011000E0},{8.92018056390577000E1,-1.13753897353097400E1},{7.79722632027486900E1,-" &
                                                          "3.14436374141933800E1},{3.45179269579780300E1,-4.40187134317410200E1},{5.25143186135036100E0,-2.11772895349050700E1}" &
                                                          ",{5.54028201490590900E-1,-7.06520083439731800E0},{5.57092436925786300E-2,-2.24656972535668400E0},{5.57400725754922700E" &
                                                          "-3,-7.10820868342427700E-1},{5.57431573405276900E-4,-2.24793735072203700E-1},{5.57434658358101500E-5,-7.1086414062633" &
                                                          "7600E-2},{5.57434966855262300E-6,-2.24795103538457600E-2},{5.57434997704997400E-7,-7.10864573375783100E-3},{5.57435" &
                                                          "000789971100E-8,-2.24795117223204300E-3},{5.57435001098468300E-9,-7.10864577703279800E-4},{5.57435001129318000E-10,-2" &
                                                          ".24795117360051800E-4},{5.57435001132403000E-11,-7.10864577746554900E-5},{5.57435001132711100E-12,-2.24795117361420" &
                                                          "300E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' The low-frequency imaginary values here are of order 1E-12, the smallest leading
            ' imaginary values among these cases, and they are compared relatively like every
            ' other point.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[0,(R)(C),(R)(C),(R)(C),0,T]"


            Dim cp As New clsChainProvider
            ' Among the four cases sharing these seven values, this one has 0 at both ends of the
            ' slot list.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.00020670502162472359 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' 0 first, three filled pairs and inf last, with the same seven values as Test_Case011.
        ''' The reference list holds the same values as Test_Case014's, whose model has inf first
        ''' and 0 last instead. Those two strings must therefore yield the same impedance for both
        ''' cases to report small errors.
        ''' </summary>
        Private Shared Function Test_Case012(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.14325190683648700E2,-2.00872711795690800E-11},{1.14325190683648700E2,-6.35215289048954300E-11},{1.14325190683648700E2" &
                                                          ",-2.00872711795690800E-10},{1.14325190683648700E2,-6.35215289048954400E-10},{1.14325190683648700E2,-2.0087271179569" &
                                                          "0800E-9},{1.14325190683648700E2,-6.35215289048954400E-9},{1.14325190683648700E2,-2.00872711795690800E-8},{1.1432519" &
                                                          "0683648700E2,-6.35215289048954200E-8},{1.14325190683648700E2,-2.00872711795690800E-7},{1.14325190683648700E2,-6.352152" &
                                                          "89048953700E-7},{1.14325190683648600E2,-2.00872711795689300E-6},{1.14325190683647300E2,-6.35215289048910000E-6},{1.14" &
                                                          "325190683634300E2,-2.00872711795549300E-5},{1.14325190683503400E2,-6.35215289044475300E-5},{1.14325190682194800E2,-2." &
                                                          "00872711781526600E-4},{1.14325190669110100E2,-6.35215288601044700E-4},{1.14325190538261700E2,-2.00872710379273000E-3}" &
                                                          ",{1.14325189229778000E2,-6.35215244257894500E-3},{1.14325176144954000E2,-2.00872570154059600E-2},{1.14325045298014400" &
                                                          "E2,-6.35210809990899800E-2},{1.14323736958518800E2,-2.00858549149291500E-1},{1.14310666539227200E2,-6.3476786238117" &
                                                          "0800E-1},{1.14181245621919000E2,-1.99471444743690700E0},{1.13002534388571000E2,-5.94777557083579600E0},{1.0674932930" &
                                                          "9463700E2,-1.31486157188911300E1},{9.61049571514615000E1,-2.06604855707947000E1},{7.81750398440515700E1,-3.68596418" &
                                                          "308199200E1},{3.36602553715417000E1,-4.48476370863676800E1},{5.14698630668975700E0,-2.12499100923597600E1},{5.4421016" &
                                                          "2590404300E-1,-7.08482831420766200E0},{5.47377328637267800E-2,-2.25273086910042400E0},{5.47696509823969400E-3,-7.127" &
                                                          "68025378215700E-1},{5.47728453038377300E-4,-2.25409444177480700E-1},{5.47731647611252500E-5,-7.12811172415377000E-2}," &
                                                          "{5.47731967071054900E-6,-2.25410808692334500E-2},{5.47731999017062400E-7,-7.12811603915572400E-3},{5.47732002211662300" &
                                                          "E-8,-2.25410822337577300E-3},{5.47732002531176900E-9,-7.12811608230577400E-4},{5.47732002562979000E-10,-2.2541082247" &
                                                          "4029700E-4},{5.47732002566587300E-11,-7.12811608273727700E-5},{5.47732002563865000E-12,-2.25410822475394300E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' Because this reference list matches Test_Case014's, a change to either list should
            ' be mirrored in the other to keep that expectation.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[0,(R)(C),(R)(C),(R)(C),inf,T]"


            Dim cp As New clsChainProvider
            ' The key at position thirteen of the Index array in GetTests is this exact string.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.22163884193859397 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' Four filled slots and 0 in slot five, giving nine values: the full model's first four
        ''' pairs plus 2.5. Test_Case017 uses the same nine values with inf in slot five. The
        ''' reference real part starts near 105.73 and the imaginary part near -3.00E-10.
        ''' </summary>
        Private Shared Function Test_Case013(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.05733927419255200E2,-3.00265999588603900E-10},{1.05733927419255200E2,-9.49524462607168000E-10},{1.05733927419255200E2" &
                                                          ",-3.00265999588604700E-9},{1.05733927419255200E2,-9.49524462607170000E-9},{1.05733927419255200E2,-3.00265999588603600" &
                                                          "E-8},{1.05733927419255200E2,-9.49524462607171000E-8},{1.05733927419255200E2,-3.00265999588604700E-7},{1.0573392741925" &
                                                          "5100E2,-9.49524462607167000E-7},{1.05733927419254600E2,-3.00265999588591600E-6},{1.05733927419249300E2,-9.49524462606" &
                                                          "812000E-6},{1.05733927419197000E2,-3.00265999587464800E-5},{1.05733927418673700E2,-9.49524462571116000E-5},{1.0573392" &
                                                          "7413439400E2,-3.00265999474578200E-4},{1.05733927361097300E2,-9.49524459001305000E-4},{1.05733926837675700E2,-3.00" &
                                                          "265988185852800E-3},{1.05733921603463100E2,-9.49524102020629000E-3},{1.05733869261535300E2,-3.00264859317768100E-2},{" &
                                                          "1.05733345862176800E2,-9.49488405324802000E-2},{1.05728113859786900E2,-3.00152015886006700E-1},{1.056759921936162" &
                                                          "00E2,-9.45932404898707000E-1},{1.05173877711598700E2,-2.89285381353660500E0},{1.01533044410243400E2,-6.890669088869" &
                                                          "62700E0},{9.37274420533274000E1,-6.48837026106285600E0},{9.09747890536109000E1,-3.53381370929544400E0},{9.049707783" &
                                                          "46366000E1,-4.41844194125310700E0},{8.91574136625213000E1,-1.16123739293309700E1},{7.79337986910029900E1,-3.14988138" &
                                                          "859924700E1},{3.45082693838635400E1,-4.40209333694041800E1},{5.25074246092259100E0,-2.11774266421724800E1},{5.539687" &
                                                          "45020540400E-1,-7.06527954019284200E0},{5.57034069140265300E-2,-2.24659613039334100E0},{5.57342468380944700E-3,-7.10" &
                                                          "829267693416300E-1},{5.57373327088064800E-4,-2.24796392745121300E-1},{5.57376413146612500E-5,-7.10872545421045400E-2}" &
                                                          ",{5.57376721753606600E-6,-2.24797761383566100E-2},{5.57376752614337200E-7,-7.10872978224943900E-3},{5.5737675570257870" &
                                                          "0E-8,-2.24797775070034800E-3},{5.57376756018081600E-9,-7.10872982552985400E-4},{5.57376755996397500E-10,-2.24797775" &
                                                          "206899400E-4},{5.57376755969292300E-11,-7.10872982596265700E-5},{5.57376755393310000E-12,-2.24797775208268300E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' As elsewhere, this split just feeds GetErrors, which rebuilds each point as Complex
            ' before comparing.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[(R)(C),(R)(C),(R)(C),(R)(C),0,T]"


            Dim cp As New clsChainProvider
            ' Nine values follow in the full model's order, minus the fifth pair (133.9 and
            ' 0.0023).
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.0043020370847317915 
            Dim PARAMS As Double() = {153.1,
                           0.00055,
                           75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' inf first, three filled pairs and 0 last, with the same seven values as Test_Case011.
        ''' The reference values are identical to Test_Case012's, so these two cases check that the
        ''' two model strings agree.
        ''' </summary>
        Private Shared Function Test_Case014(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.14325190683648700E2,-2.00872711795690800E-11},{1.14325190683648700E2,-6.35215289048954300E-11},{1.14325190683648700E2" &
                                                          ",-2.00872711795690800E-10},{1.14325190683648700E2,-6.35215289048954400E-10},{1.14325190683648700E2,-2.0087271179569" &
                                                          "0800E-9},{1.14325190683648700E2,-6.35215289048954400E-9},{1.14325190683648700E2,-2.00872711795690800E-8},{1.1432519" &
                                                          "0683648700E2,-6.35215289048954200E-8},{1.14325190683648700E2,-2.00872711795690800E-7},{1.14325190683648700E2,-6.352152" &
                                                          "89048953700E-7},{1.14325190683648600E2,-2.00872711795689300E-6},{1.14325190683647300E2,-6.35215289048910000E-6},{1.14" &
                                                          "325190683634300E2,-2.00872711795549300E-5},{1.14325190683503400E2,-6.35215289044475300E-5},{1.14325190682194800E2,-2." &
                                                          "00872711781526600E-4},{1.14325190669110100E2,-6.35215288601044700E-4},{1.14325190538261700E2,-2.00872710379273000E-3}" &
                                                          ",{1.14325189229778000E2,-6.35215244257894500E-3},{1.14325176144954000E2,-2.00872570154059600E-2},{1.14325045298014400" &
                                                          "E2,-6.35210809990899800E-2},{1.14323736958518800E2,-2.00858549149291500E-1},{1.14310666539227200E2,-6.3476786238117" &
                                                          "0800E-1},{1.14181245621919000E2,-1.99471444743690700E0},{1.13002534388571000E2,-5.94777557083579600E0},{1.06749329309" &
                                                          "463700E2,-1.31486157188911300E1},{9.61049571514615000E1,-2.06604855707947000E1},{7.81750398440515700E1,-3.68596418308" &
                                                          "199200E1},{3.36602553715417000E1,-4.48476370863676800E1},{5.14698630668975700E0,-2.12499100923597600E1},{5.4421016259" &
                                                          "0404300E-1,-7.08482831420766200E0},{5.47377328637267800E-2,-2.25273086910042400E0},{5.47696509823969400E-3,-7.127680" &
                                                          "25378215700E-1},{5.47728453038377300E-4,-2.25409444177480700E-1},{5.47731647611252500E-5,-7.12811172415377000E-2},{5.4" &
                                                          "7731967071054900E-6,-2.25410808692334500E-2},{5.47731999017062400E-7,-7.12811603915572400E-3},{5.47732002211662300E-" &
                                                          "8,-2.25410822337577300E-3},{5.47732002531176900E-9,-7.12811608230577400E-4},{5.47732002562979000E-10,-2.2541082247402" &
                                                          "9700E-4},{5.47732002566587300E-11,-7.12811608273727700E-5},{5.47732002563865000E-12,-2.25410822475394300E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' The imaginary parts here climb in magnitude to about -44.8 before falling off, so
            ' the relative imaginary error is largest in relative terms at the low- and
            ' high-frequency ends, where the values are smallest.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[inf,(R)(C),(R)(C),(R)(C),0,T]"


            Dim cp As New clsChainProvider
            ' The key at position fifteen of the Index array in GetTests matches this string.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 2.4453893541120275E-12 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' inf first with four filled slots, using the same nine values as Test_Case010. The
        ''' reference real part starts near 127.79 and ends near 5.48E-12. The imaginary part ends
        ''' near -2.25E-5.
        ''' </summary>
        Private Shared Function Test_Case015(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.27790378289727700E2,-1.05233488547219300E-9},{1.27790378289727700E2,-3.32777509934456800E-9},{1.27790378289727700E2," &
                                                          "-1.05233488547219800E-8},{1.27790378289727700E2,-3.32777509934456500E-8},{1.27790378289727700E2,-1.0523348854721910" &
                                                          "0E-7},{1.27790378289727700E2,-3.32777509934456500E-7},{1.27790378289727700E2,-1.05233488547218200E-6},{1.2779037828" &
                                                          "9726900E2,-3.32777509934437900E-6},{1.27790378289719800E2,-1.05233488547158100E-5},{1.27790378289648500E2,-3.32777509" &
                                                          "932534400E-5},{1.27790378288935300E2,-1.05233488541138100E-4},{1.27790378281803900E2,-3.32777509742165300E-4},{1.277" &
                                                          "90378210488400E2,-1.05233487939142600E-3},{1.27790377497333400E2,-3.32777490705382400E-3},{1.27790370365788300E2,-1." &
                                                          "05233427739582200E-2},{1.27790299050753800E2,-3.32775587038342800E-2},{1.27789585941988700E2,-1.05227408138170300E-1}" &
                                                          ",{1.27782459010067000E2,-3.32585332402507600E-1},{1.27711602832279100E2,-1.04628973038728000E0},{1.27042059064972700" &
                                                          "E2,-3.14618204665763000E0},{1.22803414579345300E2,-6.69680514963632600E0},{1.16279006279502600E2,-5.37290472671755000" &
                                                          "E0},{1.14421991998901400E2,-3.72194796848406000E0},{1.13037177347127900E2,-6.51298547359801000E0},{1.06744933668102" &
                                                          "300E2,-1.33386688890797600E1},{9.60930527010278000E1,-2.07175705418716300E1},{7.81656787051703400E1,-3.687287019186" &
                                                          "17100E1},{3.36579314249982100E1,-4.48481621997675800E1},{5.14682075276174900E0,-2.12499427037100400E1},{5.44195884153" &
                                                          "746000E-1,-7.08484718911837400E0},{5.47363311330950600E-2,-2.25273720390504000E0},{5.47682518997788600E-3,-7.1277004" &
                                                          "0529518500E-1},{5.47714464863860400E-4,-2.25410081801980300E-1},{5.47717659702129400E-5,-7.12813188880562400E-2},{5.4" &
                                                          "7717979188476500E-6,-2.25411446358393400E-2},{5.47718011138440000E-7,-7.12813620393901200E-3},{5.47718014332933200E-" &
                                                          "8,-2.25411460004052000E-3},{5.47718014644099300E-9,-7.12813624709036600E-4},{5.47718014673914800E-10,-2.2541146014050" &
                                                          "8600E-4},{5.47718014741677500E-11,-7.12813624752189100E-5},{5.47718014131813700E-12,-2.25411460141873200E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' These arrays pair one-to-one with freqs, in order, inside GetErrors.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[inf,(R)(C),(R)(C),(R)(C),(R)(C),T]"


            Dim cp As New clsChainProvider
            ' Nine values, two per (R)(C) token plus one, matching Test_Case010's list exactly.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.00020816678752726068 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           133.9,
                           0.0023,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' inf in slots one and five with three filled pairs between them, using the same seven
        ''' values as Test_Case011. The reference real part starts near 136.57, the highest leading
        ''' value among these cases, with an imaginary part near -3.21E-11.
        ''' </summary>
        Private Shared Function Test_Case016(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.36569288319624600E2,-3.21401904362447500E-11},{1.36569288319624600E2,-1.01636206210094100E-10},{1.36569288319624600E2" &
                                                          ",-3.21401904362447600E-10},{1.36569288319624600E2,-1.01636206210094200E-9},{1.36569288319624600E2,-3.21401904362447" &
                                                          "500E-9},{1.36569288319624600E2,-1.01636206210094100E-8},{1.36569288319624600E2,-3.21401904362447500E-8},{1.36569288" &
                                                          "319624600E2,-1.01636206210094100E-7},{1.36569288319624600E2,-3.21401904362447400E-7},{1.36569288319624600E2,-1.01636" &
                                                          "206210094100E-6},{1.36569288319624400E2,-3.21401904362446000E-6},{1.36569288319622700E2,-1.01636206210089200E-5},{1.3" &
                                                          "6569288319604100E2,-3.21401904362289200E-5},{1.36569288319417800E2,-1.01636206209592400E-4},{1.36569288317556000E2,-3." &
                                                          "21401904346580300E-4},{1.36569288298938000E2,-1.01636206159918200E-3},{1.36569288112757600E2,-3.21401902775737900E-3}" &
                                                          ",{1.36569286250954400E2,-1.01636201192479000E-2},{1.36569267632932800E2,-3.21401745691611000E-2},{1.36569081453830000" &
                                                          "E2,-1.01635704451661900E-1},{1.36567219774001900E2,-3.21386038255933700E-1},{1.36548614088887900E2,-1.01586061249083" &
                                                          "300E0},{1.36363661644439100E2,-3.19825004178272800E0},{1.34618076080315600E2,-9.69123020215488000E0},{1.235613656846860" &
                                                          "00E2,-2.23391924681516700E1},{1.02971623479627700E2,-2.99804058451820200E1},{7.83780386303400000E1,-4.22754994743938" &
                                                          "700E1},{3.28025836593000100E1,-4.56765607636956400E1},{5.04254075202929300E0,-2.13225306498140600E1},{5.34392123690217" &
                                                          "500E-1,-7.10445579401800800E0},{5.37662220348749000E-2,-2.25889201284416500E0},{5.37992293893015900E-3,-7.14715182414" &
                                                          "003900E-1},{5.38025332671477800E-4,-2.26025153282757700E-1},{5.38028636864403600E-5,-7.14758204204416400E-2},{5.380289" &
                                                          "67286847300E-6,-2.26026513846211200E-2},{5.38029000329127500E-7,-7.14758634455362000E-3},{5.38029003633361800E-8,-2.2" &
                                                          "6026527451950200E-3},{5.38029003963885600E-9,-7.14758638757874700E-4},{5.38029003996639400E-10,-2.26026527588007700E-" &
                                                          "4},{5.38029004000771800E-11,-7.14758638800900000E-5},{5.38029003995881000E-12,-2.26026527589368300E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' Real and imaginary arrays are passed separately and indexed by frequency position in
            ' GetErrors.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[inf,(R)(C),(R)(C),(R)(C),inf,T]"


            Dim cp As New clsChainProvider
            ' Seven values follow, the same list as Test_Case011, Test_Case012 and Test_Case014.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 0.00041123521803145892 
            Dim PARAMS As Double() = {75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function
        ''' <summary>
        ''' Four filled slots with inf in slot five; it is the last entry in both arrays of
        ''' GetTests. It uses the same nine values as Test_Case013. The reference real part starts
        ''' near 128.49 and ends near 5.48E-12, with the imaginary part ending near -2.25E-5.
        ''' </summary>
        Private Shared Function Test_Case017(freqs As List(Of Double)) As List(Of Complex)
            '-------Direct copy  OR - the header stuff ---------------- 
            '----------------------- START OF TESTCASE --------------------------------------- 
            Dim MathematicaZ = FromMathematicaComplexList("{{1.28491525729531400E2,-2.96683615415948700E-10},{1.28491525729531400E2,-9.38195969167848000E-10},{1.28491525729531400E2" &
                                                          ",-2.96683615415949600E-9},{1.28491525729531400E2,-9.38195969167845000E-9},{1.28491525729531400E2,-2.96683615415949900" &
                                                          "E-8},{1.28491525729531400E2,-9.38195969167845000E-8},{1.28491525729531400E2,-2.96683615415947400E-7},{1.28491525729" &
                                                          "531400E2,-9.38195969167839000E-7},{1.28491525729530900E2,-2.96683615415938200E-6},{1.28491525729526000E2,-9.38195969" &
                                                          "167505000E-6},{1.28491525729477000E2,-2.96683615414884400E-5},{1.28491525728987700E2,-9.38195969134183000E-5},{1.2849" &
                                                          "1525724093100E2,-2.96683615309511600E-4},{1.28491525675147200E2,-9.38195965801980000E-4},{1.28491525185688900E2,-2.966" &
                                                          "83604772165500E-3},{1.28491520291108200E2,-9.38195632582029000E-3},{1.28491471345485700E2,-2.96682551041828700E-2},{" &
                                                          "1.28490981907868100E2,-9.38162311868972000E-2},{1.28486089391541300E2,-2.96577218554357300E-1},{1.284373495006949" &
                                                          "00E2,-9.34843017733125000E-1},{1.27967791624361600E2,-2.86434400528814900E0},{1.245608483150042" &
                                                          "00E2,-6.95165767058752400E0},{1.17163055611278400E2,-7.71234812119350400E0},{1.13417594206432600E2,-8.21332560685583" &
                                                          "000E0},{1.06763388915197700E2,-1.39312993397502900E1},{9.60595162546683000E1,-2.08974053822074800E1},{7.8136578630140" &
                                                          "4900E1,-3.69148185085256300E1},{3.36505977964347500E1,-4.48498570236528800E1},{5.14629690626198200E0,-2.1250047199627" &
                                                          "1500E1},{5.44150706120354800E-1,-7.08490702000318300E0},{5.47318960851743700E-2,-2.25275727413708300E0},{5.47638252450" &
                                                          "005700E-3,-7.12776424729205000E-1},{5.47670206721126500E-4,-2.25412101850398400E-1},{5.47673402400139500E-5,-7.128195" &
                                                          "77210085200E-2},{5.47673721970100200E-6,-2.25413466537442800E-2},{5.47673753928130200E-7,-7.12820008764734000E-3},{5" &
                                                          ".47673757120021400E-8,-2.25413480184407700E-3},{5.47673757457208400E-9,-7.12820013080282600E-4},{5.47673757459918900" &
                                                          "E-10,-2.25413480320877400E-4},{5.47673757337946100E-11,-7.12820013123439500E-5},{5.47673756999132900E-12,-2.25413480" &
                                                          "322242100E-5}}")
            '----------------------- END OF TESTCASE --------------------------------------- 


            '-----If the chain is scaled use the line below. --------------------------------------- 
            Dim Z = (From c In MathematicaZ Select c.Real).ToArray
            ' The parsed pairs are split here and recombined per frequency inside GetErrors.
            Dim Zim = (From c In MathematicaZ Select c.Imaginary).ToArray
            '--------FINISH------------------------------------------------------------------------ 


            '--------Direct copy --------------- 
            '----------------------- START OF MODEL -------------------------------------- 
            Dim Model As String = "Tlmx[(R)(C),(R)(C),(R)(C),(R)(C),inf,T]"


            Dim cp As New clsChainProvider
            ' Nine values follow, two per (R)(C) token plus one, the same list as Test_Case013.
            Dim TestChain As Chain = cp.ChainFromString(Model)

            'resnorm = 7.0726234123528966E-19 
            Dim PARAMS As Double() = {153.1,
                           0.00055,
                           75.7,
                           0.0000016,
                           52.4,
                           0.000037,
                           69.6,
                           0.00000017,
                           2.5}                 '----------------------- END OF MODEL -------------------------------------- 

            '----------CHANGE -------------------- 
            Return GetErrors(freqs, TestChain, PARAMS, Z, Zim)
        End Function


#Region "Helper Fnc"
        ''' <summary>
        ''' Parses text of the form {{re,im},{re,im},...} into Complex values in written order. It
        ''' relies on an exact layout: two braces at each end, no spaces, and pairs separated by
        ''' exactly },{. Example: {{1.5E0,-2E-1},{0E,3E0}} becomes (1.5, -0.2) and (0, 3). Here 0E
        ''' takes the zero branch, and 3E0 is parsed because it ends in E0 rather than 0E.
        ''' </summary>
        Private Shared Function FromMathematicaComplexList(data As String) As List(Of Complex)
            ' Removes the leading {{ and trailing }}, because Substring(2, Length - 4) keeps only
            ' the middle. For {{1,2},{3,4}} (13 characters) this is Substring(2, 9), which gives
            ' 1,2},{3,4. Input shorter than four characters gives a negative length, and Substring
            ' throws.
            data = data.Substring(2, data.Length - 4)
            ' Splitting on the three-character separator },{ yields one re,im string per point.
            ' StringSplitOptions.None keeps empty pieces, so a doubled separator would produce an
            ' empty entry that fails further down.
            Dim dataPoints As String() = data.Split(New String() {"},{"}, StringSplitOptions.None)
            Dim l As New List(Of Complex)
            For Each d As String In dataPoints
                ' Splits the pair on its comma: field 0 is the real part and field 1 the imaginary
                ' part.
                Dim degree As String() = d.Split(","c)
                Dim v1, v2 As String
                v1 = degree(0)
                ' Only the first two fields are read, so any extra fields are ignored. A pair with
                ' no comma throws IndexOutOfRangeException here.
                v2 = degree(1)
                Dim re As Double = 0
                Dim im As Double = 0
                ' Tokens ending in 0E, such as the bare 0E used throughout Test_Case003's list,
                ' are set to 0 without calling Double.Parse. The test is a suffix match, so any
                ' token ending in those two characters is also taken as zero.
                If v1.EndsWith("0E") Then
                    re = 0
                Else
                    ' InvariantCulture fixes the decimal separator to a period whatever the
                    ' machine's culture is. NumberStyles.Float accepts the leading minus sign,
                    ' decimal point and E exponent used in these literals, for example
                    ' -1.34657747820429700E-9.
                    re = Double.Parse(v1, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
                End If
                ' Same suffix rule for the imaginary part, applied independently, so a pair can
                ' have a zero real part and a parsed imaginary part or the reverse.
                If v2.EndsWith("0E") Then
                    im = 0
                Else
                    ' Parsed with the same culture and style as the real part.
                    im = Double.Parse(v2, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
                End If
                ' Points are appended in text order. GetErrors depends on this to pair the i-th
                ' point with the i-th frequency.
                l.Add(New Complex(re, im))
            Next
            Return l
        End Function
        ''' <summary>
        ''' Same scheme as FromMathematicaComplexList, for a flat list {a,b,c}: strip one brace at
        ''' each end, split on commas, map tokens ending in 0E to zero and parse the rest with the
        ''' invariant culture. An empty list {} leaves an empty string that splits into one empty
        ''' token, and Double.Parse rejects it with FormatException.
        ''' </summary>
        Private Shared Function FromMathematicaList(data As String) As List(Of Double)
            ' Substring(1, Length - 2) drops exactly one character at each end; for {1E0,2E0} (9
            ' characters) it gives 1E0,2E0.
            data = data.Substring(1, data.Length - 2)
            Dim dataPoints As String() = data.Split(","c)
            Dim l As New List(Of Double)
            For Each d As String In dataPoints
                ' Same suffix test as the complex parser, so a bare 0E becomes 0 without parsing.
                If d.EndsWith("0E") Then
                    l.Add(0)
                Else
                    ' Invariant culture and Float style, as for the complex values, so
                    ' 3.16227766016837933E-9 parses the same on any locale.
                    l.Add(Double.Parse(d, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            Return l
        End Function
        ''' <summary>
        ''' Computes one relative-error pair per frequency. The i-th frequency is paired with Zr(i)
        ''' and Zi(i), the chain is evaluated at that frequency with params, and the real and
        ''' imaginary parts are compared separately through GetError. Each returned Complex holds
        ''' the real-part error in Real and the imaginary-part error in Imaginary; these are not
        ''' impedances. The result has exactly as many entries as freqs.
        ''' </summary>
        Private Shared Function GetErrors(freqs As List(Of Double), chain As Chain, params As Double(), Zr As Double(), Zi As Double()) As List(Of Complex)
            Dim v2Errors As New List(Of Complex)
            ' freqIndex advances in step with the For Each over freqs and gives the array position
            ' of the matching reference value, so Zr and Zi must be at least as long as freqs.
            Dim freqIndex As Integer = 0
            ' Fetched once before the loop on every call, even when the inverse branch below is
            ' never taken.
            Dim elemUnderTest As CircuitElement = chain.ElementList.First
            ' The element count decides the branch below: only a single-element chain is ever
            ' tested through InverseImpedance.
            Dim elementCount As Integer = chain.ElementList.Count
            For Each freq As Double In freqs
                Dim v2, v1 As Complex
                ' With TestInverse set and exactly one element, the element's inverse impedance is
                ' compared with the reciprocal of the reference. A chain with more elements
                ' ignores the flag and compares plain impedances. Both sides are inverted
                ' together, so the comparison stays like for like.
                If TestInverse AndAlso elementCount = 1 Then
                    ' Called on the element directly rather than on the chain, with the whole
                    ' params array and 0 as the third argument.
                    v2 = elemUnderTest.InverseImpedance(freq, params, 0)
                    ' Reciprocal of the reference impedance, so reference and model are both in
                    ' inverse form before GetError compares them.
                    v1 = 1 / New Complex(Zr(freqIndex), Zi(freqIndex))
                Else
                    ' Evaluates the whole chain at this frequency with the full parameter array.
                    ' The reference point is taken unchanged.
                    v2 = chain.Impedance(freq, params)
                    v1 = New Complex(Zr(freqIndex), Zi(freqIndex))
                End If
                ' Real and imaginary parts are compared independently, so a model can match in one
                ' part and not the other. Example: reference (100, -10) against model (99, -10)
                ' gives a real error of |100 - 99| / 199 ≈ 0.005025 and an imaginary error of 0.
                Dim rError As Double = GetError(v1.Real, v2.Real)
                Dim iError As Double = GetError(v1.Imaginary, v2.Imaginary)
                ' Complex is used only as a container that carries the two errors together, one
                ' entry per frequency, in frequency order.
                v2Errors.Add(New Complex(rError, iError))
                ' Keeps the array position aligned with the current frequency for the next
                ' iteration.
                freqIndex += 1
            Next
            Return v2Errors
        End Function
        ''' <summary>
        ''' Returns |d1 - d2| divided by d1 + d2, and 0 when the two are equal. Example: d1 = 100
        ''' and d2 = 99 gives 1 / 199 ≈ 0.005025, which is half the difference over the mean of the
        ''' two.
        ''' </summary>
        Private Shared Function GetError(d1 As Double, d2 As Double) As Double
            Dim diff As Double = Math.Abs(d1 - d2)
            ' Despite its name, this is the plain sum, not halved. Its sign follows the inputs: d1
            ' = -2 and d2 = -1 give 1 / (-3) ≈ -0.333. The reference imaginary parts here are
            ' negative, apart from Test_Case003's zeros, so imaginary errors come out negative
            ' when both values are negative. If d1 = -d2 and both are nonzero, the sum is 0 and
            ' Double division yields positive infinity.
            Dim average As Double = (d1 + d2)
            ' Checked first so that two equal values, including two zeros, return 0 instead of
            ' reaching 0 / 0, which would produce NaN.
            If d1 = d2 Then
                Return 0
            ElseIf d1 = 0 AndAlso d2 = 0 Then
                Return diff
            Else
                ' General case. When d1 is 0 and d2 is not, this gives |d2| / d2, which is 1 or -1
                ' whatever the magnitude, as traced in Test_Case003.
                Return diff / average
            End If
        End Function
#End Region
    End Class


End Namespace
