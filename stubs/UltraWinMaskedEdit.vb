' Stand-in for the Infragistics masked editor (Infragistics.Win.UltraWinMaskedEdit), which no
' package registry serves: the masked text box of the editors stand-in, whose Value is its text.
Namespace Infragistics.Win.UltraWinMaskedEdit

    Public Class UltraMaskedEdit
        Inherits UltraWinEditors.UltraTextEditor
    End Class

End Namespace
