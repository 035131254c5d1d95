' Stand-in for the Infragistics.Win enumerations that the library uses; no package registry
' serves the Infragistics controls.
Namespace Infragistics.Win

    ''' <summary>How the items of a value list are sorted by their display text.</summary>
    Public Enum ValueListSortStyle
        None
        Ascending
        Descending
    End Enum

    ''' <summary>A Boolean setting that can also be left to its default.</summary>
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

End Namespace
