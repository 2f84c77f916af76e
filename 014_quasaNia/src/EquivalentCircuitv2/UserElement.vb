' Defines a circuit element whose impedance and fitting bounds come from delegates supplied at
' construction, along with its name, formula and default parameter arrays. The constructor stores
' those defaults, which the Standard properties hand back as they are. It then sizes the inherited
' working arrays for values, names, limits and fixed states to ParameterCount and fills them from
' the defaults. Impedance forwards to the impedance delegate under a per-instance lock, and
' GetTightLimits forwards to the limit delegate. Clone rebuilds an element from the same delegates
' and defaults and then copies the current working arrays across.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2

    Public Class UserElement
        Inherits CircuitElement

#Region "Public Fields"

        ''' <summary>
        ''' Every UserElement reports this same ID, so UniqueID alone does not tell two user
        ''' elements apart.
        ''' </summary>
        Public Const UniqueIDField As Long = -910941058
        Public ImpedanceCalculator As deleCalculateImpedance
        ''' <summary>
        ''' Receives the whole parameter array plus the offset of this element's first parameter,
        ''' exactly as Impedance is called.
        ''' </summary>
        Public Delegate Function deleCalculateImpedance(
                           ByVal Frequency As Double,
                           ByVal Parameters As Double(),
                           ByVal pIndex As Integer) As Complex
        Public TightLimitCalculator As deleCalculateTightLimits
        ''' <summary>
        ''' Whatever this returns is passed back unchanged by GetTightLimits.
        ''' </summary>
        Public Delegate Function deleCalculateTightLimits(ByVal Spectrum As ImpedanceSpectrum) As Double()()

#End Region 'Public Fields

#Region "Public Constructors"

        Public Sub New(ByVal ImpedanceCalculator As deleCalculateImpedance,
                       ByVal Name As String,
                       ByVal Abbreviation As String,
                       ByVal Description As String,
                       ByVal Formula As String,
                       ByVal ParameterValues As Double(),
                       ByVal ParameterLowerLimits As Double(),
                       ByVal ParameterUpperLimits As Double(),
                       ByVal ParameterNames As String(),
                       ByVal TightLimitCalculator As deleCalculateTightLimits,
                       ByVal FixedStates As Boolean())

            Me.ImpedanceCalculator = ImpedanceCalculator
            Me.TightLimitCalculator = TightLimitCalculator

            'Set User Element Info
            _UserName = Name
            _UserAbbreviation = Abbreviation
            _UserDescription = Description
            _UserFormula = Formula
            ' ParameterCount is taken from the length of the values array alone; the names and
            ' limits arrays are not checked against it.
            _UserParameterCount = ParameterValues.Count
            _UserParameterValues = ParameterValues
            _UserParameterLowerLimits = ParameterLowerLimits
            _UserParameterUpperLimits = ParameterUpperLimits
            _UserParameterNames = ParameterNames
            If Not FixedStates Is Nothing Then
                _UserFixedStates = FixedStates
            Else
                ' With no fixed states given, a Boolean array of the same length is allocated,
                ' which leaves every parameter unfixed (False).
                ReDim _UserFixedStates(ParameterValues.Count - 1)
            End If

            'Set CircuitElement standard parameters
            ReDim Me.ParameterValues(Me.ParameterCount - 1)
            ReDim Me.ParameterNames(Me.ParameterCount - 1)
            ReDim LowerLimits(Me.ParameterCount - 1)
            ReDim UpperLimits(Me.ParameterCount - 1)
            ReDim Me.FixedStates(Me.ParameterCount - 1)
            ' CopyTo throws if a default array is longer than ParameterCount, and a shorter one
            ' leaves the trailing entries at 0, Nothing or False; for example, 3 values with 2
            ' names leave the third name Nothing.
            StandardParameterValues.CopyTo(Me.ParameterValues, 0)
            StandardParameterNames.CopyTo(Me.ParameterNames, 0)
            StandardParameterLowerLimits.CopyTo(LowerLimits, 0)
            StandardParameterUpperLimits.CopyTo(UpperLimits, 0)
            If Not StandardParameterFixedStates Is Nothing Then StandardParameterFixedStates.CopyTo(Me.FixedStates, 0)

        End Sub

#End Region 'Public Constructors

#Region "Public Properties"

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation() As String
            Get
                Return _UserAbbreviation
            End Get
        End Property

        ''' <summary>
        ''' The constructor resets the working arrays to the defaults, so the current working names,
        ''' values, limits and fixed states are copied over afterwards. The clone shares the delegates and default
        ''' arrays with this instance.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewTmp As New UserElement(ImpedanceCalculator,
                                          _UserName,
                                          _UserAbbreviation,
                                          _UserDescription,
                                          _UserFormula,
                                          _UserParameterValues,
                                          _UserParameterLowerLimits,
                                          _UserParameterUpperLimits,
                                          _UserParameterNames,
                                          TightLimitCalculator,
                                          _UserFixedStates)
            ParameterNames.CopyTo(NewTmp.ParameterNames, 0)
            ParameterValues.CopyTo(NewTmp.ParameterValues, 0)
            LowerLimits.CopyTo(NewTmp.LowerLimits, 0)
            UpperLimits.CopyTo(NewTmp.UpperLimits, 0)
            FixedStates.CopyTo(NewTmp.FixedStates, 0)
            Return NewTmp
        End Function

        Public Overrides ReadOnly Property DefinedVariable() As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription() As String
            Get
                Return _UserDescription
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula() As String
            Get
                Return _UserFormula
            End Get
        End Property

        ''' <summary>
        ''' Lock is a new object for each instance, so calls on one element are serialized, but a
        ''' clone has its own lock and can call the shared delegate at the same time as the
        ''' original.
        ''' </summary>
        Public Overrides Function Impedance(ByVal Frequency As Double, ByVal Parameters() As Double, ByVal pIndex As Integer) As Complex
            Dim ret As Complex
            SyncLock (Lock)
                ret = ImpedanceCalculator.Invoke(Frequency, Parameters, pIndex)
            End SyncLock
            Return ret
        End Function

        Public Overrides ReadOnly Property IsUserElement() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Name() As String
            Get
                Return _UserName
            End Get
        End Property

        ''' <summary>
        ''' Fixed at construction from the length of the values array.
        ''' </summary>
        Public Overrides ReadOnly Property ParameterCount() As Integer
            Get
                Return _UserParameterCount
            End Get
        End Property

        ''' <summary>
        ''' The same 1000 for every user element, compared with small values such as Zarc's 4.
        ''' </summary>
        Public Overrides ReadOnly Property SortIndex() As Integer
            Get
                Return 1000
            End Get
        End Property

        ''' <summary>
        ''' The Standard properties return the stored arrays themselves, so writing into one changes
        ''' the defaults seen by this element and by every clone built from it.
        ''' </summary>
        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                Return _UserParameterLowerLimits
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return _UserParameterNames
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return _UserParameterUpperLimits
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                Return _UserParameterValues
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterFixedStates() As Boolean()
            Get
                Return _UserFixedStates
            End Get
        End Property

#End Region 'Public Properties

#Region "Public Methods"

        ''' <summary>
        ''' Not taken under the lock, unlike Impedance.
        ''' </summary>
        Public Overrides Function GetTightLimits(ByVal Spectrum As ImpedanceSpectrum) As Double()()
            Return TightLimitCalculator.Invoke(Spectrum)
        End Function

#End Region 'Public Methods

#Region "Private Fields"

        Private _UserAbbreviation As String
        Private _UserDescription As String
        Private _UserFormula As String
        Private _UserName As String
        Private _UserParameterCount As Integer
        Private _UserParameterLowerLimits As Double()
        Private _UserParameterNames As String()
        Private _UserParameterUpperLimits As Double()
        Private _UserParameterValues As Double()
        Private _UserFixedStates As Boolean()
        Private Lock As New Object

#End Region 'Private Fields

    End Class

End Namespace
