' Numeric form value kept in objValue and shown as a label, a float textbox, or a float textbox
' built with False as its second argument in place of True. Both constructors give the value to
' the base first and then call CommonNew, which builds the control and applies the integer width
' defaults. dblValue returns objValue as a Double. intValue converts objValue with CInt, which
' rounds it.
Option Explicit On
Option Strict On

Public Class clsUDFloat
    Inherits clsUDType

#Region " Properties and Fields "

#Region " Normal "

    Public Overrides Property intValue() As Integer
        Get
            ' CInt rounds to the nearest integer, with halves going to the even one, so Int has
            ' nothing left to cut: 3.7 gives 4 and 2.5 gives 2.
            intValue = Int(CInt(Me.objValue))
        End Get
        Set(ByVal Value As Integer)
            Me.objValue = Value
        End Set
    End Property

    Public Overrides Property dblValue() As Double
        Get
            dblValue = CDbl(Me.objValue)
        End Get
        Set(ByVal Value As Double)
            Me.objValue = Value
        End Set
    End Property

#End Region

#End Region

#Region " Methods "

#Region " Initializing "

    Public Sub New(ByVal vstrCaption As String)
        ' The base receives the Integer 0 rather than a Double, and dblValue still reads it
        ' through CDbl.
        MyBase.New(vstrCaption, vstrCaption, 0, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(0, enmFloat.FloatTextbox)
    End Sub

    Public Sub New(ByVal vstrCaption As String, ByVal vdblInitialData As Double, _
      Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, _
        Optional ByVal venmVisualType As enmFloat = enmFloat.FloatTextbox)
        'specific, note constant width and constant height chosen
        MyBase.New(vstrTag, vstrCaption, vdblInitialData, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vdblInitialData, venmVisualType)
    End Sub

    Public Sub CommonNew(ByVal vdblInitialData As Double, ByVal venmVisualType As enmFloat)
        Try
            Select Case venmVisualType
                Case enmFloat.Label
                    ' The label gets the number as text made by CStr, which follows the current
                    ' culture's decimal separator.
                    objPortedControl = New clsPortedLabel(CStr(vdblInitialData))
                Case enmFloat.FloatTextbox
                    objPortedControl = New clsPortedFloatTextbox(vdblInitialData, True)
                Case enmFloat.FloatTextboxPositive
                    objPortedControl = New clsPortedFloatTextbox(vdblInitialData, False)
                Case enmFloat.Custom
                    objPortedControl = Nothing
            End Select
            'note set in sub
            If venmVisualType <> enmVisualType.VisualCustom Then
                ' A float uses the same width defaults as clsUDInteger.
                sglDataWidth = gintDEFAULT_DATA_WIDTH_INTEGER
                sglDataWidthMax = gintDEFAULT_DATA_WIDTH_MAX_INTEGER
            End If
            'note set in mtypeBase
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
