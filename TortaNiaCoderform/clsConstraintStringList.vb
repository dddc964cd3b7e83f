' Validates an Integer array, either by checking its end values against a range or by counting its
' entries. The one-value and two-value constructors store the range and pick
' blnValidateStringListValue. The length constructor and the AT_LEAST_ONE constructor pick
' blnValidateStringListLength, and the delegate constructor stores a function from the caller.
' blnIsValid casts the incoming object to Integer() and passes it to the stored delegate, whose
' answer it returns.
Imports System

Public Class clsConstraintStringList
    Inherits clsConstraint

    'General class to incorp all the stringlist constraints (only "at least one" at the moment)

    Public Delegate Function blnValidateStringList(ByVal aintValue As Integer()) As Boolean

    Private mfunValidate As blnValidateStringList
    Private mintValue As Integer

    ''' <summary>
    ''' A single value sets min and max equal, so New(2) accepts {2} and rejects {1} or {2, 3}.
    ''' </summary>
    Public Sub New(ByVal vintValue As Integer)
        Try
            mdblMin = vintValue
            mdblMax = vintValue
            strMessage = strRes("MSG_CONSTRAINT_STRINGLIST_RANGE", mdblMin, mdblMax)
            mfunValidate = AddressOf blnValidateStringListValue
        Catch exc As Exception
            Throw
        End Try
    End Sub

    Public Sub New(ByVal vintLowerValue As Integer, ByVal vintUpperValue As Integer)
        Try
            mdblMin = vintLowerValue
            mdblMax = vintUpperValue
            strMessage = strRes("MSG_CONSTRAINT_STRINGLIST_RANGE", mdblMin, mdblMax)
            mfunValidate = AddressOf blnValidateStringListValue
        Catch exc As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' This checks how many entries there are, not their values, and an empty message also falls
    ''' back to the resource text. For example, (1, 3) with {4, 7} has two entries and passes.
    ''' </summary>
    Public Sub New(ByVal vintMinLength As Integer, ByVal vintMaxLength As Integer, ByVal vstrMessage As String, _
                    Optional ByVal vblnInvert As Boolean = False)
        Try
            mdblMin = vintMinLength
            mdblMax = vintMaxLength
            mblnInvert = vblnInvert
            If vstrMessage = mstrDEFAULT_MESSAGE Or vstrMessage = "" Then
                vstrMessage = strRes("MSG_CONSTRAINT_STRINGLIST_RANGE", mdblMin, mdblMax)
            End If
            strMessage = vstrMessage

            mfunValidate = AddressOf blnValidateStringListLength
        Catch exc As Exception
            Throw
        End Try
    End Sub

    Public Sub New(ByVal venmConstraintType As enmCONSTRAINT_STRINGLIST, ByVal vstrMessage As String)
        Try
            Select Case venmConstraintType
                Case enmCONSTRAINT_STRINGLIST.AT_LEAST_ONE
                    ' The number of entries must be at least one, with no upper limit.
                    mdblMin = 1
                    mdblMax = Int32.MaxValue
                    If vstrMessage <> "" Then
                        strMessage = vstrMessage
                    Else
                        strMessage = strRes("MSG_CONSTRAINT_STRINGLIST_ONE")
                    End If
                    mfunValidate = AddressOf blnValidateStringListLength
            End Select
        Catch exc As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The caller's function gets the array as cast by blnIsValid, and its answer is returned
    ''' without applying mblnInvert.
    ''' </summary>
    Public Sub New(ByVal vblnDelegateValidate As blnValidateStringList, ByVal vstrMessage As String)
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
            ' DirectCast needs an actual Integer array, and any other type raises
            ' InvalidCastException for the caller.
            Dim aintValue As Integer() = DirectCast(vobjValue, Integer())
            Return mfunValidate(aintValue)     'call the corresponding validation method
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Function blnValidateStringListValue(ByVal vaintValue As Integer()) As Boolean
        Dim intFirst As Integer, intLast As Integer

        Try
            ' With an empty array GetUpperBound(0) is -1, so intFirst and intLast stay 0 and the
            ' array is judged as if it held 0. For example, New(1) returns mblnInvert for an empty
            ' array.
            If vaintValue.GetUpperBound(0) > -1 Then
                intFirst = vaintValue(0)
                intLast = vaintValue(vaintValue.GetUpperBound(0))
            End If
            ' Only the first element is compared with the minimum and only the last with the
            ' maximum, and the elements between are not read. For example, a range of 2 to 5 with
            ' {2, 9, 5} passes.
            If intFirst < CInt(mdblMin) OrElse intLast > CInt(mdblMax) Then
                Return mblnInvert
            Else
                Return Not mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function

    Private Function blnValidateStringListLength(ByVal vaintValue As Integer()) As Boolean
        Dim intLength As Integer

        Try
            ' For a zero-based array this is its length, which is 0 when empty, so AT_LEAST_ONE
            ' returns mblnInvert for an empty array.
            intLength = vaintValue.GetUpperBound(0) + 1
            If intLength < mdblMin OrElse intLength > mdblMax Then
                Return mblnInvert
            Else
                Return Not mblnInvert
            End If
        Catch exc As Exception
            Throw
        End Try
    End Function
End Class
