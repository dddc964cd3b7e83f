' Bit flags whose combinations are sums, e.g. OKReturnCancel is OKReturn 2 plus Cancel 4 = 6.
Option Explicit On
Option Strict On

Public Enum enmButtonTypes
    DefaultButtonType = -2
    None = 0
    OK = 1
    OKReturn = 2
    Cancel = 4
    CancelEscape = 8
    OKCancel = 5
    OKReturnCancel = 6
    OKCancelEscape = 9
    OKReturnCancelEscape = 10
    Close = 16
    Minimize = 32
    ExpandCollapse = 64

End Enum
