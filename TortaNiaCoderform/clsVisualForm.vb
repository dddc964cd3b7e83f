' Hosts a single generated control in a top-level form. The constructor fixes the window chrome
' from the form style, and frmGenerateForm then sets the caption, adds the control produced by the
' data form, and fits the client area to that control.
Option Strict On
Option Explicit On 
Public Class clsVisualForm : Inherits System.Windows.Forms.Form
	' Encapsulates Form.

	Private mblnDisposed As Boolean     ' Whether or not this has already been disposed.
	Private mctlControl As Control
	Private mobjDataForm As clsDataForm

	''' <summary>
	''' Every listed style centres the form on screen. A style not matched here leaves the Form
	''' defaults unchanged.
	''' </summary>
	Friend Sub New(ByVal vobjDataForm As clsDataForm, ByVal venmFormStyle As enmFormStyle)
		Try
			Me.mobjDataForm = vobjDataForm

			Me.SuspendLayout()
			Select Case venmFormStyle
				Case enmFormStyle.OptionsDialog
					Me.MaximizeBox = False
					Me.MinimizeBox = False
					Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
					Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
				Case enmFormStyle.FixedForm
					Me.MaximizeBox = False
					Me.MinimizeBox = True
					Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
					Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
				Case enmFormStyle.Sizeable
					Me.MaximizeBox = True
					Me.MinimizeBox = True
					Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
					Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
			End Select
			Me.ResumeLayout(False)

		Catch expError As Exception
			Throw
		End Try
	End Sub

	Friend Function frmGenerateForm() As clsVisualForm

		Try
			' SUSPEND LAYOUT.
			With Me
				.SuspendLayout()

				' TEXT.
				.Text = Me.mobjDataForm.strCaption

				'generate the form's only control from the control contained in this class
				Me.mctlControl = .mobjDataForm.ctlGenerateControl()
				'add the form's only control
				.Controls.Add(Me.mctlControl)
				' Sizing the client area rather than the whole form keeps the title bar and
				' borders outside the control's measured size.
				.ClientSize = New Size(Me.mctlControl.Width, Me.mctlControl.Height)

				' RESUME LAYOUT.
				.ResumeLayout(False)
			End With

			Return Me
		Catch expError As Exception
			Throw
		End Try
	End Function
End Class
