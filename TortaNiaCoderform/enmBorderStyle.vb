' Border styles; Flat is an alias with FixedSingle's value, 1.
Option Explicit On
Option Strict On

Public Enum enmBorderStyle
    None = 0
    FixedSingle = 1
    Fixed3D = 2
    Rectangular = 3
    TitleBar = 4
    GradientBar = 5
    Tab = 6
    Flat = FixedSingle
End Enum
