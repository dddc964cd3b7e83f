' Text form value shown as a label, separator, gradient label or textbox, or with no control when
' Custom is chosen. The constructors give the text to the base, then CommonNew runs the initial
' text through strUntag, builds the control, and sets the data width and height. A width left at
' gintDEFAULT becomes autosize for labels and separators and the textbox default for the other
' built-in types. strValue reads objValue with CStr and writes the text back to objValue.
Option Explicit On
Option Strict On

Partial Public Class clsUDString
    Inherits clsUDType

#Region " Properties and fields "

    ''' <summary>
    ''' Typed reference to the control the base holds in mobjPortedControl; the
    ''' objPortedStringControl setter keeps both pointing at the same object.
    ''' </summary>
    Private mobjPortedStringControl As IPortedStringControl

    Public Overrides Property strValue() As String
        Get
            strValue = CStr(objValue)
        End Get
        Set(ByVal Value As String)
            objValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Assign through this property rather than the field, so the base's mobjPortedControl changes
    ''' along with the typed reference.
    ''' </summary>
    Friend Overloads Property objPortedStringControl() As IPortedStringControl
        Get
            objPortedStringControl = mobjPortedStringControl
        End Get
        Set(ByVal Value As IPortedStringControl)
            mobjPortedStringControl = Value
            MyBase.mobjPortedControl = Value
        End Set
    End Property

#End Region

#Region " Methods "

#Region " Initializing "

    Public Sub New(ByVal vstrCaption As String, ByVal venmVisualType As enmString)
        ' The caption is passed as the initial data too, so a Label built this way shows the
        ' caption text.
        MyBase.New(gstrDEFAULT_TO_CAPTION, vstrCaption, vstrCaption, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vstrCaption, vstrCaption, gstrDEFAULT_TO_CAPTION, gintDEFAULT, gintDEFAULT, venmVisualType)
    End Sub

    ''' <summary>
    ''' Every parameter is optional, so New() gives an empty Textbox with the default widths.
    ''' </summary>
    Public Sub New(Optional ByVal vstrCaption As String = "", Optional ByVal vstrInitialData As String = "", _
        Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, Optional ByVal vsglDataWidth As Single = gintDEFAULT, _
        Optional ByVal vsglDataWidthMax As Single = gintDEFAULT, Optional ByVal venmVisualType As enmString = enmString.Textbox)
        MyBase.New(vstrTag, vstrCaption, vstrInitialData, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vstrCaption, vstrInitialData, vstrTag, vsglDataWidth, vsglDataWidthMax, venmVisualType)
    End Sub

    Private Sub CommonNew(ByVal vstrCaption As String, ByVal vstrInitialData As String, _
        ByVal vstrTag As String, ByVal vsglDataWidth As Single, ByVal vsglDataWidthMax As Single, _
        ByVal venmVisualType As enmString)
        Try
            ' Only the control receives the untagged text; the base constructor already got the
            ' text before strUntag.
            vstrInitialData = strUntag(vstrInitialData)
            Select Case venmVisualType
                Case enmString.Label
                    objPortedStringControl = New clsPortedLabel(vstrInitialData)
                Case enmString.LabelSeparator
                    ' Separators and gradient labels show the caption, not the initial data.
                    objPortedStringControl = New clsSeparatorControl(vstrCaption, gintAUTOSIZE)
                Case enmString.LabelGradient
                    objPortedStringControl = New clsGradientLabelControl(vstrCaption, -1, 20)
                Case enmString.Textbox
                    objPortedStringControl = New clsPortedTextbox(vstrInitialData, False)
                Case enmString.Custom
                    objPortedStringControl = Nothing
            End Select
            'note set in sub's
            Select Case venmVisualType
                ' Labels and separators set only the width and height here. For example, a width
                ' of gintDEFAULT becomes gintAUTOSIZE, while any other width is kept as given.
                ' Their maximum width and maximum height are not set.
                Case enmString.Label, enmString.LabelSeparator
                    'use local width if -2
                    If CInt(vsglDataWidth) = gintDEFAULT Then
                        vsglDataWidth = gintAUTOSIZE
                    End If
                    sglDataWidth = vsglDataWidth
                    sglDataHeight = gintAUTOSIZE
                Case enmString.Custom
                    'do nothing
                Case Else
                    'for common entry types
                    'use field default if local
                    If CInt(vsglDataWidth) = gintDEFAULT Then
                        vsglDataWidth = gintDEFAULT_DATA_WIDTH_TEXTBOX
                    End If
                    If CInt(vsglDataWidthMax) = gintDEFAULT Then
                        vsglDataWidthMax = gintDEFAULT_DATA_WIDTH_MAX_TEXTBOX
                    End If
                    sglDataWidth = vsglDataWidth
                    sglDataWidthMax = vsglDataWidthMax
                    ' The maximum height is always the textbox default here; no parameter can
                    ' change it.
                    sglDataHeightMax = gintDEFAULT_DATA_HEIGHT_MAX_TEXTBOX
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
