' Checks date values against an inclusive day range or a weekday rule, and picks the check once at
' construction by storing a delegate in mfunValidate. The public constructors pass on to CommonNew
' for ranges or to CommonPredefinedNew for predefined types. Each sets the bounds and mblnInvert
' before assigning strMessage, whose setter fills the <mindat> and <maxdat> tags from the bounds.
' blnIsValid turns the incoming object into a Date and calls the stored delegate, which returns
' Not mblnInvert when the value passes the rule and mblnInvert when it fails.
Imports System

Public Class clsConstraintDate
    Inherits clsConstraint

    'Implements the umbrella constraint for date related operations

    Private mstrMessage As String
    ''' <summary>
    ''' These are inclusive range bounds, and validation uses only their date part, so the time of
    ''' day has no effect.
    ''' </summary>
    Private mdatStartRange As Date
    Private mdatEndRange As Date
    ''' <summary>
    ''' The constructors set this to blnValidateDateInRange or blnValidateWeekday, and blnIsValid
    ''' calls whatever it holds.
    ''' </summary>
    Private mfunValidate As blnValidateDate

    Public Delegate Function blnValidateDate(ByVal datValue As Date) As Boolean

    Public Overrides Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            'Replaces the <mindat> and <maxdat> tags in the messages with the current 
            'values
            Value = Replace(Value, "<mindat>", mdatStartRange)
            ' The tags are filled at assignment from the bounds as they stand then, so the bounds
            ' must be set before strMessage is assigned. A later change to the bounds does not
            ' rewrite the stored text.
            Value = Replace(Value, "<maxdat>", mdatEndRange)
            mstrMessage = Value
        End Set
    End Property

    Public Sub New(ByVal venmConstraintType As enmCONSTRAINT_DATE)
        CommonPredefinedNew(venmConstraintType, mstrDEFAULT_MESSAGE, False)
    End Sub

    Public Sub New(ByVal venmConstraintType As enmCONSTRAINT_DATE, _
            ByVal vstrMessage As String, Optional ByVal vblnInvert As Boolean = False)
        CommonPredefinedNew(venmConstraintType, vstrMessage, vblnInvert)
    End Sub

    Public Sub New(ByVal vdatStartDate As Date, ByVal vdatEndDate As Date)
        'Do this because optional params need constants
        CommonNew(vdatStartDate, vdatEndDate, mstrDEFAULT_MESSAGE, False)
    End Sub

    Public Sub New(ByVal vdatStartDate As Date, ByVal vdatEndDate As Date, _
            ByVal vstrMessage As String, Optional ByVal vblnInvert As Boolean = False)
        CommonNew(vdatStartDate, vdatEndDate, vstrMessage, vblnInvert)
    End Sub

    Public Sub CommonNew(ByVal vdatStartDate As Date, ByVal vdatEndDate As Date, _
                    ByVal vstrMessage As String, ByVal vblnInvert As Boolean)
        'Useful class for Date range checks
        Try
            ' Now() carries the time of day, but blnValidateDateInRange compares only the .Date
            ' parts, so the start in effect is all of today.
            If vdatStartDate = gdatMIN_DATE Then
                'If the range only consists of an end date, the start date defaults to 'today' to 
                'check that the entered date comes after 'today'
                vdatStartDate = Now()
            End If
            mdatStartRange = vdatStartDate
            mdatEndRange = vdatEndDate
            mblnInvert = vblnInvert

            If vstrMessage = mstrDEFAULT_MESSAGE Then
                ' For example, with the end at gdatMAX_DATE and a start that became today, the
                ' default text is the after-message with today in long date format ("D"). Any
                ' other end gives the between-message naming both dates.
                If mdatEndRange = gdatMAX_DATE Then
                    'After Message
                    vstrMessage = strRes("MSG_CONSTRAINT_DATE_AFTER", mdatStartRange.ToString("D"))
                Else
                    'Between message
                    vstrMessage = strRes("MSG_CONSTRAINT_DATE_RANGE", mdatStartRange.ToString("D"), _
                                                                        mdatEndRange.ToString("D"))
                End If
            End If
            ' This is assigned only after both bounds are stored, so the setter fills the tags
            ' with these dates.
            strMessage = vstrMessage

            'Sets the delegate function
            mfunValidate = AddressOf blnValidateDateInRange

        Catch exc As Exception
            Throw
        End Try
    End Sub

    Private Sub CommonPredefinedNew(ByVal venmConstraintType As enmCONSTRAINT_DATE, _
                                    ByVal vstrMessage As String, ByVal vblnInvert As Boolean)
        'creates a np date constraint of various types
        mblnInvert = vblnInvert

        Try
            If vstrMessage = "" Then vstrMessage = mstrDEFAULT_MESSAGE

            Select Case venmConstraintType
                Case enmCONSTRAINT_DATE.WEEKDAY
                    'Note: the message must be inverted to validate correctly
                    If vblnInvert Then
                        ' The inverted weekday check accepts only Saturday and Sunday, so the
                        ' weekend text describes what passes.
                        strMessage = strRes("MSG_CONSTRAINT_WEEKEND")
                    Else
                        strMessage = strRes("MSG_CONSTRAINT_WEEKDAY")
                    End If
                    mfunValidate = AddressOf blnValidateWeekday
            End Select
        Catch exc As Exception
            Throw
        End Try
    End Sub

    '******************************************************************************************
    'CONSTRAINT VALIDATION
    '******************************************************************************************
    Protected Friend Overrides Function blnIsValid(ByVal vobjValue As Object) As Boolean
        Try
            ' The value goes through text, so both a Date and a string that the current culture
            ' can parse work here. Anything CDate cannot read raises an exception that reaches the
            ' caller.
            Dim datValue As Date = CDate(CStr(vobjValue))
            Return mfunValidate(datValue)     'call the corresponding validation method
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Function blnValidateDateInRange(ByVal vdatValue As Date) As Boolean
        Try
            ' Both ends count as inside at day level. With a range from the 1st to the 10th, any
            ' time on the 10th passes and the 11th fails.
            If vdatValue.Date < mdatStartRange.Date Or vdatValue.Date > mdatEndRange.Date Then
                Return mblnInvert
            Else
                Return Not mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Function blnValidateWeekday(ByVal vdatValue As Date) As Boolean
        Try
            ' By default Weekday counts Sunday as the first day, so 1 is Sunday and 7 is Saturday.
            ' A weekend date returns mblnInvert.
            If Weekday(vdatValue) = 1 Or Weekday(vdatValue) = 7 Then
                Return mblnInvert
            Else
                Return Not mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function

End Class
