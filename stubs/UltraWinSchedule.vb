' Stand-in for the Infragistics calendar drop-down (Infragistics.Win.UltraWinSchedule), which no
' package registry serves: the date picker of the editors stand-in, whose Value is DBNull.Value
' while it is empty.
Namespace Infragistics.Win.UltraWinSchedule

    Public Class UltraCalendarCombo
        Inherits UltraWinEditors.UltraDateTimeEditor
    End Class

End Namespace
