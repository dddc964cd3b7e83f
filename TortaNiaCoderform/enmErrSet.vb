''' <summary>
''' Every code has an explicit value, and the values run without gaps from 0 to 32 across all
''' headings. A new code can take 33 without changing existing numbers, and moving a member
''' between headings leaves its number unchanged.
''' </summary>
Public Enum enmErrSet
    '-----------------------------------------------------------------------------------
    '- Not yet defined Properties, Methods and Classes
    '-----------------------------------------------------------------------------------
    ERR_NOT_IMPLEMENTED_PROPERTY_GET = 0
    ERR_NOT_IMPLEMENTED_PROPERTY_SET = 1
    '-----------------------------------------------------------------------------------
    '- Developmental Errors
    '-----------------------------------------------------------------------------------
    ERR_NOT_IMPLEMENTED_BOOLEAN = 2
    ERR_NOT_IMPLEMENTED_INTEGER = 3
    ERR_NOT_IMPLEMENTED_DOUBLE = 4
    ERR_NOT_IMPLEMENTED_DATE = 5
    ERR_NOT_IMPLEMENTED_STRING = 6
    ERR_NOT_IMPLEMENTED_STRING_LIST = 7
    ERR_NOT_IMPLEMENTED_INTEGER_SELECTION = 8
    ERR_NOT_IMPLEMENTED_GAMUT = 9
    ERR_NOT_IMPLEMENTED_FEATURE = 10

    '-----------------------------------------------------------------------------------
    '- Control Selection Errors
    '-----------------------------------------------------------------------------------
    ERR_DATA_CONTROL_NOTHING = 11
    ERR_DATA_CONTROL_NOT_FOUND = 12
    ERR_DATA_CONTROL_NOT_UDTYPE = 13
    ERR_DATA_CONTROL_NOT_BUTTON = 14
    ERR_DATA_CONTROL_NOT_STATIC = 15
    ERR_DATA_CONTROL_DIFFERENT_CONTAINERS = 16

    '-----------------------------------------------------------------------------------
    '- Menu
    '-----------------------------------------------------------------------------------
    ERR_MAIN_MENU_ADDED_TO_CONTROL = 17
    ERR_CONTEXT_MENU_ADDED_TO_MAIN = 18
    ERR_MAIN_MENU_ADDED_TO_CONTEXT = 19

    '-----------------------------------------------------------------------------------
    '- Key Control
    '-----------------------------------------------------------------------------------
    ERR_KEY_WRONG_FORMAT = 20
    ERR_KEY_CONTROL_LIMIT_EXCEEDED = 21

    '-----------------------------------------------------------------------------------
    '- Tag Control
    '-----------------------------------------------------------------------------------
    ERR_TAG_EXISTS = 22


    '-----------------------------------------------------------------------------------
    '- Resource Management
    '-----------------------------------------------------------------------------------
    ERR_FILE_NOT_FOUND = 23
    ERR_CANNOT_OPEN_EMBEDDED_FILE = 24
    '-----------------------------------------------------------------------------------
    '- Casting Errors
    '-----------------------------------------------------------------------------------
    ERR_NOT_A_STRING = 25
    ERR_CAST = 26
    ERR_RESOURCE_NOT_FOUND = 27

    ERR_USER_POD_NOT_SET = 28

    ERR_UNKNOWN = 29
    ERR_INVALID_CONSTRAINT_STRING = 30
    ERR_TWIN_CONDITION_MISSING = 31
    ERR_DATA_CONTAINER_FULL_CAPACITY = 32

End Enum
