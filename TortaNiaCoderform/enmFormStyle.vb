Option Explicit On
Option Strict On

'- Whether a form can be resized by the user.
'- Not strictly a characteristic of a form in .Net- but this implementation matches that specification
'-   for the FixedForm and OptionsDialog styles.
Public Enum enmFormStyle
    ''' <summary>
    ''' Numbering starts at 1, so 0 matches no style.
    ''' </summary>
    OptionsDialog = 1
    FixedForm = 2
    Sizeable = 3
    MDIParent = 4
End Enum
