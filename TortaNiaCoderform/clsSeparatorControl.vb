' A Windows Forms control that draws a caption followed by a horizontal rule, exposed through
' IPortedStringControl. ctlGenerateControl sizes it using an Arial 8.25 font and the shared
' ggphGraphics. OnPaint draws the caption at the top left, then a gray line with a white line one
' unit below it, from just right of the caption to the right edge. Changing the caption or
' resizing forces a repaint. The height, maximum-size, tab-index and objValue members have empty
' bodies, and a click raises evtDataEntered.
Option Explicit On 

Public Class clsSeparatorControl
    Inherits System.Windows.Forms.Control
    Implements IPortedStringControl

#Region " FIELDS "

    ''' <summary>
    ''' Number of width units used when there is no caption; one unit is the font size in points
    ''' times 0.7.
    ''' </summary>
    Private Const mintWIDTH_DEFAULT As Integer = 40
    Private mblnDisposed As Boolean
    ''' <summary>
    ''' Width in those units, or gintAUTOSIZE to take the measured caption width instead.
    ''' </summary>
    Private msglDataWidth As Single
    Private mstrCaption As String

    ''' <summary>
    ''' One pen serves both lines; OnPaint sets its colour before each draw.
    ''' </summary>
    Private mpenLine As System.Drawing.Pen
    Private mfntArial As System.Drawing.Font

#End Region '_VB Fields


#Region " USER EVENTS "

    Public Event evtDataChanged As IPortedControl.evtDataChangedEventHandler Implements IPortedControl.evtDataChanged

    Public Event evtDataValidating As IPortedControl.evtDataValidatingEventHandler Implements IPortedControl.evtDataValidating

    Public Event evtDataChosen As IPortedControl.evtDataChosenEventHandler Implements IPortedControl.evtDataChosen

    Public Event evtReturnPressed As IPortedControl.evtReturnPressedEventHandler Implements IPortedControl.evtReturnPressed

    Public Event evtDataEntered As IPortedControl.evtDataEnteredEventHandler Implements IPortedControl.evtDataEntered

#End Region 'USER EVENTS


#Region " PROPERTIES "

    Public Property sglDataWidth() As Single Implements IPortedControl.sglDataWidth
        Get
            Return msglDataWidth
        End Get
        Set(ByVal vsglValue As Single)
            msglDataWidth = vsglValue
        End Set
    End Property

    Property sglDataHeight() As Single Implements IPortedControl.sglDataHeight
        Get
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    Property sglDataWidthMax() As Single Implements IPortedControl.sglDataWidthMax
        Get
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    Property sglDataHeightMax() As Single Implements IPortedControl.sglDataHeightMax
        Get
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property


    WriteOnly Property intTabIndex() As Integer Implements IPortedControl.intTabIndex
        Set(ByVal Value As Integer)
        End Set
    End Property

    Public Property strCaption() As String Implements IPortedStringControl.strCaption
        Get
            Return mstrCaption
        End Get
        Set(ByVal vstrValue As String)
            mstrCaption = vstrValue
            ' Repaints at once, but the control's size is only recomputed when ctlGenerateControl
            ' runs again.
            Refresh()
        End Set
    End Property

#Region " OVERRIDES "

#End Region 'OVERRIDES

#Region " COMMON CODE "

    ReadOnly Property ctlWindowsControl() As System.Windows.Forms.Control Implements IPortedControl.ctlWindowsControl
        Get
            Return Me
        End Get
    End Property


    Public Property objValue() As Object Implements IPortedControl.objValue
        Get
        End Get
        Set(ByVal vobjValue As Object)
        End Set
    End Property

#End Region 'COMMON CODE

#End Region 'PROPERTIES


