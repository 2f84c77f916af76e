' Levels of lambda handling: no optimization, scoring only, or automatic choice.
Namespace telnoVan.Impedance.DRTv2
Public Enum LambdaOptimizationLevel
    DontOptimize
    ScoreOnly
    AutomaticLambda
End Enum
End Namespace
