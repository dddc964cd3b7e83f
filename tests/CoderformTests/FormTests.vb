Imports System.Reflection

''' <summary>The data form, its duties and its events.</summary>
Public Class FormTests
    Inherits clsFormTestBase

    ''' <summary>Raises a protected Windows Forms event method, as the user's key or mouse would.</summary>
    Private Shared Sub Raise(ByVal vctlControl As Control, ByVal vstrMethod As String, ByVal vobjArg As Object)
        ' Looks up a non-public instance method whose only parameter type is exactly the
        ' argument's runtime type, then calls it. OnKeyDown therefore needs a KeyEventArgs, and
        ' EventArgs.Empty matches the EventArgs overloads of OnActivated and OnDoubleClick.
        vctlControl.GetType().GetMethod(vstrMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {vobjArg.GetType()}, Nothing).Invoke(vctlControl, {vobjArg})
    End Sub

    ''' <summary>
    ''' The tests pick boxes by position (index 0 is Code or Name, index 1 is Note). They rely on
    ''' actlAll yielding text boxes in the order the fields were added.
    ''' </summary>
    Private Shared Function atxtBoxes(ByVal vfrmForm As Form) As TextBox()
        Return actlAll(vfrmForm).OfType(Of TextBox)().ToArray()
    End Function

    ''' <summary>The MarkAlert text that the field's ported control shows.</summary>
    Private Shared Function strMark(ByVal vobjField As clsUDType) As String
        ' Reads the private error provider through the clsPortedControl type, so the field is
        ' found on any ported control of that type. GetError returns an empty string when nothing
        ' is marked, so callers test for "" to mean "not marked".
        Dim erpProvider = CType(GetType(clsPortedControl).GetField("merpErrorProvider", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vobjField.objPortedControl), ErrorProvider)
        Return erpProvider.GetError(vobjField.ctlWindowsControl)
    End Function

    ''' <summary>
    ''' Builds a constraint that ignores the value it is given. It appends its name to the shared
    ''' list, so a test sees which duties ran and in what order, and it returns the fixed outcome
    ''' vblnValid.
    ''' </summary>
    Private Shared Function objRecorder(ByVal vlstRan As List(Of String), ByVal vstrName As String, Optional ByVal vblnValid As Boolean = True) As clsConstraint
        Return New clsConstraint("Wrong " & vstrName, Function(v)
                                                          vlstRan.Add(vstrName)
                                                          Return vblnValid
                                                      End Function)
    End Function

    ' ---- Data form ----

    <Fact>
    Public Sub ReadmeFormClosesOnOkWithValuesBound()
        ' Holds one entry per evtVisualClosed raise. A single False proves that OK closes the form
        ' exactly once and not as a cancel.
        Dim lstClosed As New List(Of Boolean)
        Dim objForm As New clsDataForm("Person")
        objForm.objAddString("Name", "Ada", enmString.Textbox)
        objForm.objAddInteger("Age", 36, "Age")
        AddHandler objForm.evtVisualClosed, Sub(s, e) lstClosed.Add(e.blnCancelled)
        ExposeModal(objForm, Sub(frm)
                              Assert.Equal("Person", frm.Text)
                              ' The form lays out what it holds: a docked control fills it.
                              Dim pnlFill As New Panel With {.Dock = DockStyle.Fill}
                              ' A control docked to Fill must get the whole client area, which
                              ' shows the form honours docking for what it holds.
                              frm.Controls.Add(pnlFill)
                              Assert.Equal(frm.ClientSize, pnlFill.Size)
                              ' Both boxes are edited before OK. The asserts after ExposeModal
                              ' then show the new values were bound back: "Bea" and "37" give "Bea
                              ' is 37".
                              atxtBoxes(frm)(0).Text = "Bea"
                              atxtBoxes(frm)(1).Text = "37"
                              btnFind(frm, "OK").PerformClick()
                          End Sub)
        Assert.False(objForm.blnCancelled)
        Assert.Equal({False}, lstClosed)
        Assert.Equal("Bea is 37", objForm("Name") & " is " & objForm("Age"))
    End Sub

    ''' <summary>
    ''' Cancel, Escape and the close box must each end in a cancelled close that is reported once.
    ''' </summary>
    <Theory>
    <InlineData("Cancel")>
    <InlineData("Escape")>
    <InlineData("CloseBox")>
    Public Sub OtherClosePathsReportCancelledOnce(ByVal vstrPath As String)
        Dim lstClosed As New List(Of Boolean)
        ' OKCancelEscape is chosen so that the Escape key is one of the form's ways to cancel.
        Dim objForm As New clsDataForm("Person", enmFormStyle.OptionsDialog, enmButtonTypes.OKCancelEscape)
        objForm.objAddString("Name", "Ada", enmString.Textbox)
        objForm.objAddBoolean("Member", True, "Member")
        AddHandler objForm.evtVisualClosed, Sub(s, e) lstClosed.Add(e.blnCancelled)
        ExposeModal(objForm, Sub(frm)
                              Select Case vstrPath
                                  Case "Cancel" : btnFind(frm, "Cancel").PerformClick()
                                  ' Calls the form's protected dialog-key handler the way a real
                                  ' Escape key press reaches it.
                                  Case "Escape" : GetType(Form).GetMethod("ProcessDialogKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Keys.Escape})
                                  Case "CloseBox" : frm.Close()
                              End Select
                              Assert.False(frm.Visible)
                          End Sub)
        Assert.True(objForm.blnCancelled)
        Assert.Equal({True}, lstClosed)
    End Sub

    ' ---- Duties ----

    <Fact>
    Public Sub DutiesActOnChangeAndKeepFormOpenOnBadOk()
        ' Code starts empty and Note starts enabled. Duties on Code then drive both Note's state
        ' and Code's own mark.
        Dim objForm As New clsDataForm("Order")
        Dim objCode = objForm.objAddString("Code", "", enmString.Textbox)
        Dim objNote = objForm.objAddString("Note", "n", enmString.Textbox)
        ' Runs on each change of Code and enables Note while the constraint holds. In this test,
        ' "ab" fails it and disables Note, and "abcd" passes it and enables Note again.
        objCode.objAddDuty(New clsConstraintString(3), enmDutyBinding.CheckDataChanged, enmControlState.Enabled, objNote)
        ' Runs when the form validates. A failure marks Code, and the Exit bit makes that failure
        ' stop OK from closing the form.
        objCode.objAddDuty(New clsConstraintString(3), enmDutyBinding.Validate Or enmDutyBinding.Exit, enmControlState.MarkAlert)
        ExposeModal(objForm, Sub(frm)
                              atxtBoxes(frm)(0).Text = "ab"
                              Assert.False(atxtBoxes(frm)(1).Enabled)
                              btnFind(frm, "OK").PerformClick()
                              ' The failed validation on OK left the form open.
                              Assert.True(frm.Visible)
                              Assert.NotEqual("", strMark(objCode))
                              atxtBoxes(frm)(0).Text = "abcd"
                              Assert.True(atxtBoxes(frm)(1).Enabled)
                              btnFind(frm, "OK").PerformClick()
                          End Sub)
        Assert.False(objForm.blnCancelled)
        Assert.Equal("abcd", objForm("Code"))
    End Sub

    <Fact>
    Public Sub BindingBitsDecideTheMoment()
        ' Each recording duty writes its binding's name here when it runs, so each step can check
        ' which moment fired.
        Dim lstRan As New List(Of String)
        Dim objForm As New clsDataForm("Moments")
        Dim objCode = objForm.objAddString("Code", "a", enmString.Textbox)
        objForm.objAddString("Note", "b", enmString.Textbox)
        Dim objHidden = objForm.objAddBoolean("Hidden", False, "Hidden")
        ' Adds one recording duty per binding. Each step expects only its own binding plus
        ' "Always", which shows Always runs at every one of these moments.
        For Each enmBinding In {enmDutyBinding.Scroll, enmDutyBinding.CheckFocusMessage, enmDutyBinding.CheckDataChanged, enmDutyBinding.ValidateControl, enmDutyBinding.CheckClickMessage, enmDutyBinding.CheckActivateMessage, enmDutyBinding.Always}
            objCode.objAddDuty(objRecorder(lstRan, enmBinding.ToString()), enmBinding, enmControlState.MarkAlert)
        Next
        ' A duty with no constraint, bound to Format. It hides the Hidden field's control when the
        ' form is formatted, as the first assert inside the callback checks.
        objHidden.objAddDuty(enmDutyBinding.Format, enmControlState.NotVisible)
        ' Asserts that exactly the expected binding and then "Always" ran since the last step,
        ' then clears the list for the next step.
        Dim dlgStep = Sub(venmExpected As enmDutyBinding)
                          Assert.Equal({venmExpected.ToString(), "Always"}, lstRan)
                          lstRan.Clear()
                      End Sub
        ExposeModal(objForm, Sub(frm)
                              Dim atxt = atxtBoxes(frm)
                              Assert.False(objHidden.ctlWindowsControl.Visible)
                              ' Showing the form alone has already run the CheckFocusMessage duty.
                              dlgStep(enmDutyBinding.CheckFocusMessage)
                              Raise(frm, "OnActivated", EventArgs.Empty) : dlgStep(enmDutyBinding.Scroll)
                              atxt(0).Text = "x" : dlgStep(enmDutyBinding.CheckDataChanged)
                              ' Moving focus from Code to Note runs Code's ValidateControl duty.
                              atxt(1).Focus() : dlgStep(enmDutyBinding.ValidateControl)
                              ' Return in the box maps to CheckClickMessage, and a double click
                              ' maps to CheckActivateMessage.
                              Raise(atxt(0), "OnKeyDown", New KeyEventArgs(Keys.Return)) : dlgStep(enmDutyBinding.CheckClickMessage)
                              Raise(atxt(0), "OnDoubleClick", EventArgs.Empty) : dlgStep(enmDutyBinding.CheckActivateMessage)
                              frm.Close()
                          End Sub)
    End Sub

    ''' <summary>On OK the button validates with its tag as hot tag, then Close validates with
    ''' none; only a failing duty with the Exit bit keeps the form open.</summary>
    <Theory>
    <InlineData("", False, False, 2, True)>
    <InlineData("", True, False, 1, False)>
    <InlineData("", True, True, 2, True)>
    <InlineData("OK", True, False, 1, False)>
    <InlineData("ok", False, False, 1, True)>
    <InlineData("Other", True, False, 0, True)>
    Public Sub OkRunsValidationDutiesByHotTagAndExit(ByVal vstrHotTag As String, ByVal vblnExit As Boolean, ByVal vblnValid As Boolean, ByVal vintRuns As Integer, ByVal vblnClosed As Boolean)
        ' Rows of the table, worked through. An empty hot tag runs the duty on OK and again on
        ' Close, which gives 2 runs unless Exit stops the first failure. "ok" runs only once and
        ' still closes, because it matches the OK button's tag regardless of case and has no Exit
        ' bit. "Other" matches neither moment and runs 0 times.
        Dim lstRan As New List(Of String)
        Dim objForm As New clsDataForm("Check")
        Dim objCode = objForm.objAddString("Code", "a", enmString.Textbox)
        ' Adds the Exit bit only when the row asks for it, then sets the hot tag on the duty that
        ' was returned.
        objCode.objAddDuty(objRecorder(lstRan, "Validate", vblnValid), enmDutyBinding.Validate Or If(vblnExit, enmDutyBinding.Exit, 0), enmControlState.MarkAlert).strHotTag = vstrHotTag
        ExposeModal(objForm, Sub(frm)
                              btnFind(frm, "OK").PerformClick()
                              Assert.Equal(vblnClosed, Not frm.Visible)
                              ' A form kept open must still be closed so ExposeModal returns. That
                              ' close counts as cancelled, which the last assert expects.
                              If frm.Visible Then frm.Close()
                          End Sub)
        Assert.Equal(vintRuns, lstRan.Count)
        Assert.Equal(Not vblnClosed, objForm.blnCancelled)
    End Sub

    ''' <summary>
    ''' A passing check applies the action to the target, and a failing one applies its opposite. So
    ''' Enabled on failure disables the target and Visible on failure hides it, while MarkAlert
    ''' marks only on failure.
    ''' </summary>
    <Theory>
    <InlineData(enmControlState.Enabled, True, "Enabled Visible")>
    <InlineData(enmControlState.Enabled, False, "Visible")>
    <InlineData(enmControlState.NotEnabled, True, "Visible")>
    <InlineData(enmControlState.NotVisible, True, "Enabled")>
    <InlineData(enmControlState.Visible, False, "Enabled")>
    <InlineData(enmControlState.MarkAlert, False, "Enabled Visible Marked")>
    <InlineData(enmControlState.MarkAlert, True, "Enabled Visible")>
    Public Sub ActionFollowsTheOutcome(ByVal venmAction As enmControlState, ByVal vblnValid As Boolean, ByVal vstrState As String)
        Dim objForm As New clsDataForm("Actions")
        Dim objCode = objForm.objAddString("Code", "a", enmString.Textbox)
        Dim objTarget = objForm.objAddBoolean("Target", False, "Target")
        objCode.objAddDuty(objRecorder(New List(Of String), "Code", vblnValid), enmDutyBinding.CheckDataChanged, venmAction, objTarget)
        ExposeModal(objForm, Sub(frm)
                              atxtBoxes(frm)(0).Text = "b"
                              Dim ctlTarget = objTarget.ctlWindowsControl
                              ' Builds a state string from the target control. For example,
                              ' disabled and visible gives " Visible", and Trim turns that into
                              ' "Visible".
                              Assert.Equal(vstrState, Trim(If(ctlTarget.Enabled, "Enabled", "") & If(ctlTarget.Visible, " Visible", "") & If(strMark(objTarget) <> "", " Marked", "")))
                              frm.Close()
                          End Sub)
    End Sub

    ' ---- Events ----

    Private Class clsEventForm
        Inherits clsDataForm
        ''' <summary>
        ''' Records each form event with its tag, in the order the events are raised.
        ''' </summary>
        Friend lstSeen As New List(Of String)
        Friend Sub New()
            MyBase.New("Events")
        End Sub
        ''' <summary>
        ''' Handles on MyBase wires the derived form to the base form's own events, with no
        ''' AddHandler needed.
        ''' </summary>
        Private Sub OnChanged(ByVal vobjSender As Object, ByVal vobjArgs As clsDataChangedEventArgs) Handles MyBase.evtDataChanged
            lstSeen.Add("changed " & vobjArgs.strTag)
        End Sub
        Private Sub OnChosen(ByVal vobjSender As Object, ByVal vobjArgs As clsDataChosenEventArgs) Handles MyBase.evtDataChosen
            lstSeen.Add("chosen " & vobjArgs.strTag)
        End Sub
        Private Sub OnCommand(ByVal vobjSender As Object, ByVal vobjArgs As clsCommandClickedEventArgs) Handles MyBase.evtCommandClicked
            lstSeen.Add("command " & vobjArgs.strTag)
        End Sub
    End Class

    <Fact>
    Public Sub FormHandlersGetTheFieldTags()
        Dim objForm As New clsEventForm()
        objForm.objAddString("Name", "Ada", enmString.Textbox)
        ' The list-box field is added directly as a data control rather than through an objAdd
        ' helper.
        objForm.AddDataControl(New clsUDStringList("Size", "S,M,L", 0, "Size", enmStringList.ListBox))
        ExposeModal(objForm, Sub(frm)
                              Dim txtName = atxtBoxes(frm)(0)
                              txtName.Text = "Bea"
                              ' Return first commits the edited text (giving "changed Name") and
                              ' then reports a command tagged with the field.
                              Raise(txtName, "OnKeyDown", New KeyEventArgs(Keys.Return))
                              ' A double click on the list reports "chosen Size". No "changed"
                              ' entry follows, because the selection does not change.
                              Raise(actlAll(frm).OfType(Of ListBox)().First(), "OnDoubleClick", EventArgs.Empty)
                              btnFind(frm, "Cancel").PerformClick()
                          End Sub)
        ' The closing Cancel click is reported as a command tagged Cancel.
        Assert.Equal({"changed Name", "command Name", "chosen Size", "command Cancel"}, objForm.lstSeen)
    End Sub

    <Theory>
    <InlineData("Member", "True")>
    <InlineData("Colour", "Blue")>
    <InlineData("Size", "L")>
    <InlineData("Born", "2001")>
    Public Sub ControlChangesArriveAsDataChanged(ByVal vstrTag As String, ByVal vstrValue As String)
        Dim objForm As New clsEventForm()
        objForm.objAddBoolean("Member", False, "Member")
        objForm.AddDataControl(New clsUDStringList("Colour", "Red,Green,Blue", 0, "Colour", enmStringList.Combobox))
        objForm.AddDataControl(New clsUDStringList("Size", "S,M,L", 0, "Size", enmStringList.ListBox))
        ' The VB date literal reads month first, so this is January 2.
        objForm.objAddDate("Born", #1/2/2000#, "Born")
        ExposeModal(objForm, Sub(frm)
                              Dim ctlAll = actlAll(frm)
                              Select Case vstrTag
                                  Case "Member" : ctlAll.OfType(Of CheckBox)().First().Checked = True
                                  Case "Colour" : ctlAll.OfType(Of ComboBox)().First().SelectedIndex = 2
                                  Case "Size" : ctlAll.OfType(Of ListBox)().First().SelectedIndex = 2
                                  Case "Born" : ctlAll.OfType(Of DateTimePicker)().First().Value = #3/4/2001#
                              End Select
                              btnFind(frm, "OK").PerformClick()
                          End Sub)
        Assert.Equal({"changed " & vstrTag, "command OK"}, objForm.lstSeen)
        ' A substring check, since the field's value string may carry formatting around "True",
        ' "Blue", "L" or the year.
        Assert.Contains(vstrValue, objForm(vstrTag))
    End Sub

    <Fact>
    Public Sub FailingDutyWithExitWithholdsTheEvent()
        Dim objForm As New clsEventForm()
        Dim objName = objForm.objAddString("Name", "Ada", enmString.Textbox)
        ' The duty runs on change and on click, and its Exit bit lets a failure hold back those
        ' events.
        objName.objAddDuty(New clsConstraintString(3), enmDutyBinding.CheckDataChanged Or enmDutyBinding.CheckClickMessage Or enmDutyBinding.Exit, enmControlState.MarkAlert)
        ExposeModal(objForm, Sub(frm)
                              Dim txtName = atxtBoxes(frm)(0)
                              txtName.Text = "Bo"
                              Raise(txtName, "OnKeyDown", New KeyEventArgs(Keys.Return))
                              ' "Bo" fails the constraint, so neither the change nor the Return
                              ' reached the form and the bound value stays "Ada".
                              Assert.Equal("Ada", objForm("Name"))
                              txtName.Text = "Bob"
                              Raise(txtName, "OnKeyDown", New KeyEventArgs(Keys.Return))
                              frm.Close()
                          End Sub)
        ' Only the passing "Bob" produced events, and the final Close adds none.
        Assert.Equal({"changed Name", "command Name"}, objForm.lstSeen)
    End Sub

End Class
