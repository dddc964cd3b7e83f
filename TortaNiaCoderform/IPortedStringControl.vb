Option Explicit On
Option Strict On

'- Ported Control that holds a string value.
Public Interface IPortedStringControl
    Inherits IPortedControl
End Interface
