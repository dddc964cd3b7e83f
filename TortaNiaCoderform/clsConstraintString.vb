' Validates a string value by a length range, by a regular expression, or by a check the caller
' supplies. The constructor used decides what goes into mfunValidate. The length constructor keeps
' its range in mdblMin and mdblMax, the predefined-type and pattern constructors store a regex in
' mstrPattern, and the delegate constructor stores the caller's function. blnIsValid converts the
' value with CStr and returns whatever the stored delegate answers, and mblnInvert is applied only
' inside the built-in validators.
Imports System
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Public Class clsConstraintString
    Inherits clsConstraint

    'General class to incorp all the string constraints

    Private mstrPattern As String
    ''' <summary>
    ''' This is set by each constructor, and blnIsValid calls it for every check.
    ''' </summary>
    Private mfunValidate As blnValidateString

    Public Delegate Function blnValidateString(ByVal strValue As String) As Boolean

    ''' <summary>
    ''' For example, New(3) has no practical upper limit, so "ab" (length 2) returns mblnInvert and
    ''' "abcd" returns Not mblnInvert.
    ''' </summary>
    Public Sub New(ByVal vintMinLength As Integer, _
                    Optional ByVal vintMaxLength As Integer = Int32.MaxValue, _
                    Optional ByVal vstrMessage As String = mstrDEFAULT_MESSAGE, _
                    Optional ByVal vblnInvert As Boolean = False)

        Try
            mdblMin = vintMinLength
            mdblMax = vintMaxLength
            mblnInvert = vblnInvert

            ' Only the default message is replaced, with resource text that names the range.
            If vstrMessage = mstrDEFAULT_MESSAGE Then
                vstrMessage = strRes("MSG_CONSTRAINT_STRING_RANGE", mdblMin, mdblMax)
            End If
            strMessage = vstrMessage

            mfunValidate = AddressOf blnValidateStringLength
        Catch exc As Exception
            Throw
        End Try
    End Sub

    Public Sub New(ByVal venmConstraintType As enmCONSTRAINT_STRING)
        Try
            ' Each case pairs a resource message with a shared regex constant, and mblnInvert is
            ' not touched here.
            Select Case venmConstraintType
                Case enmCONSTRAINT_STRING.TELEPHONE_INTL
                    strMessage = strRes("MSG_CONSTRAINT_TELEPHONE_INTL")
                    mstrPattern = gstrREGEX_TELEPHONE_INTL

                Case enmCONSTRAINT_STRING.TELEPHONE_US
                    strMessage = strRes("MSG_CONSTRAINT_TELEPHONE_US")
                    mstrPattern = gstrREGEX_TELEPHONE_US

                Case enmCONSTRAINT_STRING.EMAIL_WEAK
                    strMessage = strRes("MSG_CONSTRAINT_EMAIL_WEAK")
                    mstrPattern = gstrREGEX_EMAIL_WEAK

                Case enmCONSTRAINT_STRING.EMAIL_STRONG
                    strMessage = strRes("MSG_CONSTRAINT_EMAIL_STRONG")
                    mstrPattern = gstrREGEX_EMAIL_STRONG

                Case enmCONSTRAINT_STRING.POSTCODE_UK
                    strMessage = strRes("MSG_CONSTRAINT_POSTCODE_UK")
                    mstrPattern = gstrREGEX_POSTCODE_UK

                Case enmCONSTRAINT_STRING.ALPHA
                    strMessage = strRes("MSG_CONSTRAINT_ALPHA")
                    mstrPattern = gstrREGEX_ALPHA

                Case enmCONSTRAINT_STRING.NUMERIC
                    strMessage = strRes("MSG_CONSTRAINT_NUMERIC")
                    mstrPattern = gstrREGEX_NUMERIC

                Case enmCONSTRAINT_STRING.ALPHANUMERIC
                    strMessage = strRes("MSG_CONSTRAINT_ALPHANUMERIC")
                    mstrPattern = gstrREGEX_ALPHANUMERIC

                Case enmCONSTRAINT_STRING.ZIPCODE
                    strMessage = strRes("MSG_CONSTRAINT_ZIPCODE")
                    mstrPattern = gstrREGEX_ZIPCODE

                Case enmCONSTRAINT_STRING.USERNAME_WEAK
                    strMessage = strRes("MSG_CONSTRAINT_USERNAME_WEAK")
                    mstrPattern = gstrREGEX_USERNAME_WEAK

                Case enmCONSTRAINT_STRING.PASSWORD_WEAK
                    strMessage = strRes("MSG_CONSTRAINT_PASSWORD_WEAK")
                    mstrPattern = gstrREGEX_PASSWORD_WEAK

                Case enmCONSTRAINT_STRING.URL
                    strMessage = strRes("MSG_CONSTRAINT_URL")
                    mstrPattern = gstrREGEX_URL

            End Select

            ' Every predefined type is checked by pattern match, so the delegate is set once after
            ' the Select, for all cases.
            mfunValidate = AddressOf blnValidatePattern
        Catch exc As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' A pattern from the caller takes the same blnValidatePattern path as the predefined types.
    ''' </summary>
    Public Sub New(ByVal vstrPattern As String, Optional ByVal vstrMessage As String = mstrDEFAULT_MESSAGE)
        Try
            strMessage = vstrMessage
            mstrPattern = vstrPattern
            mfunValidate = AddressOf blnValidatePattern
        Catch exc As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The caller's function receives the CStr result directly, and its answer is returned without
    ''' applying mblnInvert.
    ''' </summary>
    Public Sub New(ByVal vblnDelegateValidate As blnValidateString, Optional ByVal vstrMessage As String = mstrDEFAULT_MESSAGE)
        Try
            strMessage = vstrMessage
            mfunValidate = vblnDelegateValidate
        Catch exc As Exception
            Throw
        End Try
    End Sub

    '******************************************************************************************
    'CONSTRAINT VALIDATION
    '******************************************************************************************
    Protected Friend Overrides Function blnIsValid(ByVal vobjValue As Object) As Boolean
        Try
            ' CStr of Nothing gives Nothing. The length validator counts that as length 0, because
            ' Len returns 0 for it.
            Dim strValue As String = CStr(vobjValue)
            Return mfunValidate(strValue)     'call the corresponding validation method
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Function blnValidateStringLength(ByVal vstrValue As String) As Boolean
        'The pattern is used to store the length range for string length
        Try
            ' The range comes from mdblMin and mdblMax set in the length constructor. For example,
            ' with min 2 and max 5, "abc" gives 3 and passes, while "" gives 0 and returns
            ' mblnInvert.
            If Len(vstrValue) < mdblMin OrElse Len(vstrValue) > mdblMax Then
                Return mblnInvert
            Else
                Return Not mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Function blnValidatePattern(ByVal vstrValue As String) As Boolean
        Try
            ' Regex.Match accepts a match anywhere in the text unless the pattern itself is
            ' anchored. It raises ArgumentNullException for a Nothing value or pattern, and the
            ' Catch passes that on.
            If Regex.Match(vstrValue, mstrPattern).Success Then
                Return Not mblnInvert
            Else
                Return mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function
End Class