#Region " METHODS "

    Public Sub New(Optional ByVal vstrCaption As String = strEMPTY, Optional ByVal vsglDataWidth As Single = _
    gintAUTOSIZE)

        Try

            'Members
            msglDataWidth = vsglDataWidth
            mstrCaption = vstrCaption

            'MeasureString
            mfntArial = New System.Drawing.Font("Arial", 8.25F)
            mpenLine = New System.Drawing.Pen(Me.ForeColor, 1)


        Catch vobjException As Exception

            Throw

        End Try


    End Sub

    Public Function ctlGenerateControl() As System.Windows.Forms.Control Implements IPortedControl.ctlGenerateControl

        '_MFC Local Function Variable Declarations

        Dim sizfStringAsControl As System.Drawing.SizeF

        '_MFC Local Function Code

        Try

            If mstrCaption <> strEMPTY Then
                ' ggphGraphics is the shared Graphics that clsCoderFormManager creates in its
                ' constructor, so a manager must exist before this call.
                sizfStringAsControl = ggphGraphics.MeasureString(mstrCaption, mfntArial)
            Else
                sizfStringAsControl.Height = mfntArial.Height
                ' With no caption the size comes from the font alone: 8.25 × 0.7 × 40 gives a
                ' width of about 231 and the font's line height.
                sizfStringAsControl.Width = CSng(mfntArial.SizeInPoints * 0.7) * mintWIDTH_DEFAULT
            End If

            ' A fixed width scales the same unit: sglDataWidth 20 gives 8.25 × 0.7 × 20 = 115.5,
            ' which CInt rounds to 116.
            If CInt(sglDataWidth) = gintAUTOSIZE Then
                Me.Width = CInt(sizfStringAsControl.Width)
            Else
                Me.Width = CInt(mfntArial.SizeInPoints * 0.7 * sglDataWidth)
            End If

            ' The height always comes from the measurement or the font height, whichever width
            ' branch was taken.
            Me.Height = CInt(sizfStringAsControl.Height)


            Return Me


        Catch vobjException As Exception

            Throw

        End Try

    End Function

    ''' <summary>
    ''' Only Visible and NotVisible change anything; any other state and the message are ignored.
    ''' </summary>
    Public Sub SetState(ByVal venmControlState As enmControlState, Optional ByVal vstrMessage As String = "") Implements IPortedControl.SetState

        Select Case venmControlState
            Case enmControlState.Visible
                Me.Visible = True
            Case enmControlState.NotVisible
                Me.Visible = False
        End Select

    End Sub

#Region " Protected Methods "

    '_MFC Overloads
    Protected Overrides Sub OnPaint(ByVal vobjEventArgs As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(vobjEventArgs)

        'NOTE: This is a *very* weak font requirement.(Arial 8.25), but BaseFont still exists (as it is OURS!)

        Dim sglProportionalBarWidth As Single
        Dim sglLineX As Single
        Dim sglLineY As Single

        Try

            Me.SuspendLayout()

            'PAINT Code
            If mstrCaption <> strEMPTY Then


                vobjEventArgs.Graphics.DrawString(mstrCaption, mfntArial, System.Drawing.Brushes.Black, 0, 0)

                Dim sizfFont As System.Drawing.SizeF

                sizfFont = vobjEventArgs.Graphics.MeasureString(mstrCaption, mfntArial)

                ' The rule starts 2 units right of the caption, at half its height. With no
                ' caption both stay 0, so the rule runs along the top edge across the full width.
                sglLineX = sizfFont.Width + 2
                sglLineY = sizfFont.Height / 2
            End If

            ' Whatever width remains after the caption, so the rule always ends at the control's
            ' right edge.
            sglProportionalBarWidth = Me.Width - sglLineX

            mpenLine.Color = System.Drawing.Color.Gray
            vobjEventArgs.Graphics.DrawLine(mpenLine, sglLineX, sglLineY, sglLineX + sglProportionalBarWidth, sglLineY)

            mpenLine.Color = System.Drawing.Color.White
            ' The white line one unit below the gray one; both share the same start and end.
            vobjEventArgs.Graphics.DrawLine(mpenLine, sglLineX, sglLineY + 1, sglLineX + sglProportionalBarWidth, sglLineY + 1)

            Me.ResumeLayout(False)

        Catch vobjException As Exception

            Throw

        End Try



    End Sub

    Protected Overrides Sub OnClick(ByVal vobjEventArgs As System.EventArgs)

        ' This is the only event the control raises; the others are declared for the interface
        ' alone.
        RaiseEvent evtDataEntered(Me)

    End Sub


#End Region 'Protected Methods


#Region " Private Methods "

    Private Sub clsSeparatorControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Redraws on every resize so the rule stretches to the new width.
        Refresh()
    End Sub

#End Region 'Private Methods


#End Region 'METHODS

End Class
