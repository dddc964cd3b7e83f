''' <summary>
''' String constraint names are numbered from 0 upward. The string list, numeric and date constraint
''' sets below start at 1, so 0 names none of them.
''' </summary>
Public Enum enmCONSTRAINT_STRING
    TELEPHONE_INTL = 0
    TELEPHONE_US
    EMAIL_WEAK
    EMAIL_STRONG
    POSTCODE_UK
    ALPHA
    NUMERIC
    ALPHANUMERIC
    ZIPCODE
    USERNAME_WEAK
    PASSWORD_WEAK
    URL
End Enum

Public Enum enmCONSTRAINT_STRINGLIST
    AT_LEAST_ONE = 1
End Enum

Public Enum enmCONSTRAINT_NUMERIC
    POSITIVE_INTEGER = 1
    POSITIVE_INTEGER_OR_NULL = 2
    POSITIVE_REAL = 3
    POSITIVE_REAL_OR_NULL = 4
End Enum

Public Enum enmCONSTRAINT_DATE
    WEEKDAY = 1
End Enum
