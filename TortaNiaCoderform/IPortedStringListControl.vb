Option Explicit On
Option Strict On

'- Ported Control that chooses from a list of strings.
Public Interface IPortedStringListControl
    Inherits IPortedControl

    '- Property
    Property astrGamut() As String()

End Interface
