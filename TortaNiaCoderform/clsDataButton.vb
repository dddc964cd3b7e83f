' Wraps a ported button control as a data item. When that control raises its clicked event, the
' item builds command arguments from its tag and command data and passes them to onCommandClicked.
' An optional validated control can stop the click before the base command event is raised. Every
' constructor goes through CommonNew, which resolves the tag, creates the Windows button, sets
' sizes and padding, and attaches an optional click handler.
Option Strict On
Option Explicit On
Public Class clsDataButton
    Inherits clsUDType
    ''' <summary>
    ''' Because the field is declared WithEvents, onClicked follows whichever control is currently
    ''' assigned, including one set later through objPortedButtonControl.
    ''' </summary>
    Private WithEvents mobjPortedButtonControl As IPortedButtonControl
    ''' <summary>
    ''' Created when first needed; it records each delegate subscribed by AddClickHandler or
    ''' CommonNew.
    ''' </summary>
    Private mcolHandlers As Collection


    ''' <summary>
    ''' Sent as the payload in the arguments of every command click this button raises.
    ''' </summary>
    Public Property objCommandData() As clsDataControl
    ''' <summary>
    ''' When set, its blnDoDuty result decides whether a click reaches the base command event.
    ''' </summary>
    Public Property objValidatedControl() As clsDataControl


    ''' <summary>
    ''' Reading returns the button control as a general ported control, but assigning always throws,
    ''' so callers must assign objPortedButtonControl instead.
    ''' </summary>
    Public Overrides Property objPortedControl() As IPortedControl
        Get
            Return objPortedButtonControl
        End Get
        Set(ByVal Value As IPortedControl)
            Throw New InvalidOperationException(strErr(enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_SET, strTag, ""))
        End Set
    End Property


    Public Property objPortedButtonControl() As IPortedButtonControl
        Get
            Return mobjPortedButtonControl
        End Get
        Set(ByVal value As IPortedButtonControl)
            mobjPortedButtonControl = value
        End Set
    End Property

    Public Sub New(ByVal vstrCaption As String)
        ' The caption is passed as both tag and caption, and CommonNew then reads those values
        ' back from strCaption and strTag.
        MyBase.New(vstrCaption, vstrCaption, Nothing, enmDataBindingType.UserBinding)
        CommonNew(strCaption, False, strTag, gintDEFAULT_DATA_WIDTH_BUTTON, gintDEFAULT_DATA_HEIGHT_BUTTON, Nothing, Nothing, enmButton.WindowsButton)
    End Sub


    Public Sub New(ByVal vstrCaption As String, ByVal vblnAddPad As Boolean, Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, Optional ByVal vintDataWidth As Integer = gintDEFAULT_DATA_WIDTH_BUTTON, Optional ByVal vintDataHeight As Integer = gintDEFAULT_DATA_HEIGHT_BUTTON, Optional ByVal vobjCommandData As clsDataControl = Nothing, Optional ByVal venmVisualType As enmButton = enmButton.WindowsButton)
        ' A tag left at gstrDEFAULT_TO_CAPTION is replaced with the caption inside CommonNew.
        MyBase.New(vstrTag, vstrCaption, Nothing, enmDataBindingType.UserBinding)
        CommonNew(strCaption, vblnAddPad, strTag, vintDataWidth, vintDataHeight, Nothing, vobjCommandData, venmVisualType)
    End Sub

    Public Sub New(ByVal vstrCaption As String, ByVal vblnAddPad As Boolean, ByVal vstrTag As String, ByVal vdlgHandler As clsDataControl.evtCommandClickedEventHandler, Optional ByVal vintDataWidth As Integer = gintDEFAULT_DATA_WIDTH_BUTTON, Optional ByVal vintDataHeight As Integer = gintDEFAULT_DATA_HEIGHT_BUTTON, Optional ByVal venmVisualType As enmButton = enmButton.WindowsButton)
        MyBase.New(vstrTag, vstrCaption, Nothing, enmDataBindingType.UserBinding)
        CommonNew(strCaption, vblnAddPad, strTag, vintDataWidth, vintDataHeight, vdlgHandler, Nothing, venmVisualType)
    End Sub

    ''' <summary>
    ''' Can be called any number of times; adding the same delegate twice subscribes it twice, so it
    ''' runs twice per click.
    ''' </summary>
    Public Sub AddClickHandler(ByVal vdlgHandler As clsDataControl.evtCommandClickedEventHandler)
        Try
            AddHandler evtCommandClicked, vdlgHandler
            If mcolHandlers Is Nothing Then
                mcolHandlers = New Collection
            End If
            mcolHandlers.Add(vdlgHandler)
        Catch excep As Exception
            Throw
        End Try
    End Sub

    Private Sub CommonNew(ByVal vstrCaption As String, ByVal vblnAddPad As Boolean, ByVal vstrTag As String, ByVal vintDataWidth As Integer, ByVal vintDataHeight As Integer, ByVal vdlgHandler As clsDataControl.evtCommandClickedEventHandler, ByVal vobjCommandData As clsDataControl, ByVal venmVisualType As enmButton)
        Try
            ' Example: New("OK", False) keeps the default tag marker, so the tag becomes "OK".
            If vstrTag = gstrDEFAULT_TO_CAPTION Then
                vstrTag = vstrCaption
            End If
            strTag = vstrTag
            strCaption = vstrCaption
            ' Only WindowsButton creates a control here; for any other visual type the button
            ' control stays unassigned.
            Select Case venmVisualType
                Case Is = enmButton.WindowsButton
                    objPortedButtonControl = New clsPortedButton(vstrCaption, vstrTag)
            End Select
            ' Custom buttons skip the value and size setup.
            If venmVisualType <> enmButton.Custom Then
                objValue = strCaption
                sglDataWidth = vintDataWidth
                sglDataHeight = vintDataHeight
                sglDataWidthMax = gintDEFAULT_DATA_WIDTH_MAX_BUTTON
                sglDataHeightMax = gintDEFAULT_DATA_HEIGHT_MAX_BUTTON
            End If
            If vblnAddPad = True Then
                ctlVisual.intLeftPad = gintBUTTON_PAD_LEFT
                ctlVisual.intRightPad = gintBUTTON_PAD_RIGHT
                ctlVisual.intTopPad = gintBUTTON_PAD_TOP
                ctlVisual.intBottomPad = gintBUTTON_PAD_BOTTOM
            End If

            ' This replaces the handler collection rather than appending to it, which is harmless
            ' only because it runs during construction.
            If vdlgHandler IsNot Nothing Then
                Me.mcolHandlers = New Collection
                AddHandler evtCommandClicked, vdlgHandler
                Me.mcolHandlers.Add(vdlgHandler)
            End If
            objCommandData = vobjCommandData
        Catch excep As Exception
            Throw
        End Try
    End Sub

    Protected Friend Overloads Overrides Sub onCommandClicked(ByVal vobjSender As Object, ByVal vobjCommandEventArgs As clsCommandClickedEventArgs)
        Dim blnDoTheDuty As Boolean
        ' With no validated control, every click goes through.
        If Me.objValidatedControl IsNot Nothing Then
            blnDoTheDuty = Me.objValidatedControl.blnDoDuty(enmDutyBinding.CommandClicked, False, strTag)
        Else
            blnDoTheDuty = True
        End If
        If blnDoTheDuty = True Then
            ' The arguments are rebuilt from the current tag and command data, and Me is sent as
            ' the sender whatever the caller passed.
            MyBase.onCommandClicked(Me, New clsCommandClickedEventArgs(strTag, objCommandData))
        End If
    End Sub

    ''' <summary>
    ''' Routes ported clicks through onCommandClicked so that validation still applies.
    ''' </summary>
    Private Sub onClicked() Handles mobjPortedButtonControl.evtClicked
        Dim objCommand As New clsCommandClickedEventArgs(strTag, objCommandData)
        onCommandClicked(Me, objCommand)
    End Sub
End Class
