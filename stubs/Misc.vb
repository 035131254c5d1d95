' Stand-in for the Infragistics label, group box and button controls (Infragistics.Win.Misc),
' which no package registry serves. Each is the nearest Windows Forms control; their bound Text
' raises TextChanged.
Namespace Infragistics.Win.Misc

    Public Class UltraDropDownButton
        Inherits Button
    End Class

    Public Class UltraLabel
        Inherits Label
    End Class

    Public Class UltraGroupBox
        Inherits GroupBox
    End Class

    Public Class UltraExpandableGroupBox
        Inherits GroupBox
    End Class

End Namespace
