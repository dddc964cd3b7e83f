Option Explicit On
Option Strict On

'- Ported Control that shows the rows of a table.
Public Interface IPortedTableControl
    Inherits IPortedControl

    '- Property
    Property dtaGamut() As DataTable

End Interface
