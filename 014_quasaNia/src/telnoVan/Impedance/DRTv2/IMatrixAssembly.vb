' Declares three matrix builders, CreateMatrix_A_real, CreateMatrix_A_imag and CreateMatrix_M,
' that share one parameter list and each return a Matrix. The parameters are read-only impedance
' data, an eps value, an IBasisFunction, DRTSettings and a CancellationToken.
Imports System.Threading
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization
Imports quasaNia.telnoVan.MatrixOperations

Namespace telnoVan.Impedance.DRTv2
Public Interface IMatrixAssembly

    Function CreateMatrix_A_real(data As ImpedanceValueReadOnlyCollection,
                                 eps As Double,
                                 basisFunction As IBasisFunction,
                                 settings As DRTSettings,
                                 cancel As CancellationToken) As Matrix
    Function CreateMatrix_A_imag(data As ImpedanceValueReadOnlyCollection,
                                 eps As Double,
                                 basisFunction As IBasisFunction,
                                 settings As DRTSettings,
                                 cancel As CancellationToken) As Matrix
    Function CreateMatrix_M(data As ImpedanceValueReadOnlyCollection,
                            eps As Double,
                            basisFunction As IBasisFunction,
                            settings As DRTSettings,
                            cancel As CancellationToken) As Matrix

End Interface
End Namespace
