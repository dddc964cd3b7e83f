' Packing directions; TopDown through RightLeft take 1 to 4.
Option Explicit On
Option Strict On

Public Enum enmDirectionSet
    DefaultDirection = 0
    TopDown
    BottomUp
    LeftRight
    RightLeft
End Enum
