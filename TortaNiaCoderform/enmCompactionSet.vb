Option Explicit On
Option Strict On

Public Enum enmCompactionSet
    ''' <summary>
    ''' DefaultCompaction lies outside the range 0 to 5 from None to VeryDispersed.
    ''' </summary>
    DefaultCompaction = -2

    None = 0
    VeryCompact = 1
    Compact = 2
    Regular = 3
    Dispersed = 4
    VeryDispersed = 5
    ''' <summary>
    ''' Neither margins nor pads, or both at the regular level.
    ''' </summary>
    Neither = None
    Both = Regular
End Enum
