' Integer control choices, numbered 0 to 3 like enmFloat.
Option Explicit On
Option Strict On

Public Enum enmInteger
    Label = 0
    IntegerTextbox = 1
    IntegerTextboxPositive = 2
    Custom = 3
End Enum
