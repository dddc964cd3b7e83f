' Validates numeric input given as text against an inclusive Double range, as an integer or a real
' number, or with a check the caller supplies. Each constructor stores the bounds in mdblMin and
' mdblMax and sets mblnInvert and mblnAllowNull. It then puts blnValidateInteger, blnValidateReal
' or a custom delegate into mfunValidate, and assigns strMessage last so the setter can write the
' bounds into the message tags. blnIsValid converts the value to a string and hands it to that
' delegate, so the chosen validator handles empty input, parsing and the range test.
Imports System
Imports System.Windows.Forms

Public Class clsConstraintNumeric
    Inherits clsConstraint

    'Provides the range constraint for the numeric UDType classes.

    Private mblnAllowNull As Boolean
    Private mstrMessage As String
    ''' <summary>
    ''' This is chosen at construction, and blnIsValid returns its result unchanged.
    ''' </summary>
    Private mfunValidate As blnValidateNumeric

    Public Delegate Function blnValidateNumeric(ByVal strValue As String) As Boolean

    Public Overrides Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            'Replaces the %min% and %max% tags in the messages with the current values
            Value = Replace(Value, "%minreal%", mdblMin)
            ' The tags are replaced with the bounds as they are now, turned into text by implicit
            ' conversion. A later change to the bounds does not rewrite the stored message.
            Value = Replace(Value, "%maxreal%", mdblMax)
            Value = Replace(Value, "%min%", mdblMin)
            Value = Replace(Value, "%max%", mdblMax)
            mstrMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' With min and max both set to vintValue, New(5) accepts "5" and rejects "4" and "6".
    ''' </summary>
    Public Sub New(ByVal vintValue As Integer)
        'Used to test whether a number is equal to the parent value (vintValue)
        CommonIntegerNew(vintValue, vintValue, mstrDEFAULT_MESSAGE, False)
    End Sub

    Public Sub New(ByVal vintMin As Integer, ByVal vintMax As Integer)
        CommonIntegerNew(vintMin, vintMax, mstrDEFAULT_MESSAGE, False)
    End Sub

    Public Sub New(ByVal vintMin As Integer, ByVal vintMax As Integer, _
            ByVal vstrMessage As String, ByVal vblnInvert As Boolean)
        CommonIntegerNew(vintMin, vintMax, vstrMessage, vblnInvert)
    End Sub

    Public Sub New(ByVal vdblMin As Double, ByVal vdblMax As Double)
        CommonDoubleNew(vdblMin, vdblMax, mstrDEFAULT_MESSAGE, False)
    End Sub

    Public Sub New(ByVal vdblMin As Double, ByVal vdblMax As Double, _
            ByVal vstrMessage As String, Optional ByVal vblnInvert As Boolean = False)
        CommonDoubleNew(vdblMin, vdblMax, vstrMessage, vblnInvert)
    End Sub

    Private Sub CommonDoubleNew(ByVal vdblMin As Double, ByVal vdblMax As Double, _
                                ByVal vstrMessage As String, ByVal vblnInvert As Boolean)
        Try
            mdblMin = vdblMin
            mdblMax = vdblMax
            mblnInvert = vblnInvert
            mblnAllowNull = False

            ' Only the default message is swapped for the resource text. A custom message keeps
            ' its own %min% and %max% tags, which the setter then fills.
            If vstrMessage = mstrDEFAULT_MESSAGE Then
                vstrMessage = strRes("MSG_CONSTRAINT_REAL_RANGE", mdblMin, mdblMax)
            End If
            strMessage = vstrMessage

            mfunValidate = AddressOf blnValidateReal
        Catch exc As Exception
            Throw
        End Try
    End Sub

    Public Sub New(ByVal venmConstraintType As enmCONSTRAINT_NUMERIC, _
            Optional ByVal vstrMessage As String = mstrDEFAULT_MESSAGE)
        Try
            Select Case venmConstraintType

                Case enmCONSTRAINT_NUMERIC.POSITIVE_INTEGER, enmCONSTRAINT_NUMERIC.POSITIVE_INTEGER_OR_NULL
                    ' Zero is inside this range, so "0" passes these positive types.
                    mdblMin = 0
                    mdblMax = Int32.MaxValue

                    mfunValidate = AddressOf blnValidateInteger
                    ' This is True only for the _OR_NULL variant, so an empty string passes that
                    ' type and fails the plain one.
                    mblnAllowNull = venmConstraintType = enmCONSTRAINT_NUMERIC.POSITIVE_INTEGER_OR_NULL

                    If vstrMessage = mstrDEFAULT_MESSAGE Then
                        strMessage = strRes("MSG_CONSTRAINT_INTEGER_RANGE", mdblMin, mdblMax)
                    Else
                        strMessage = vstrMessage
                    End If

                Case enmCONSTRAINT_NUMERIC.POSITIVE_REAL, enmCONSTRAINT_NUMERIC.POSITIVE_REAL_OR_NULL
                    mdblMin = 0
                    mdblMax = Double.MaxValue

                    mfunValidate = AddressOf blnValidateReal
                    mblnAllowNull = venmConstraintType = enmCONSTRAINT_NUMERIC.POSITIVE_REAL_OR_NULL

                    If vstrMessage = mstrDEFAULT_MESSAGE Then
                        strMessage = strRes("MSG_CONSTRAINT_REAL_RANGE", mdblMin, mdblMax)
                    Else
                        strMessage = vstrMessage
                    End If
            End Select
        Catch exc As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The supplied delegate gets the raw text, including an empty or Nothing value, and its answer
    ''' is returned as it is. Neither mblnInvert nor mblnAllowNull is applied to it.
    ''' </summary>
    Public Sub New(ByVal vstrMessage As String, _
            ByVal vblnDelegateValidate As blnValidateNumeric)
        'Used for custom constraint checks

        Try
            mblnAllowNull = False
            ' No bounds are set here, so any tags in the message are filled from whatever mdblMin
            ' and mdblMax already hold.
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
            Dim strValue As String
            Try
                strValue = CStr(vobjValue)
            Catch exc As Exception
                ' A value that CStr cannot convert counts as invalid instead of raising an
                ' exception.
                Return False
            End Try
            ' CStr(Nothing) gives Nothing, which VB compares equal to "", so a null value follows
            ' the mblnAllowNull rule.
            Return mfunValidate(strValue)
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Sub CommonIntegerNew(ByVal vintMin As Integer, ByVal vintMax As Integer, _
            ByVal vstrMessage As String, ByVal vblnInvert As Boolean)

        Try
            mdblMin = vintMin
            mdblMax = vintMax
            mblnInvert = vblnInvert
            mblnAllowNull = False

            If vstrMessage = mstrDEFAULT_MESSAGE Then
                vstrMessage = strRes("MSG_CONSTRAINT_INTEGER_RANGE", mdblMin, mdblMax)
            End If
            strMessage = vstrMessage

            mfunValidate = AddressOf blnValidateInteger
        Catch exc As Exception
            Throw
        End Try
    End Sub

    Private Function blnValidateInteger(ByVal vstrValue As String) As Boolean
        Dim i As Integer, dblNumber As Double
        Dim strChar As String
        Dim blnNegative As Boolean

        Try
            ' This check comes before Trim, so a string of spaces is not treated as empty. It
            ' trims to "" and is rejected by the length test that follows, even when nulls are
            ' allowed.
            If vstrValue = "" Then Return mblnAllowNull

            vstrValue = Trim(vstrValue)
            'Remove the minus sign from the input to allow number tests
            If InStr(vstrValue, "-") = 1 Then
                ' Only a leading minus is stripped. A minus anywhere else is left for the
                ' character loop to reject.
                vstrValue = Mid(vstrValue, 2)
                blnNegative = True
            End If

            'If only "-" was entered
            If Len(vstrValue) = 0 Then Return False

            For i = 1 To Len(vstrValue)
                strChar = Mid(vstrValue, i, 1)
                ' Each character is tested on its own, so only text made entirely of characters
                ' that are numeric one by one reaches the conversion. For example, "1-2" stops
                ' here at its minus.
                If Not IsNumeric(strChar) Then Return False
            Next

            ' The digits are converted as a Double, so a number beyond Integer's range is
            ' compared with the bounds and rejected like any other.
            dblNumber = CDbl(vstrValue)
            ' For example, " -42 " trims to "-42", becomes 42 with blnNegative set, and is negated
            ' back to -42. That is below 0 for the positive types, so the result is mblnInvert.
            If blnNegative Then dblNumber = -dblNumber

            If dblNumber < mdblMin OrElse dblNumber > mdblMax Then
                Return mblnInvert
            Else
                Return Not mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Function blnValidateReal(ByVal vstrValue As String) As Boolean
        Dim dblNumber As Double

        Try
            If vstrValue = "" Then Return mblnAllowNull
            ' CDbl parses with the current culture. Text it cannot parse is rejected. There is no
            ' Trim here, and only exactly "" counts as empty.
            If Not IsNumeric(vstrValue) Then Return False
            ' For example, with POSITIVE_REAL, "-1" parses to -1, which is below mdblMin 0, so the
            ' result is mblnInvert, while "7" returns Not mblnInvert.
            dblNumber = CDbl(vstrValue)

            If dblNumber < mdblMin OrElse dblNumber > mdblMax Then
                Return mblnInvert
            Else
                Return Not mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function
End Class
