' Image control choices; values are set explicitly, not in declaration order.
Option Explicit On
Option Strict On

Public Enum enmImage
    Bitmap = 12
    Separator = 15
    Custom = 14
End Enum
