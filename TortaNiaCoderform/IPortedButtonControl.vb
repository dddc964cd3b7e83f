Option Explicit On
Option Strict On

'- Ported Control whose WindowsControl is a Button.
Public Interface IPortedButtonControl
    Inherits IPortedControl

    '- Event
    Event evtClicked()

    '- Property
    ReadOnly Property btnButton() As Button

End Interface
