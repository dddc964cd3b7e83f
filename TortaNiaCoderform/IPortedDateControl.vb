Option Explicit On
Option Strict On

'- Ported Control that holds a date value.
Public Interface IPortedDateControl
    Inherits IPortedControl
End Interface
