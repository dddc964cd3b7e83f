' Boolean control choices; Custom is 14, as in enmImage.
Option Explicit On
Option Strict On

Public Enum enmBoolean
    CheckBox = 0
    Custom = 14
End Enum
