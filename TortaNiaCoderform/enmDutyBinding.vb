'- Transition marks at which a DataControl will take on its bound Data Value and Control Value
'-   whether defined or not
Public Enum enmDutyBinding
    ''' <summary>
    ''' Bit flags combine with Or, e.g. Creation Or Display = 3. Always has every bit set, so
    ''' And with any flag is nonzero.
    ''' </summary>
    Always = -1     '- 11111111
    None = 0        '- 00000000
    Creation = 1    '- 00000001
    Display = 2     '- 00000010
    DataChanged = 4     '- 00000100
    DataEntered = 8     '- 00001000
    DataValidating = 16     '- 00010000
    ReturnPressed = 32     '- 00100000
    Validation = 64     '- 01000000
    ''' <summary>
    ''' The names the callers use. Most name a moment above; CommandClicked is a validation whose
    ''' hot tag is the button's tag, Exit marks a duty whose failure blocks the commit.
    ''' </summary>
    Format = Creation
    Scroll = Display
    CheckDataChanged = DataChanged
    CheckFocusMessage = DataEntered
    ValidateControl = DataValidating
    CheckClickMessage = ReturnPressed
    Validate = Validation
    CommandClicked = Validation
    CheckActivateMessage = 128     '- 10000000
    [Exit] = 256
End Enum
