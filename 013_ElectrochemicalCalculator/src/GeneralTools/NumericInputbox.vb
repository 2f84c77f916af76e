Namespace GeneralTools
    ''' <summary>
    ''' The number entry box of the calculators: 014's NumericInputbox under this program's name.
    ''' </summary>
    Public Class NumericInputbox
        Inherits Global.quasaNia.GeneralTools.NumericInputbox
    End Class
End Namespace
