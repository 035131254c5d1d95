' Stand-in for the Infragistics formatted link label (Infragistics.Win.FormattedLinkLabel), which
' no package registry serves: a link label whose Text the library sets and binds.
Namespace Infragistics.Win.FormattedLinkLabel

    Public Class UltraFormattedLinkLabel
        Inherits LinkLabel
    End Class

End Namespace
