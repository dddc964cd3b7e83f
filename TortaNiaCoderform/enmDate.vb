' Date control choices: a long or short date picker, or custom.
Option Explicit On
Option Strict On

Public Enum enmDate
    DateTimePickerLongDate = 0
    DateTimePickerShortDate = 1
    Custom = 2
End Enum
