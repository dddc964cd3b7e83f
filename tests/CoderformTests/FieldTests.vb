''' <summary>
''' Jobs J6-J10, J15 and J17: typed fields, string lists, the table, core blocks, constraints,
''' layout and dialogs.
''' </summary>
Public Class FieldTests
    Inherits clsFormTestBase

    ''' <summary>
    ''' Runs vdlgShow, then vdlgAction on the window it shows; the action must close it. The window
    ''' is found among the open forms, since Form.ActiveForm stays Nothing under Xvfb without a
    ''' window manager.
    ''' </summary>
    Private Shared Sub Modal(ByVal vdlgShow As Action, ByVal vdlgAction As Action(Of Form))
        Dim tmrTimer As New Timer With {.Interval = 50}
        Dim exFailure As Exception = Nothing
        AddHandler tmrTimer.Tick, Sub()
                                      Dim frmShown As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(frm) frm.Visible)
                                      If frmShown Is Nothing Then Return
                                      tmrTimer.Stop()
                                      Try
                                          vdlgAction(frmShown)
                                          IO.File.AppendAllText("/tmp/fw/ex.txt", "returned " & Application.OpenForms.Count & vbLf)
                  Catch ex As Exception
                                          exFailure = ex
                                          frmShown.Close()
                                      End Try
                                  End Sub
        tmrTimer.Start()
        vdlgShow()
        tmrTimer.Dispose()
        If exFailure IsNot Nothing Then Throw New Exception("Action on the shown form failed", exFailure)
    End Sub

    Private Shared Function astrTexts(Of T As Control)(ByVal vctlRoot As Control) As String()
        Return actlAll(vctlRoot).OfType(Of T).Select(Function(ctl) ctl.Text).OrderBy(Function(str) str).ToArray()
    End Function

    ' J6
    <Fact>
    Public Sub TypedFieldsShowLabelsAndCarryValues()
        Dim objForm As New clsDataForm("Person")
        objForm.objAddString("Name", "Ada", enmString.Textbox)
        Dim objAge As clsUDInteger = objForm.objAddInteger("Age", 36, "Age")
        Dim objHeight As clsUDFloat = objForm.objAddFloat("Height", 1.5, "Height")
        Dim objBorn As clsUDDate = objForm.objAddDate("Born", #12/10/1815#, "Born")
        Dim objAlive As clsUDBoolean = objForm.objAddBoolean("Alive", True, "Alive")
        objForm.objAddBitmap(enmLib.Attach, "Pic", "Pic")
        Dim objBlock As New clsDataBlockList("Address")
        objBlock.objAddString("Street", "Main", enmString.Textbox)
        objBlock.objAddInteger("No", 5, "No")
        objForm.AddDataControl(objBlock)
        Dim astrLabels As String() = Nothing
        Modal(Sub() objForm.Expose(True), Sub(frm)
                                              astrLabels = astrTexts(Of Label)(frm)
                                              Assert.Single(actlAll(frm).OfType(Of CheckBox), Function(chk) chk.Text = "Alive" AndAlso chk.Checked)
                                              Assert.Single(actlAll(frm).OfType(Of PictureBox))
                                              actlAll(frm).OfType(Of TextBox).Single(Function(txt) txt.Text = "Ada").Text = "Grace"
                                              frm.Close()
                                          End Sub)
        Assert.Equal({"Age", "Born", "Height", "Name", "No", "Pic", "Street"}, astrLabels)
        Assert.Equal("Grace", objForm("Name"))
        Assert.Equal("36", objForm("Age"))
        Assert.Equal(1.5, objForm.objDataControl("Height").dblValue)
        Assert.Equal(#12/10/1815#, objBorn.datValue)
        Assert.True(objAlive.blnValue)
        objForm("Street") = "High"
        objAge.intValue = 40
        objHeight.dblValue = 2.25
        objAlive.blnValue = False
        objBorn.datValue = #1/2/2000#
        objForm.objDataControl("No").objValue = 7
        Assert.Equal("High", objForm.objDataControl("Street").ctlWindowsControl.Text)
        Assert.Equal("40", objAge.ctlWindowsControl.Text)
        Assert.Equal(2, objHeight.intValue)
        Assert.False(CType(objAlive.ctlWindowsControl, CheckBox).Checked)
        Assert.Equal(#1/2/2000#, CType(objBorn.ctlWindowsControl, DateTimePicker).Value)
        Assert.Equal(7, objForm.objDataControl("No").intValue)
        Dim exRead As ArgumentException = Assert.Throws(Of ArgumentException)(Function() objForm("Nope"))
        Assert.Equal(strErr(enmErrSet.ERR_DATA_CONTROL_NOT_FOUND, "Nope", ""), exRead.Message)
        Assert.Throws(Of ArgumentException)(Sub() objForm("Nope") = "x")
    End Sub

    <Fact>
    Public Sub FieldValuesConvertAndRefuseOtherTypes()
        Dim objBlock As New clsDataBlockList("Values")
        Dim objAge As clsUDInteger = objBlock.objAddInteger("Age")
        Dim objSize As clsUDFloat = objBlock.objAddFloat("Size")
        Dim objName As clsUDString = objBlock.objAddString("Name", "Ada", enmString.Textbox)
        objBlock.objAddBoolean("Alive", True, "Alive")
        objAge.ctlWindowsControl.Text = "41"
        objSize.ctlWindowsControl.Text = "3.5"
        Assert.Equal(41, objAge.intValue)
        Assert.Equal(3.5, objSize.dblValue)
        Assert.Equal(4, objSize.intValue)
        Assert.Equal("True", objBlock("Alive"))
        Assert.Equal(Today, objBlock.objAddDate("Born").datValue)
        Dim exWrong As InvalidOperationException = Assert.Throws(Of InvalidOperationException)(Function() objName.intValue)
        Assert.Equal(strErr(enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER, "Name", ""), exWrong.Message)
        Assert.Throws(Of InvalidOperationException)(Function() objAge.datValue)
    End Sub

    ' J7
    <Fact>
    Public Sub StringListsReadAndWriteTheSelection()
        Dim aenmTypes As enmStringList() = {enmStringList.ListBox, enmStringList.ListBoxMultiSelect, enmStringList.CheckedListbox,
            enmStringList.Combobox, enmStringList.CheckChoice, enmStringList.RadioChoice}
        Dim objForm As New clsDataForm("Lists")
        Dim aobjLists As clsUDStringList() = aenmTypes.Select(Function(enmType) New clsUDStringList(enmType.ToString, "Red, Green ,Blue", 1, enmType.ToString, enmType)).ToArray()
        For Each objList As clsUDStringList In aobjLists
            objForm.AddDataControl(objList, True)
        Next
        Modal(Sub() objForm.Expose(True), Sub(frm)
                                              For Each objList As clsUDStringList In aobjLists
                                                  Assert.Equal("Green", objList.strValue)
                                                  objList.intSelection = 2
                                                  Assert.Equal({2}, CType(objList.objValueUI, Integer()))
                                                  Assert.Equal({"Blue"}, objList.astrValue)
                                              Next
                                              For Each objList As clsUDStringList In {aobjLists(1), aobjLists(2), aobjLists(4)}
                                                  objList.aintSelection = {0, 2}
                                                  Assert.Equal({0, 2}, CType(objList.objValueUI, Integer()))
                                                  Assert.Equal({"Red", "Blue"}, objList.astrValue)
                                              Next
                                              aobjLists(3).intSelection = 0
                                              Assert.Equal("Red", aobjLists(3).ctlWindowsControl.Text)
                                              CType(aobjLists(5).ctlWindowsControl.Controls(1), RadioButton).Checked = True
                                              frm.Close()
                                          End Sub)
        Assert.Equal("Red", aobjLists(3).strValue)
        Assert.Equal(1, aobjLists(5).intSelection)
        Dim exCast As InvalidOperationException = Assert.Throws(Of InvalidOperationException)(Sub() aobjLists(0).objGamut = 5)
        Assert.Equal(strErr(enmErrSet.ERR_CAST, "ListBox", ""), exCast.Message)
        Assert.Throws(Of InvalidOperationException)(Sub() aobjLists(0).strValue = "Red")
    End Sub

    <Fact>
    Public Sub EmptySelectionReadsAsNothing()
        Dim objList As New clsUDStringList("Pick", "a,b", 0, "Pick", enmStringList.CheckChoice)
        objList.aintSelection = New Integer() {}
        Assert.Empty(CType(objList.objValueUI, Integer()))
        Assert.Equal(0, objList.intSelection)
        Assert.Null(objList.strValue)
        Assert.Null(objList.astrValue)
    End Sub

    Private Shared Function dtaPeople(ByVal ParamArray vastrNames As String()) As DataTable
        Dim dtaTable As New DataTable("People")
        dtaTable.Columns.Add("Name", GetType(String))
        dtaTable.Columns.Add("Age", GetType(Integer))
        For intRow As Integer = 0 To vastrNames.Length - 1
            dtaTable.Rows.Add(vastrNames(intRow), 30 + intRow)
        Next
        Return dtaTable
    End Function

    ' J8
    <Fact>
    Public Sub TableShowsRowsAndReadsTheSelection()
        Dim objForm As New clsDataForm("Table")
        Dim objTable As New clsUDViewSet("People", dtaPeople("Ada", "Grace", "Alan"), "People", "Name:12, Age")
        objForm.AddDataControl(objTable, True)
        Assert.Equal(0, objTable.intSelection)
        Modal(Sub() objForm.Expose(True), Sub(frm)
                                              Dim lsvTable As ListView = actlAll(frm).OfType(Of ListView).Single()
                                              Assert.Equal({"_RecordIndex", "Name", "Age"}, lsvTable.Columns.Cast(Of ColumnHeader).Select(Function(col) col.Text))
                                              Assert.Equal(CInt(lsvTable.Font.SizeInPoints * 0.7 * 12) + 8, lsvTable.Columns(1).Width)
                                              Assert.Equal({"Ada|30", "Grace|31", "Alan|32"}, lsvTable.Items.Cast(Of ListViewItem).Select(Function(lvi) lvi.SubItems(1).Text & "|" & lvi.SubItems(2).Text))
                                              lsvTable.Items(2).Selected = True
                                              lsvTable.Items(0).Selected = True
                                              Assert.Equal({0, 2}, objTable.aintSelection)
                                              objTable.objGamut = dtaPeople("Linus")
                                              Assert.Equal(1, lsvTable.Items.Count)
                                              Assert.Equal(3, lsvTable.Columns.Count)
                                              frm.Close()
                                          End Sub)
        Assert.Equal(0, objTable.intSelection)
        Dim exCast As InvalidOperationException = Assert.Throws(Of InvalidOperationException)(Sub() objTable.objGamut = "x")
        Assert.Equal(strErr(enmErrSet.ERR_CAST, "People", ""), exCast.Message)
    End Sub

    ' J9
    <Fact>
    Public Sub CoreBlocksCarryMaskChoiceAndTexts()
        Dim objForm As New clsDataForm("Blocks")
        Dim objColours As New clsCoreCheckBlock("Colours", "Red, Green,Blue", enmBorderStyle.Rectangular)
        Dim objSizes As New clsCoreCheckBlock("Sizes", enmBorderStyle.FixedSingle, {"S", "M"})
        Dim objPick As New clsCoreRadioBlock("Pick", enmBorderStyle.None, {"One", "Two", "Three"})
        Dim objAddress As New clsCoreStringBlock("Address", "Street, Town,Zip")
        For Each objBlock As clsDataBlockList In {objColours, objSizes, objPick, objAddress}
            objForm.AddDataControl(objBlock)
        Next
        Modal(Sub() objForm.Expose(True), Sub(frm)
                                              Assert.Equal({"Blue", "Green", "M", "One", "Red", "S", "Three", "Two"},
                                                           actlAll(frm).Where(Function(ctl) TypeOf ctl Is CheckBox OrElse TypeOf ctl Is RadioButton).Select(Function(ctl) ctl.Text).OrderBy(Function(str) str))
                                              Assert.Equal(3, actlAll(objAddress.ctlWindowsControl).OfType(Of TextBox).Count)
                                              objColours.intValue = 5
                                              CType(objSizes.objDataControl("M").ctlWindowsControl, CheckBox).Checked = True
                                              objPick.intValue = 2
                                              objForm("Town") = "Leeds"
                                              frm.Close()
                                          End Sub)
        Assert.Equal("True|False|True", objForm("Red") & "|" & objForm("Green") & "|" & objForm("Blue"))
        Assert.Equal(2, objSizes.intValue)
        Assert.Equal("Three", objPick.objOptions.strValue)
        Assert.Equal(2, objPick.intValue)
        Assert.Equal("Leeds", objAddress.objDataControl("Town").ctlWindowsControl.Text)
        Dim exTwice As ArgumentException = Assert.Throws(Of ArgumentException)(Sub() objSizes.AddChoice("M"))
        Assert.Equal(strErr(enmErrSet.ERR_TAG_EXISTS, "M"), exTwice.Message)
    End Sub

    ' J10
    <Fact>
    Public Sub ConstraintsPassFailAndFillTheirMessages()
        Dim objNumber As New clsConstraintNumeric(1, 10)
        Dim objText As New clsConstraintString(2, 4)
        Dim objDate As New clsConstraintDate(#1/1/2024#, #12/31/2024#)
        Dim objChoice As New clsConstraintStringList(enmCONSTRAINT_STRINGLIST.AT_LEAST_ONE, "")
        Assert.True(objNumber.blnIsValid(5) AndAlso objText.blnIsValid("abc") AndAlso objDate.blnIsValid(#6/1/2024#) AndAlso objChoice.blnIsValid(New Integer() {0, 2}))
        Assert.False(objNumber.blnIsValid(11) OrElse objText.blnIsValid("abcde") OrElse objDate.blnIsValid(#1/1/2025#) OrElse objChoice.blnIsValid(New Integer() {}))
        Assert.Equal("Enter a whole number from 1 to 10.", objNumber.strMessage)
        Assert.Equal("Enter from 2 to 4 characters.", objText.strMessage)
        Assert.Equal("Enter a date from " & #1/1/2024#.ToString("D") & " to " & #12/31/2024#.ToString("D") & ".", objDate.strMessage)
        Assert.Equal("Choose at least one entry.", objChoice.strMessage)
    End Sub

    <Theory>
    <InlineData(enmCONSTRAINT_STRING.TELEPHONE_INTL, "+44 (20) 7946 0000", "12-34", "MSG_CONSTRAINT_TELEPHONE_INTL")>
    <InlineData(enmCONSTRAINT_STRING.TELEPHONE_US, "(555) 123-4567", "555-12-4567", "MSG_CONSTRAINT_TELEPHONE_US")>
    <InlineData(enmCONSTRAINT_STRING.EMAIL_WEAK, "ada@example.org", "ada.example.org", "MSG_CONSTRAINT_EMAIL_WEAK")>
    <InlineData(enmCONSTRAINT_STRING.EMAIL_STRONG, "ada.king@example.org", "ada@@example", "MSG_CONSTRAINT_EMAIL_STRONG")>
    <InlineData(enmCONSTRAINT_STRING.POSTCODE_UK, "SW1A 1AA", "sw1a 1aa", "MSG_CONSTRAINT_POSTCODE_UK")>
    <InlineData(enmCONSTRAINT_STRING.ALPHA, "Ada King", "Ada2", "MSG_CONSTRAINT_ALPHA")>
    <InlineData(enmCONSTRAINT_STRING.NUMERIC, "-12.5", "12a5b", "MSG_CONSTRAINT_NUMERIC")>
    <InlineData(enmCONSTRAINT_STRING.ALPHANUMERIC, "Ada2", "Ada 2", "MSG_CONSTRAINT_ALPHANUMERIC")>
    <InlineData(enmCONSTRAINT_STRING.ZIPCODE, "12345-6789", "1234", "MSG_CONSTRAINT_ZIPCODE")>
    <InlineData(enmCONSTRAINT_STRING.USERNAME_WEAK, "adaking", "ada1king", "MSG_CONSTRAINT_USERNAME_WEAK")>
    <InlineData(enmCONSTRAINT_STRING.PASSWORD_WEAK, "s3cret!", "s3c ret", "MSG_CONSTRAINT_PASSWORD_WEAK")>
    <InlineData(enmCONSTRAINT_STRING.URL, "http://example.org/a?b=1", "example", "MSG_CONSTRAINT_URL")>
    Public Sub StringPatternsPassGoodAndFailBadText(ByVal venmPattern As enmCONSTRAINT_STRING, ByVal vstrGood As String, ByVal vstrBad As String, ByVal vstrKey As String)
        Dim objConstraint As New clsConstraintString(venmPattern)
        Assert.True(objConstraint.blnIsValid(vstrGood))
        Assert.False(objConstraint.blnIsValid(vstrBad))
        Assert.Equal(strRes(vstrKey), objConstraint.strMessage)
    End Sub

    <Fact>
    Public Sub ConstraintBoundsInversionAndOwnRules()
        Dim objOwn As New clsConstraintString("^[A-Z]{3}$", "Three capitals")
        Assert.True(objOwn.blnIsValid("ABC"))
        Assert.False(objOwn.blnIsValid("ABCD"))
        Assert.Equal("Three capitals", objOwn.strMessage)
        Dim objOutside As New clsConstraintNumeric(1, 10, "Not %min% to %max%", True)
        Assert.True(objOutside.blnIsValid(0) AndAlso Not objOutside.blnIsValid(1) AndAlso Not objOutside.blnIsValid(10))
        Assert.Equal("Not 1 to 10", objOutside.strMessage)
        Dim objReal As New clsConstraintNumeric(0.5, 2.5)
        Assert.True(objReal.blnIsValid("2.5") AndAlso Not objReal.blnIsValid("2.6"))
        Assert.Equal("Enter a number from 0.5 to 2.5.", objReal.strMessage)
        Dim objOrNull As New clsConstraintNumeric(enmCONSTRAINT_NUMERIC.POSITIVE_INTEGER_OR_NULL)
        Dim objPositive As New clsConstraintNumeric(enmCONSTRAINT_NUMERIC.POSITIVE_INTEGER)
        Assert.True(objOrNull.blnIsValid("") AndAlso objPositive.blnIsValid("0"))
        Assert.False(objPositive.blnIsValid("") OrElse objPositive.blnIsValid("-1") OrElse objPositive.blnIsValid("-") OrElse objPositive.blnIsValid("1x"))
        Assert.Equal("Enter a whole number from 0 to 2147483647.", objPositive.strMessage)
        Dim objCount As New clsConstraintStringList(1, 2, "")
        Assert.True(objCount.blnIsValid(New Integer() {4}) AndAlso Not objCount.blnIsValid(New Integer() {0, 1, 2}))
        Assert.Equal("Choose from 1 to 2 entries.", objCount.strMessage)
        Dim objEntries As New clsConstraintStringList(1, 3)
        Assert.True(objEntries.blnIsValid(New Integer() {1, 3}) AndAlso Not objEntries.blnIsValid(New Integer() {0, 2}))
    End Sub

    <Fact>
    Public Sub DateConstraintsCheckWeekdaysAndOpenRanges()
        Dim objWeekday As New clsConstraintDate(enmCONSTRAINT_DATE.WEEKDAY)
        Dim objWeekend As New clsConstraintDate(enmCONSTRAINT_DATE.WEEKDAY, "", True)
        Assert.True(objWeekday.blnIsValid(#6/3/2024#) AndAlso objWeekend.blnIsValid(#6/1/2024#) AndAlso objWeekend.blnIsValid(#6/2/2024#))
        Assert.False(objWeekday.blnIsValid(#6/1/2024#) OrElse objWeekend.blnIsValid(#6/7/2024#))
        Assert.Equal("Enter a weekday.", objWeekday.strMessage)
        Assert.Equal("Enter a date at the weekend.", objWeekend.strMessage)
        Dim objAfter As New clsConstraintDate(#1/1/1900#, #1/31/9999#)
        Assert.True(objAfter.blnIsValid(Today) AndAlso Not objAfter.blnIsValid(Today.AddDays(-1)))
        Assert.Equal("Enter a date from " & Today.ToString("D") & " on.", objAfter.strMessage)
    End Sub

    ' J15
    <Fact>
    Public Sub LayoutPlacesLeavesFixedAndLocatedControls()
        Dim objForm As New clsDataForm("Layout")
        Dim objBlock As New clsDataBlockList("Grid", enmBorderStyle.None, enmCompactionSet.None)
        Dim aobjFields As clsUDInteger() = "ABCDE".Select(Function(chr) New clsUDInteger(chr, 0, chr)).ToArray()
        objBlock.AddDataControl(aobjFields(0))
        objBlock.AddDataControl(aobjFields(1), enmPositionSet.RightMiddle)
        objBlock.AddDataControl(aobjFields(2))
        objBlock.AddDataControl(aobjFields(3))
        aobjFields(3).Fix(enmPositionSet.TopRight)
        aobjFields(4).Locate(aobjFields(2), enmPositionSet.RightLower)
        objBlock.AddDataControl(aobjFields(4))
        Dim objLeaves As New clsDataLeaves("Leaves")
        objLeaves.AddDataControl(objBlock, "First")
        objLeaves.AddDataControl(New clsCoreStringBlock("Second", "Town", 10, enmBorderStyle.TitleBar, ","), "Second")
        objForm.AddDataControl(objLeaves)
        Modal(Sub() objForm.Expose(True), Sub(frm)
                                              Dim tclLeaves As TabControl = actlAll(frm).OfType(Of TabControl).Single()
                                              Assert.Equal({"First", "Second"}, tclLeaves.TabPages.Cast(Of TabPage).Select(Function(tbp) tbp.Text))
                                              Assert.Contains(aobjFields(0).ctlWindowsControl, actlAll(tclLeaves.TabPages(0)))
                                              Assert.Single(actlAll(tclLeaves.TabPages(1)).OfType(Of TextBox))
                                              frm.Close()
                                          End Sub)
        Dim intW As Integer = aobjFields(0).ctlWindowsControl.Width, intH As Integer = aobjFields(0).ctlWindowsControl.Height
        Assert.Equal({New Point(0, intH), New Point(intW, intH), New Point(0, 2 * intH), New Point(intW, 0), New Point(intW, 2 * intH)},
                     aobjFields.Select(Function(objField) objField.ctlWindowsControl.Location))
        Assert.Equal(strErr(enmErrSet.ERR_DATA_CONTROL_NOT_STATIC, "D", ""),
                     Assert.Throws(Of InvalidOperationException)(Sub() aobjFields(3).Locate(aobjFields(0), enmPositionSet.BottomLeft)).Message)
        Dim objStray As New clsUDInteger("Stray", 0, "Stray")
        Call New clsDataBlock("Other").AddDataControl(objStray)
        Assert.Equal(strErr(enmErrSet.ERR_DATA_CONTROL_DIFFERENT_CONTAINERS, "Stray", ""),
                     Assert.Throws(Of InvalidOperationException)(Sub() objStray.Locate(aobjFields(0), enmPositionSet.BottomLeft)).Message)
    End Sub

    <Theory>
    <InlineData(enmBorderStyle.None, GetType(Panel))>
    <InlineData(enmBorderStyle.FixedSingle, GetType(Panel))>
    <InlineData(enmBorderStyle.Fixed3D, GetType(Panel))>
    <InlineData(enmBorderStyle.Rectangular, GetType(GroupBox))>
    <InlineData(enmBorderStyle.TitleBar, GetType(Panel))>
    <InlineData(enmBorderStyle.GradientBar, GetType(Panel))>
    <InlineData(enmBorderStyle.Tab, GetType(TabControl))>
    Public Sub BorderStylesWrapTheBlockBelowItsCaption(ByVal venmBorder As enmBorderStyle, ByVal vtypOuter As Type)
        Dim objBlock As New clsDataBlockList("Frame", venmBorder)
        Dim objField As clsUDString = objBlock.objAddString("Name", "Ada", enmString.Textbox)
        Dim ctlOuter As Control = objBlock.ctlGenerateControl()
        Assert.IsType(vtypOuter, ctlOuter)
        If venmBorder <= enmBorderStyle.Fixed3D Then Assert.Equal(CType(venmBorder, BorderStyle), CType(ctlOuter, Panel).BorderStyle)
        Dim ctlContent As Control = objField.ctlWindowsControl.Parent
        Dim ctlHeader As Control = ctlOuter.Controls.Cast(Of Control).FirstOrDefault(Function(ctl) ctl IsNot ctlContent)
        If venmBorder = enmBorderStyle.TitleBar OrElse venmBorder = enmBorderStyle.GradientBar Then
            Assert.True(ctlHeader.Height > 10 AndAlso ctlContent.Top >= ctlHeader.Bottom)
            Assert.Equal("Frame", CType(ctlHeader, Object).strCaption)
        ElseIf venmBorder = enmBorderStyle.Rectangular OrElse venmBorder = enmBorderStyle.Tab Then
            Assert.Equal("Frame", If(venmBorder = enmBorderStyle.Tab, ctlContent.Parent, ctlOuter).Text)
        End If
        Assert.True(ctlOuter.Height >= ctlContent.Bottom AndAlso ctlOuter.Width >= ctlContent.Right)
    End Sub

    <Theory>
    <InlineData(enmCompactionSet.None, 0, 0, 0)>
    <InlineData(enmCompactionSet.VeryCompact, 2, 1, 1)>
    <InlineData(enmCompactionSet.Compact, 6, 3, 2)>
    <InlineData(enmCompactionSet.Regular, 10, 5, 5)>
    <InlineData(enmCompactionSet.Dispersed, 14, 7, 10)>
    <InlineData(enmCompactionSet.VeryDispersed, 18, 9, 16)>
    Public Sub CompactionSetsMarginsAndPads(ByVal venmCompaction As enmCompactionSet, ByVal vintSide As Integer, ByVal vintTop As Integer, ByVal vintPad As Integer)
        Dim objBlock As New clsDataBlockList("Pads", enmBorderStyle.None, venmCompaction)
        Dim objFirst As New clsUDInteger("First", 1, "First"), objSecond As New clsUDInteger("Second", 2, "Second")
        objBlock.AddDataControl(objFirst)
        objBlock.AddDataControl(objSecond)
        objBlock.ctlGenerateControl()
        Assert.Equal(New Point(vintSide, vintTop), objFirst.ctlWindowsControl.Parent.Location)
        Assert.Equal(vintPad, objFirst.ctlWindowsControl.Top)
        Assert.Equal(vintPad, objSecond.ctlWindowsControl.Top - objFirst.ctlWindowsControl.Bottom)
    End Sub

    ''' <summary>vintAcross, vintDown: -1 before, 0 start-aligned, 1 centred, 2 end-aligned, 3 after the field.</summary>
    <Theory>
    <InlineData(enmPositionSet.LeftUpper, -1, 0)>
    <InlineData(enmPositionSet.LeftMiddle, -1, 1)>
    <InlineData(enmPositionSet.LeftLower, -1, 2)>
    <InlineData(enmPositionSet.TopLeft, 0, -1)>
    <InlineData(enmPositionSet.TopMiddle, 1, -1)>
    <InlineData(enmPositionSet.BottomRight, 2, 3)>
    <InlineData(enmPositionSet.RightMiddle, 3, 1)>
    Public Sub LabelsSitWhereTheirPositionSays(ByVal venmPosition As enmPositionSet, ByVal vintAcross As Integer, ByVal vintDown As Integer)
        Dim objBlock As New clsDataBlockList("Labels", enmBorderStyle.None, enmCompactionSet.None, venmPosition)
        Dim ctlField As Control = objBlock.objAddString("Name", "Ada", enmString.Textbox).ctlWindowsControl
        objBlock.objAddInteger("Age", 36, "Age")
        objBlock.ctlGenerateControl()
        Dim lblName As Label = ctlField.Parent.Controls.OfType(Of Label).First()
        Dim aintX As Integer() = {ctlField.Left - lblName.Width, ctlField.Left, ctlField.Left + CInt((ctlField.Width - lblName.Width) / 2), ctlField.Right - lblName.Width, ctlField.Right}
        Dim aintY As Integer() = {ctlField.Top - lblName.Height, ctlField.Top, ctlField.Top + CInt((ctlField.Height - lblName.Height) / 2), ctlField.Bottom - lblName.Height, ctlField.Bottom}
        Assert.Equal(New Point(aintX(vintAcross + 1), aintY(vintDown + 1)), lblName.Location)
    End Sub

    ' J17
    <Fact>
    Public Sub DialogsShowTheirTextsAndButtons()
        Dim objAbout As New clsAboutForm("CoderForm Pods", "About Pods", GetType(clsDataForm).Assembly)
        objAbout.strDescription = "A viewer"
        Dim blnClosedByOK As Boolean
        Modal(Sub() objAbout.Expose(True), Sub(frm)
                                               Dim astrShown As String() = astrTexts(Of Label)(frm)
                                               For Each strText As String In {"CoderForm Pods", "A viewer", GetType(clsDataForm).Assembly.GetName.FullName, strUntag("Attention: This program is protected by copyright law.  <nl>Unauthorized reproduction, reverse engineering or<nl>distribution is prohibited.")}
                                                   Assert.Contains(strText, astrShown)
                                               Next
                                               Assert.True(actlAll(frm).OfType(Of clsSeparatorControl).Single().Width > 100)
                                               actlAll(frm).OfType(Of Button).Single(Function(btn) btn.Text = "OK").PerformClick()
                                               blnClosedByOK = Not frm.Visible
                                               frm.Close()
                                           End Sub)
        Assert.True(blnClosedByOK)
        Dim objDialog As New clsCoreDialog()
        Modal(Sub() objDialog.Show("Save the changes?", "Question"), Sub(frm)
                                                                        Assert.Equal("Question", frm.Text)
                                                                        Assert.Equal({"Save the changes?"}, astrTexts(Of Label)(frm))
                                                                        Assert.Equal({"Cancel", "OK"}, astrTexts(Of Button)(frm))
                                                                        frm.Close()
                                                                    End Sub)
        Dim blnAnswer As Boolean = True
        Modal(Sub() blnAnswer = blnCoreDialog("Proceed?", "Check"), Sub(frm) actlAll(frm).OfType(Of Button).Single(Function(btn) btn.Text = "Cancel").PerformClick())
        Assert.False(blnAnswer)
    End Sub

End Class
