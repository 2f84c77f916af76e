Namespace Plugins
''' <summary>
''' Only FromSelectionDialog involves the user. The other members return spectra without a dialog.
''' </summary>
Public Enum SpectraSelectionMethod As Integer

    ''' <summary>
    ''' Selection is based on LanteTix default behavior.
    ''' </summary>
    LanteTixDefault

    ''' <summary>
    ''' Currently selected spectra are returned.
    ''' </summary>
    CurrentlySelected

    ''' <summary>
    ''' Shows dialog where user can select spectra manually.
    ''' </summary>
    FromSelectionDialog

End Enum
End Namespace
