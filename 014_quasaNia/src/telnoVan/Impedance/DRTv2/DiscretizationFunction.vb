Namespace telnoVan.Impedance.DRTv2
''' <summary>
''' The basis function or radial basis function (RBF) used for the discretization of the DRT problem. 
''' </summary>
Public Enum DiscretizationFunction
    ''' <summary>
    ''' Gaussian is 0, so it is the default for an unset value.
    ''' </summary>
    Gaussian
    C2Matern
    C4Matern
    C6Matern
    InverseQuadratic
End Enum
End Namespace
