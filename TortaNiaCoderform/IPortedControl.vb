' Defines what each ported control offers its host: events for data entry, change, validation,
' choice and Return presses; a caption, a value and the wrapped Windows Forms control; data size
' limits; and SetState. ctlGenerateControl returns the Windows control ready to place.
Option Explicit On
Option Strict On

Public Interface IPortedControl

    '- Events
    '- . for PortedStringControls
    Event evtDataValidating(ByVal vobjSender As Object)
    Event evtReturnPressed(ByVal vobjSender As Object)
    Event evtDataChosen(ByVal vobjSender As Object, ByVal vevtEventArgs As EventArgs)
    '- . for all PortedControls
    Event evtDataEntered(ByVal vobjSender As Object)
    Event evtDataChanged(ByVal vobjSender As Object, ByVal vevtEventArgs As EventArgs)

    '- Properties
    '- . for all PortedControls
    Property strCaption() As String
    Property objValue() As Object
    ReadOnly Property ctlWindowsControl() As Control
    '- . for PortedStringControls
    Property sglDataWidth() As Single
    ''' <summary>
    ''' Sizes are in characters and lines; clsPortedButton turns them into pixels from its font.
    ''' </summary>
    Property sglDataHeight() As Single
    Property sglDataWidthMax() As Single
    Property sglDataHeightMax() As Single
    ''' <summary>
    ''' Callers can set the tab order but cannot read it back.
    ''' </summary>
    WriteOnly Property intTabIndex() As Integer

    '- Method
    '- . for all PortedControls
    Function ctlGenerateControl() As Control

    '- . for all Ported Controls
    Sub SetState(ByVal venmControlState As enmControlState, Optional ByVal vstrMessage As String = "")

End Interface
