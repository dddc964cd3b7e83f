' Pass and Fail match VB's True (-1) and False (0).
Option Explicit On
Option Strict On

Public Enum enmActOn
    Pass = -1
    Fail = 0
    ActionDependent = -2
End Enum
