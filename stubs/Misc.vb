' Stand-in for the Infragistics label, group box and button controls (Infragistics.Win.Misc),
' which no package registry serves. Each is the nearest Windows Forms control; their bound Text
' raises TextChanged.
Namespace Infragistics.Win.Misc

    ''' <summary>Base of the drop-down button, the only one of these controls that the library
    ''' reaches through it.</summary>
    Public Class ControlBase
        Inherits Button
    End Class

    Public Class UltraDropDownButton
        Inherits ControlBase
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
