Option Explicit On
Option Strict On

'- Ported Control that holds a boolean value.
Public Interface IPortedBooleanControl
    Inherits IPortedControl
End Interface
