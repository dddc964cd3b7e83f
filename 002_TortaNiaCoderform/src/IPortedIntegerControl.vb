Option Explicit On
Option Strict On

'- Ported Control that holds a integer value.
Public Interface IPortedIntegerControl
    Inherits IPortedControl
End Interface
