' Integer form value kept in objValue and shown as a label, an integer textbox, or an integer
' textbox built with False as its second argument in place of True. Each constructor gives the
' value to the base first and then calls CommonNew, which builds the control and applies the
' integer width defaults. intValue and dblValue both convert objValue on read and store the number
' as given on write, so a Double written through dblValue stays a Double in objValue until it is
' read back.
Option Explicit On
Option Strict On

Public Class clsUDInteger
    Inherits clsUDType

#Region " Properties and Fields "

#Region " Unique "

    Public Overrides Property intValue() As Integer
        Get
            ' CInt rounds a stored Double, so after dblValue = 2.5 this returns 2.
            intValue = CInt(objValue)
        End Get
        Set(ByVal Value As Integer)
            objValue = Value
        End Set
    End Property

#End Region

#Region " Derivative "

    Public Overrides Property dblValue() As Double
        Get
            ' A stored Integer widens to a Double with no loss, so 7 reads back as 7.0.
            dblValue = CDbl(objValue)
        End Get
        Set(ByVal Value As Double)
            objValue = Value
        End Set
    End Property

#End Region

#End Region

#Region " Methods "

#Region " Initializing "

    Public Sub New(ByVal vstrCaption As String)
        ' Starts at 0 in a signed integer textbox, with the caption also serving as the tag.
        MyBase.New(vstrCaption, vstrCaption, 0, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vstrCaption, 0, vstrCaption, enmInteger.IntegerTextbox)
    End Sub

    ''' <summary>
    ''' Same as the caption-only overload, except for the starting value.
    ''' </summary>
    Public Sub New(ByVal vstrCaption As String, ByVal vintInitialData As Integer)
        'specific, note constant width and constant height chosen
        MyBase.New(vstrCaption, vstrCaption, vintInitialData, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vstrCaption, vintInitialData, vstrCaption, enmInteger.IntegerTextbox)
    End Sub

    ' nominal width and nominal min starting width
    Public Sub New(ByVal vstrCaption As String, _
        ByVal vintInitialData As Integer, _
        ByVal vstrTag As String, _
        Optional ByVal venmVisualType As enmInteger = enmInteger.IntegerTextbox)
        'specific, note constant width and constant height chosen
        MyBase.New(vstrTag, vstrCaption, vintInitialData, enmDataBindingType.UserBinding)
        'common processes
        CommonNew(vstrCaption, vintInitialData, vstrTag, venmVisualType)
    End Sub

    Public Sub CommonNew(ByVal vstrCaption As String, ByVal vintInitialData As Integer, _
        ByVal vstrTag As String, ByVal venmVisualType As enmInteger)
        Try
            Select Case venmVisualType
                Case enmInteger.Label
                    ' The label shows the starting number as text, for example 42 as "42".
                    objPortedControl = New clsPortedLabel(CStr(vintInitialData))
                Case enmInteger.IntegerTextbox
                    ' Plain textbox gets True, the Positive variant on the next branch gets False;
                    ' no other difference between the two.
                    objPortedControl = New clsPortedIntegerTextbox(vintInitialData, True)
                Case enmInteger.IntegerTextboxPositive
                    objPortedControl = New clsPortedIntegerTextbox(vintInitialData, False)
                Case enmInteger.Custom
                    objPortedControl = Nothing
            End Select
            'note set in sub
            If venmVisualType <> enmVisualType.VisualCustom Then
                sglDataWidth = gintDEFAULT_DATA_WIDTH_INTEGER
                sglDataWidthMax = gintDEFAULT_DATA_WIDTH_MAX_INTEGER
            End If
            'note set in mbasType
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
