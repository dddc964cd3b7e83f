''' <summary>
''' Groups clsDataButton controls into one laid-out block, built either from a preset enmButtonTypes
''' value or from a delimited list of captions. Preset constructors resolve the direction in
''' CommonNew, and AddButtons then creates the OK and/or Cancel buttons and keeps references to them
''' so a form can wire its accept, cancel and validation behaviour. Caption-list constructors go
''' through CommonCSVNew, which tags each button by its position. Every button passes through the
''' base AddDataControl, so the indexers read all of them back from the shared
''' objDataControlCollection by tag or position.
''' </summary>
Public Class clsDataButtonBlock
    Inherits clsDataBlockListBase

	''' <summary>
	''' Set only by AddButtons for presets that include OK; it stays Nothing for Cancel-only, None
	''' and caption-list blocks.
	''' </summary>
	Private WithEvents mobjButtonOK As clsDataButton
	Private WithEvents mobjButtonCancel As clsDataButton

	''' <summary>
	''' Looks up a control in the block by tag and turns a control that is not a clsDataButton into
	''' an ArgumentException naming the tag.
	''' </summary>
	Default Public ReadOnly Property objDataButton(ByVal vstrTag As String) As clsDataButton
		Get
			Try
				objDataButton = CType(objDataControlCollection(vstrTag), clsDataButton)
			Catch ex As InvalidCastException
				Throw New ArgumentException(modResources.strErr(enmErrSet.ERR_DATA_CONTROL_NOT_BUTTON, vstrTag, ""))
			End Try
		End Get
    End Property

    Default Public ReadOnly Property objDataButton(ByVal vintIndex As Integer) As clsDataButton
        Get
            Try
                objDataButton = CType(objDataControlCollection(vintIndex), clsDataButton)
            Catch ex As InvalidCastException
                Throw New ArgumentException(modResources.strErr(enmErrSet.ERR_DATA_CONTROL_NOT_BUTTON, vintIndex.ToString, ""))
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Nothing unless the block came from a preset that includes OK, so callers must check the
    ''' preset before dereferencing it.
    ''' </summary>
    Public ReadOnly Property objButtonOK() As clsDataButton
		Get
			Return mobjButtonOK
		End Get

    End Property

    Public ReadOnly Property objButtonCancel() As clsDataButton
        Get
            Return mobjButtonCancel
        End Get
    End Property

    Public Sub New(ByVal venmButtonBlock As enmButtonTypes, ByVal venmDirection As enmDirectionSet)
        MyBase.New(vstrCaption:="", venmBorder:=enmBorderStyle.Rectangular, venmCompaction:=enmCompactionSet.DefaultCompaction, vstrTag:="")
        Call CommonNew(venmButtonBlock, venmDirection, enmCompactionSet.DefaultCompaction, "", "", enmBorderStyle.Rectangular)
    End Sub

	''' <summary>
	''' The border reaches only the base constructor; direction is passed as DefaultDirection, so
	''' CommonNew makes it RightLeft for any preset other than None.
	''' </summary>
	Public Sub New(ByVal venmButtonBlock As enmButtonTypes, ByVal venmBorder As enmBorderStyle)
		MyBase.New(vstrCaption:="", venmBorder:=venmBorder, venmCompaction:=enmCompactionSet.DefaultCompaction, vstrTag:="")
		Call CommonNew(venmButtonBlock, enmDirectionSet.DefaultDirection, enmCompactionSet.DefaultCompaction, "", "", enmBorderStyle.Rectangular)
	End Sub


    Public Sub New(ByVal venmButtonBlock As enmButtonTypes, ByVal venmDirection As enmDirectionSet, ByVal venmCompaction As enmCompactionSet, Optional ByVal vstrCaption As String = "", Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, Optional ByVal venmBorder As enmBorderStyle = enmBorderStyle.Rectangular)
		MyBase.New(vstrCaption:=vstrCaption, venmBorder:=venmBorder, venmCompaction:=venmCompaction, vstrTag:=vstrTag)
        Call CommonNew(venmButtonBlock, venmDirection, venmCompaction, vstrCaption, vstrTag, venmBorder)
    End Sub

	''' <summary>
	''' Comma-delimited list with DefaultDirection, which CommonCSVNew resolves to TopDown; the base
	''' gets an empty caption and tag.
	''' </summary>
	Public Sub New(ByVal vstrButtons As String)
       MyBase.New(vstrCaption:="", venmBorder:=enmBorderStyle.Rectangular, venmCompaction:=enmCompactionSet.Regular, vstrTag:="")
		Call CommonCSVNew(vstrButtons, enmDirectionSet.DefaultDirection, enmCompactionSet.DefaultCompaction, vstrCaption:="", vstrTag:="", venmBorder:=enmBorderStyle.Rectangular, vstrDelimiter:=",")
	End Sub

	Public Sub New(ByVal vstrButtons As String, ByVal venmDirection As enmDirectionSet, Optional ByVal venmCompaction As enmCompactionSet = enmCompactionSet.DefaultCompaction, Optional ByVal vstrCaption As String = "", Optional ByVal vstrTag As String = gstrDEFAULT_TO_CAPTION, Optional ByVal venmBorder As enmBorderStyle = enmBorderStyle.None, Optional ByVal vstrDelimiter As String = ",")
		MyBase.New(vstrCaption:=vstrCaption, venmBorder:=venmBorder, venmCompaction:=venmCompaction, vstrTag:=vstrTag)
		Call CommonCSVNew(vstrButtons, venmDirection, venmCompaction, vstrCaption, vstrTag, venmBorder, vstrDelimiter)
	End Sub

    ''' <summary>
    ''' The caption doubles as the tag, and the button gets the default button size.
    ''' </summary>
    Public Function objAddDataButton(ByVal vstrCaption As String) As clsDataButton
        Return objAddDataButton(vstrCaption, vstrCaption, gintDEFAULT_DATA_WIDTH_BUTTON, gintDEFAULT_DATA_HEIGHT_BUTTON)
    End Function

    Public Function objAddDataButton(ByVal vstrCaption As String, ByVal vstrTag As String, Optional ByVal vintWidth As Integer = gintDEFAULT_DATA_WIDTH_BUTTON, Optional ByVal vintheight As Integer = gintDEFAULT_DATA_HEIGHT_BUTTON) As clsDataButton
        Try
            Dim objDataButton As New clsDataButton(vstrCaption, False, vstrTag, vintWidth, vintheight, Nothing, enmButton.WindowsButton)
            ' Adding through the base puts the button in the collection that the indexers read.
            MyBase.AddDataControl(objDataButton)
            objAddDataButton = objDataButton
        Catch ex As Exception
            Throw
        End Try
    End Function

	Private Sub CommonNew(ByVal venmButtonBlock As enmButtonTypes, ByVal venmDirection As enmDirectionSet, ByVal venmCompaction As enmCompactionSet, ByVal vstrCaption As String, ByVal vstrTag As String, ByVal venmBorder As enmBorderStyle)
		Try

			' A preset that has buttons defaults to a RightLeft row, while None, which adds
			' nothing, defaults to TopDown. For example, OKCancel with DefaultDirection becomes
			' RightLeft.
			If venmDirection = enmDirectionSet.DefaultDirection AndAlso venmButtonBlock <> enmButtonTypes.None Then
				venmDirection = enmDirectionSet.RightLeft
			ElseIf venmDirection = enmDirectionSet.DefaultDirection Then
				venmDirection = enmDirectionSet.TopDown
			Else
				'Use provided direction
			End If

			enmDirection = venmDirection
			Call AddButtons(venmButtonBlock)

		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Sub CommonCSVNew(ByVal vstrButtons As String, ByVal venmDirection As enmDirectionSet, ByVal venmCompaction As enmCompactionSet, ByVal vstrCaption As String, ByVal vstrTag As String, ByVal venmBorder As enmBorderStyle, ByVal vstrDelimiter As String)
		Try
			Dim objButton As clsDataButton
			Dim intButtonIndex As Integer = 0
			Dim strButtonTag As String

			' A caption list defaults to TopDown whatever it contains, whereas preset blocks with
			' buttons default to RightLeft.
			If venmDirection = enmDirectionSet.DefaultDirection Then
				venmDirection = enmDirectionSet.TopDown
			Else
				'Use provided direction
			End If

			enmDirection = venmDirection

			Dim strButtonCaption As String
			' Split keeps empty fields, so "A,,B" yields three buttons, the middle one with an
			' empty caption, at positions 0, 1 and 2; an empty list string yields one button with
			' an empty caption.
			For Each strButtonCaption In Split(vstrButtons, vstrDelimiter)

				' Tags are the block's tag plus the zero-based position. For example, tag "Nav"
				' with "Prev,Next" gives "Nav0" and "Nav1".
				strButtonTag = Me.strTag & intButtonIndex.ToString
				objButton = New clsDataButton(strButtonCaption, False, strButtonTag, gintDEFAULT_DATA_WIDTH_BUTTON, gintDEFAULT_DATA_HEIGHT_BUTTON, Nothing, enmButton.WindowsButton)
				MyBase.AddDataControl(objButton)
				intButtonIndex = intButtonIndex + 1
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Gives the preset buttons the fixed tags "OK" and "Cancel", which the form's command handler
	''' matches on; strRes supplies the visible captions.
	''' </summary>
	Private Sub AddButtons(ByVal venmButtonBlock As enmButtonTypes)
		Try
			Select Case venmButtonBlock
				' A value not listed in any case, such as DefaultButtonType, also adds nothing and
				' leaves both fields Nothing.
				Case enmButtonTypes.None
					Exit Sub
					'Don't construct-just return nothing.

				Case enmButtonTypes.OK, enmButtonTypes.OKReturn
					mobjButtonOK = New clsDataButton(strRes("OK", "", "", ""), False, "OK", gintDEFAULT_DATA_WIDTH_BUTTON, gintDEFAULT_DATA_HEIGHT_BUTTON, Nothing, enmButton.WindowsButton)
					MyBase.AddDataControl(mobjButtonOK)
					' A lone button gets right and top padding of 10 and no bottom padding; the
					' paired presets below leave padding as each button was created.
					mobjButtonOK.ctlVisual.intRightPad = 10
					mobjButtonOK.ctlVisual.intBottomPad = 0
					mobjButtonOK.ctlVisual.intTopPad = 10

				Case enmButtonTypes.Cancel, enmButtonTypes.CancelEscape
					mobjButtonCancel = New clsDataButton(strRes("Cancel", "", "", ""), False, "Cancel", gintDEFAULT_DATA_WIDTH_BUTTON, gintDEFAULT_DATA_HEIGHT_BUTTON, Nothing, enmButton.WindowsButton)
					MyBase.AddDataControl(mobjButtonCancel)
					mobjButtonCancel.ctlVisual.intRightPad = 10
					mobjButtonCancel.ctlVisual.intBottomPad = 0
					mobjButtonCancel.ctlVisual.intTopPad = 10


				' Cancel is created and added before OK, so the block's control order follows
				' these two calls.
				Case enmButtonTypes.OKCancel, enmButtonTypes.OKReturnCancel, enmButtonTypes.OKCancelEscape, enmButtonTypes.OKReturnCancelEscape

					mobjButtonCancel = New clsDataButton(strRes("Cancel", "", "", ""), False, "Cancel", gintDEFAULT_DATA_WIDTH_BUTTON, gintDEFAULT_DATA_HEIGHT_BUTTON, Nothing, enmButton.WindowsButton)
					mobjButtonOK = New clsDataButton(strRes("OK", "", "", ""), False, "OK", gintDEFAULT_DATA_WIDTH_BUTTON, gintDEFAULT_DATA_HEIGHT_BUTTON, Nothing, enmButton.WindowsButton)
					MyBase.AddDataControl(mobjButtonCancel)
					MyBase.AddDataControl(mobjButtonOK)
			End Select
		Catch ex As Exception
			Throw
		End Try
	End Sub

End Class
