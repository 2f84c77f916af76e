' Defines a circuit element with no parameters, formula, variable or computed impedance, named
' "General model settings". It has a fixed identifier and sort index and is flagged as not a user
' element. Its description says it exists to place a chain into the model styler.
Namespace LanteTixUI.ModelStyler
Public Class DummyChainElement
    Inherits quasaNia.EquivalentCircuitv2.CircuitElement


    Public Sub New()
        ' InCircuitName is the only state set per instance. Clone goes through this constructor,
        ' so copies carry the same name.
        Me.InCircuitName = "General model settings"
    End Sub

    ''' <summary>
    ''' A constant shared by every instance, so all of them sort at the same position.
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 10000
        End Get
    End Property


    ''' <summary>
    ''' A fixed value, so every instance reports the same identifier.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueID As Long
        Get
            Return 785239847
        End Get
    End Property

    Public Overrides ReadOnly Property IsUserElement As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ElementDescription As String
        Get
            Return "A dummy element for placing a chain into the model styler"
        End Get
    End Property

    Public Overrides ReadOnly Property ElementFormula As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property DefinedVariable As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Abbreviation As String
        Get
            Return "Asddf"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ModelStylerDummyChainElement"
        End Get
    End Property

    ''' <summary>
    ''' Zero matches the four empty parameter arrays below, and the count and array lengths must
    ''' stay in step.
    ''' </summary>
    Public Overrides ReadOnly Property ParameterCount As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property StandardParameterNames As String()
        Get
            Return {}
        End Get
    End Property

    Public Overrides ReadOnly Property StandardParameterValues As Double()
        Get
            Return {}
        End Get
    End Property

    Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
        Get
            Return {}
        End Get
    End Property

    Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
        Get
            Return {}
        End Get
    End Property

    Public Overrides Function Impedance(Frequency As Double, Parameters() As Double, pindex As Integer) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' Returns the default value of Complex whatever the frequency or parameters, so no
        ' impedance is computed for this element.
        Return Nothing
    End Function

    Public Overrides Function Clone() As Object
        ' Builds a fresh instance instead of copying fields. That is equivalent here, since the
        ' constructor restores the only state.
        Return New DummyChainElement
    End Function
End Class
End Namespace
