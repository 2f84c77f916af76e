' Defines a variant of clsTimeLimitedKey that inherits its day-count layout, GetDataForFile and
' DisectDataFromFile. It overrides only the salt, substitution table, key bytes, identifier and
' split strings. Because the parent writes through the overridable MechanismIdentifier, this
' class's output starts with its own three bytes.
Namespace Security
Public Class clsTrialExpansionKey
    Inherits clsTimeLimitedKey

    Protected Overrides ReadOnly Property CompanySalt As String
        Get
            Return "<COMPANY_SALT_TRIAL_EXPANSION>"
        End Get
    End Property

    Protected Overrides Sub FillReplacer(ByRef Replacer As Generic.Dictionary(Of String, String))
        Replacer = New Generic.Dictionary(Of String, String)
        Replacer.Add("A", "L")
        Replacer.Add("B", "B")
        Replacer.Add("C", "3")
        Replacer.Add("D", "P")
        Replacer.Add("E", "R")
        Replacer.Add("F", "M")
        Replacer.Add("0", "6")
        Replacer.Add("1", "F")
        Replacer.Add("2", "Q")
        Replacer.Add("3", "X")
        Replacer.Add("4", "K")
        Replacer.Add("5", "2")
        Replacer.Add("6", "C")
        Replacer.Add("7", "D")
        Replacer.Add("8", "T")
        Replacer.Add("9", "Z")
    End Sub

    Protected Overrides ReadOnly Property Key As Byte()
        Get
            'placeholder for the 32-byte key
            Return New Byte(31) {}
        End Get
    End Property

    Protected Overrides ReadOnly Property MechanismIdentifier As Byte()
        Get
            ' These differ from the parent's three bytes, so the two kinds of output begin
            ' differently.
            Return New Byte() {212, 17, 45}
        End Get
    End Property

    Protected Overrides ReadOnly Property SplitKey As String()
        Get
            Return New String() {"6", "L", "D"}
        End Get
    End Property
End Class
End Namespace
