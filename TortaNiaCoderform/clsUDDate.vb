' Date form value shown as a long or short date picker, or with no control when Custom is chosen.
' The constructors give the raw date to the base, and CommonNew then swaps gdatMIN_DATE for
' today's date. It builds the picker from that date and writes the same date back to objValue, so
' the picker and the value start out equal. datValue converts objValue with CDate on read and
' stores the Date on write.
Option Explicit On
Option Strict On
Imports System.Windows.Forms

Public Class clsUDDate
    Inherits clsUDType

#Region " Properties and Fields "

    Public Overrides Property datValue() As Date
        Get
            datValue = CDate(objValue)
        End Get
        Set(ByVal Value As Date)
            objValue = Value
        End Set
    End Property

#End Region

#Region " Methods "

#Region " Initializing "

    Public Sub New(ByVal vstrCaption As String, ByVal vdtmInitialValue As Date)
        ' The caption is also used as the tag, and a long-date picker is the fixed visual.
        MyBase.New(vstrCaption, vstrCaption, vdtmInitialValue, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vstrCaption, vdtmInitialValue, vstrCaption, enmDate.DateTimePickerLongDate)
    End Sub

    Public Sub New(ByVal vstrCaption As String, ByVal vdtmInitialValue As Date, _
        ByVal vstrTag As String, _
        Optional ByVal venmVisualType As enmDate = enmDate.DateTimePickerLongDate)
        'specific, note constant width and constant height chosen
        MyBase.New(vstrTag, vstrCaption, vdtmInitialValue, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vstrCaption, vdtmInitialValue, vstrTag, venmVisualType)
    End Sub

    Public Sub CommonNew(ByVal vstrCaption As String, ByVal vdtmInitialValue As Date, _
        ByVal vstrTag As String, _
        ByVal venmVisualType As enmDate)
        Try
            'if default set to today.
            If vdtmInitialValue = gdatMIN_DATE Then
                vdtmInitialValue = Today
            End If
            Select Case venmVisualType
                Case enmDate.DateTimePickerLongDate
                    objPortedControl = New clsPortedDateTimePicker(vdtmInitialValue, DateTimePickerFormat.Long)
                    ' The long format needs a wider field than the short one, 36 against 13.
                    objPortedControl.sglDataWidth = 36
                Case enmDate.DateTimePickerShortDate
                    objPortedControl = New clsPortedDateTimePicker(vdtmInitialValue, DateTimePickerFormat.Short)
                    objPortedControl.sglDataWidth = 13
                Case enmDate.Custom
                    objPortedControl = Nothing
            End Select
            ' Overwrites what the base stored: a gdatMIN_DATE argument ends up as Today in both
            ' the picker and objValue, and any other date passes through unchanged.
            objValue = vdtmInitialValue
        Catch ex As Exception
            Throw
        End Try
    End Sub


#End Region

#End Region

End Class
