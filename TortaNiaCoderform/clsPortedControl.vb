' Holds the state and behaviour shared by the generated inputs: sizing hints in characters and
' lines, a caption, an error marker, and a SetState dispatcher that turns abstract states into
' changes on the Windows control. Subclasses supply objValue and ctlGenerateControl and assign
' mctlWindowsControl in their constructors, because visibility, focus, error marks and the
' forwarded events all act on that field. Most forwarding steps go through an overridable On
' method, so a subclass can step in before the event is raised. Dispose releases the error
' provider.
Option Strict On

''' <summary>
''' Base for every generated input. The Windows control in mctlWindowsControl supplies Enter,
''' Validating, KeyDown and DoubleClick, which are raised again as this class's own events.
''' </summary>
Friend MustInherit Class clsPortedControl
    Implements IPortedControl, IDisposable

    Public Event evtReturnPressed(ByVal vobjSender As Object) Implements IPortedControl.evtReturnPressed
    Public Event evtDataChosen(ByVal vobjSender As Object, ByVal vevtEventArgs As EventArgs) Implements IPortedControl.evtDataChosen
    Public Event evtDataValidating(ByVal vobjSender As Object) Implements IPortedControl.evtDataValidating
    Public Event evtDataChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs) Implements IPortedControl.evtDataChanged
    Public Event evtDataEntered(ByVal vobjSender As Object) Implements IPortedControl.evtDataEntered

    ''' <summary>
    ''' Set by Dispose(Boolean), so the cleanup runs at most once.
    ''' </summary>
    Protected mblnDisposed As Boolean
    ''' <summary>
    ''' Shows an error icon beside the control for MarkAlert and clears it for NotMarkAlert.
    ''' </summary>
    Protected merpErrorProvider As ErrorProvider

    ''' <summary>
    ''' Assigning this field attaches the handlers below to the new control and detaches them from
    ''' any previous one.
    ''' </summary>
    Protected WithEvents mctlWindowsControl As Control

    Private mstrCaption As String    'Caption for the control
    Private msglDataWidth As Single 'Width of the control in string items
    ''' <summary>
    ''' Maximum width; text boxes turn it into MaxLength.
    ''' </summary>
    Private msglDataWidthMax As Single
    Private msglDataHeight As Single 'Height of the control in string lines
    ''' <summary>
    ''' Maximum height; text boxes replace an auto value with gintDEFAULT_DATA_HEIGHT_MAX_TEXTBOX.
    ''' </summary>
    Private msglDataHeightMax As Single

    Public Overridable Property sglDataWidth() As Single Implements IPortedControl.sglDataWidth
        Get
            Return msglDataWidth
        End Get
        Set(ByVal vsglValue As Single)
            msglDataWidth = vsglValue
        End Set
    End Property

    Public Overridable Property sglDataWidthMax() As Single Implements IPortedControl.sglDataWidthMax
        Get
            Return msglDataWidthMax
        End Get
        Set(ByVal vsglValue As Single)
            msglDataWidthMax = vsglValue
        End Set
    End Property

    Public Overridable Property sglDataHeight() As Single Implements IPortedControl.sglDataHeight
        Get
            Return msglDataHeight
        End Get
        Set(ByVal vsglValue As Single)
            msglDataHeight = vsglValue
        End Set
    End Property

    Public Property sglDataHeightMax() As Single Implements IPortedControl.sglDataHeightMax
        Get
            Return msglDataHeightMax
        End Get
        Set(ByVal vsglValue As Single)
            msglDataHeightMax = vsglValue
        End Set
    End Property


    ''' <summary>
    ''' Ignored here; only subclasses that override it, such as the text box, apply a tab index.
    ''' </summary>
    Public Overridable WriteOnly Property intTabIndex() As Integer Implements IPortedControl.intTabIndex
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Overridable Property strCaption() As String Implements IPortedControl.strCaption
        Get
            Return mstrCaption
        End Get
        Set(ByVal vstrValue As String)
            mstrCaption = vstrValue
        End Set
    End Property

    Protected Friend MustOverride Property objValue() As Object Implements IPortedControl.objValue
    Protected Friend MustOverride Function ctlGenerateControl() As Control Implements IPortedControl.ctlGenerateControl

    Public ReadOnly Property ctlWindowsControl() As Control Implements IPortedControl.ctlWindowsControl
        Get
            Return mctlWindowsControl
        End Get
    End Property

    ''' <summary>
    ''' Width, maximum width and height start as gintAUTOSIZE, so ctlGenerateControl derives them
    ''' from the content unless a caller sets them first.
    ''' </summary>
    Friend Sub New()
        Me.sglDataHeight = gintAUTOSIZE
        Me.sglDataWidth = gintAUTOSIZE
        Me.sglDataWidthMax = gintAUTOSIZE
        merpErrorProvider = New ErrorProvider()
        ' NeverBlink keeps the error icon steady instead of flashing.
        merpErrorProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink
    End Sub

    Public Overridable Sub SetState(ByVal venmAction As enmControlState, Optional ByVal vstrMessage As String = "") Implements IPortedControl.SetState
        Try
            ' States come in on/off pairs; Selected, Locked and their opposites have no generic
            ' meaning and are left to subclasses.
            Select Case venmAction

                Case enmControlState.Visible
                    ctlWindowsControl.Visible = True

                Case enmControlState.NotVisible
                    ctlWindowsControl.Visible = False

                Case enmControlState.Enabled
                    ctlWindowsControl.Enabled = True

                Case enmControlState.NotEnabled
                    ctlWindowsControl.Enabled = False

                ' Ignore the selected / not selected states.
                Case enmControlState.Selected
                Case enmControlState.NotSelected

                Case enmControlState.Focused
                    ctlWindowsControl.Focus()

                Case enmControlState.NotFocused
                    ' Ignore

                Case enmControlState.Locked
                    ' Ignore

                Case enmControlState.NotLocked
                    ' Ignore

                Case enmControlState.MessageAlert
                    ' Display a message, then reset the focus and select
                    MsgBox(vstrMessage)
                    ' These calls go through Me, so a subclass override of SetState handles
                    ' Focused and Selected; the modal message box has closed before focus is
                    ' restored.
                    Me.SetState(enmControlState.Focused)
                    Me.SetState(enmControlState.Selected)

                Case enmControlState.NotMessageAlert

                    ' Ignore

                Case enmControlState.MarkAlert
                    ' Mark the object as being in error, then set the focus and selection
                    merpErrorProvider.SetError(Me.ctlWindowsControl, vstrMessage)
                    ' The error text stays on the control until NotMarkAlert is set.
                    Me.ctlWindowsControl.Focus()
                    Me.SetState(enmControlState.Selected, vstrMessage)

                Case enmControlState.NotMarkAlert
                    ' Passing Nothing removes the icon and its message.
                    merpErrorProvider.SetError(Me.ctlWindowsControl, Nothing)

            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Protected Overridable Sub OnDataEntered(ByVal vobjSender As Object)
        RaiseEvent evtDataEntered(vobjSender)
    End Sub

    Protected Overridable Sub OnDataChanged(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs)
        RaiseEvent evtDataChanged(vobjSender, vobjEventArgs)
    End Sub

    Protected Overridable Sub OnDataValidating(ByVal vobjSender As Object)
        RaiseEvent evtDataValidating(vobjSender)
    End Sub

    Protected Overridable Sub OnReturnPressed(ByVal vobjSender As Object)
        RaiseEvent evtReturnPressed(vobjSender)
    End Sub

    ''' <summary>
    ''' Enter fires when focus moves into the control and is routed through OnDataEntered, so
    ''' subclasses can override it.
    ''' </summary>
    Private Sub OnEnter(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs) Handles mctlWindowsControl.Enter
        Me.OnDataEntered(vobjSender)
    End Sub

    ''' <summary>
    ''' Only the sender is passed on, so handlers of evtDataValidating cannot cancel validation.
    ''' </summary>
    Private Sub OnValidating(ByVal vobjSender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mctlWindowsControl.Validating
        Call OnDataValidating(vobjSender)
    End Sub

    ''' <summary>
    ''' Keys.Return is the Enter key; other keys are ignored here and still reach the control.
    ''' </summary>
    Private Sub OnKeyDown(ByVal vobjSender As Object, ByVal vobjEventArgs As KeyEventArgs) Handles mctlWindowsControl.KeyDown
        ' Check the return event.  If it is pressed then call the return event handler
        If vobjEventArgs.KeyCode = Keys.Return Then
            OnReturnPressed(vobjSender)
        End If
    End Sub

    ''' <summary>
    ''' Double-click is raised directly rather than through an overridable method.
    ''' </summary>
    Private Sub OnDoubleClick(ByVal vobjSender As Object, ByVal vobjEventArgs As EventArgs) Handles mctlWindowsControl.DoubleClick
        RaiseEvent evtDataChosen(vobjSender, vobjEventArgs)
    End Sub

    ''' <summary>
    ''' Releases managed resources and tells the garbage collector that no finalization is needed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal vblnDisposing As Boolean)
        ' Managed resources are released only when called with True; the flag is set either way,
        ' so a later call does nothing.
        If Not Me.mblnDisposed Then
            If vblnDisposing Then
                merpErrorProvider.Dispose()
            End If
        End If
        mblnDisposed = True
    End Sub

End Class
