' Declares lookups returning an Icon or Bitmap by integer index.
Option Explicit On
Option Strict On

Public Interface IPod
    '- Method
    Function icoIcon(ByVal vintIndex As Integer) As Icon
    Function bmpBitmap(ByVal vintIndex As Integer) As Bitmap
End Interface
