' Button kinds: a Windows Forms button or a custom one.
Option Explicit On
Option Strict On

Public Enum enmButton
    WindowsButton = 0
    Custom = 1
End Enum
