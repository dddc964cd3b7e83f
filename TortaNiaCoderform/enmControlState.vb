''' <summary>
''' States passed to SetState; values count up from Undefined 0, and DoValidation is -1.
''' </summary>
Public Enum enmControlState
    DoValidation = -1
    Undefined = 0
    Visible
    NotVisible
    Enabled
    NotEnabled
    Selected
    NotSelected
    Focused
    NotFocused
    Locked
    NotLocked
    MessageAlert
    NotMessageAlert
    MarkAlert
    NotMarkAlert
End Enum
