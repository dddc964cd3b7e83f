Option Explicit On
Option Strict On

'- Ported Control that holds an integer value.
Public Interface IPortedIntegerControl
    Inherits IPortedControl
End Interface
