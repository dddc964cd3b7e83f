' Choices of control for a floating-point value, numbered 0 to 3.
Option Explicit On
Option Strict On

Public Enum enmFloat
    Label = 0
    FloatTextbox = 1
    FloatTextboxPositive = 2
    Custom = 3
End Enum
