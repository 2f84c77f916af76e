Namespace Plugins.Classifier
''' <summary>
''' Direction of the classifier optimisation. The fitness must be defined so that the chosen
''' direction is better.
''' </summary>
Public Enum OptimizerType As Integer

    ''' <summary>
    ''' The optimizer is configured to maximize the fitness to find optimal parameters.
    ''' </summary>
    Maximizer

    ''' <summary>
    ''' The optimizer is configured to minimize the fitness to find optimal parameters.
    ''' </summary>
    Minimizer

End Enum
End Namespace
