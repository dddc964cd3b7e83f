Option Explicit On
Option Strict On

'- Ported Control that shows a bitmap.
Public Interface IPortedBitmapControl
    Inherits IPortedControl

    '- Property
    Property bmpBitmap() As Bitmap

End Interface
