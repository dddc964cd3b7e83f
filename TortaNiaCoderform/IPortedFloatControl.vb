Option Explicit On
Option Strict On

'- Ported Control that holds a float value.
Public Interface IPortedFloatControl
    Inherits IPortedControl
End Interface
