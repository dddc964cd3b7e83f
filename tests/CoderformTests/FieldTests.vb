''' <summary>Fields, string lists, table, core blocks, constraints, layout, address lines and dialogs.</summary>
Public Class FieldTests
    Inherits clsFormTestBase

    ''' <summary>
    ''' Takes the Text of every control of type T found under the root and sorts it, so the label
    ''' assertions compare sets of captions and do not depend on the order in which controls were
    ''' added or laid out.
    ''' </summary>
    Private Shared Function astrTexts(Of T As Control)(ByVal vctlRoot As Control) As String()
        Return actlAll(vctlRoot).OfType(Of T).Select(Function(ctl) ctl.Text).OrderBy(Function(str) str).ToArray()
    End Function

    ''' <summary>Whether a check box or radio button is as wide as Mono lays out its caption.</summary>
    Private Shared Function blnCaptionFits(ByVal vctlBox As ButtonBase) As Boolean
        ' Builds a fresh control of the same concrete type, so a check box is probed with a check
        ' box and a radio button with a radio button, since their glyphs differ in width.
        Dim ctlProbe As ButtonBase = CType(Activator.CreateInstance(vctlBox.GetType()), ButtonBase)
        ' With AutoSize on and the same font and text, PreferredSize gives the width the caption
        ' needs. The real box fits when its width is at least that, so a clipped caption fails the
        ' check.
        ctlProbe.AutoSize = True
        ctlProbe.Font = vctlBox.Font
        ctlProbe.Text = vctlBox.Text
        Return vctlBox.Width >= ctlProbe.PreferredSize.Width
    End Function

    ' Typed fields
    <Fact>
    Public Sub TypedFieldsShowLabelsAndCarryValues()
        ' One form holds fields of every simple type plus a nested block. The test reads values
        ' twice: once through the live controls while the form is open, and once through the field
        ' objects after it closes.
        Dim objForm As New clsDataForm("Person")
        Dim objName As clsUDString = objForm.objAddString("Name", "Ada", enmString.Textbox)
        Dim objAge As clsUDInteger = objForm.objAddInteger("Age", 36, "Age")
        Dim objHeight As clsUDFloat = objForm.objAddFloat("Height", 1.5, "Height")
        Dim objBorn As clsUDDate = objForm.objAddDate("Born", #12/10/1815#, "Born")
        ' A boolean field carries its caption on the check box itself, which is why "Alive" is
        ' absent from the sorted label list checked after the form closes.
        Dim objAlive As clsUDBoolean = objForm.objAddBoolean("Alive", True, "Alive")
        objForm.objAddBitmap(enmLib.Attach, "Pic", "Pic")
        ' The nested block's Street and No fields are added through the block, yet their labels
        ' and values are reached from the form: "No" is read through objForm("No") and "Street" is
        ' written through objForm("Street").
        Dim objBlock As New clsDataBlockList("Address")
        objBlock.objAddString("Street", "Main", enmString.Textbox)
        objBlock.objAddInteger("No", 5, "No")
        objForm.AddDataControl(objBlock)
        Dim astrLabels As String() = Nothing
        ExposeModal(objForm,
              Sub(frm)
                  ' The labels are captured inside the callback because the controls are only
                  ' generated while the form is shown.
                  astrLabels = astrTexts(Of Label)(frm)
                  Assert.Single(actlAll(frm).OfType(Of CheckBox), Function(chk) chk.Text = "Alive" AndAlso chk.Checked AndAlso blnCaptionFits(chk))
                  Dim dtpBorn As DateTimePicker = CType(objBorn.ctlWindowsControl, DateTimePicker)
                  ' The date picker must fit the long date text plus a scroll bar's width, which
                  ' leaves room for the drop-down button.
                  Assert.True(dtpBorn.Width >= TextRenderer.MeasureText(dtpBorn.Value.ToLongDateString(), dtpBorn.Font).Width + SystemInformation.VerticalScrollBarWidth)
                  Assert.Single(actlAll(frm).OfType(Of PictureBox))
                  ' These writes go straight to the controls, not to the fields, so the later
                  ' asserts show that closing the form copies control text back into the field
                  ' values.
                  objName.ctlWindowsControl.Text = "Grace"
                  objAge.ctlWindowsControl.Text = "41"
                  objHeight.ctlWindowsControl.Text = "3.5"
                  frm.Close()
              End Sub)
        ' The list is sorted, so it mixes labels from the form and from the nested block: Age,
        ' Born, Height, Name, Pic, then the block's No and Street.
        Assert.Equal({"Age", "Born", "Height", "Name", "No", "Pic", "Street"}, astrLabels)
        ' Alive was never touched in the dialog, so it still reads True, and No keeps its initial
        ' 5.
        Assert.Equal("Grace|41|True|5", objForm("Name") & "|" & objAge.intValue & "|" & objAlive.blnValue & "|" & objForm("No"))
        Assert.Equal(3.5, objHeight.dblValue)
        ' Height was typed as "3.5", and intValue reports 4, so the integer view of a float rounds
        ' rather than truncates.
        Assert.Equal(4, objHeight.intValue)
        Assert.Equal(#12/10/1815#, objBorn.datValue)
        ' After the form has closed, writing through the field objects or the form indexer still
        ' updates the Windows controls, as the next three asserts show.
        objForm("Street") = "High"
        objAge.intValue = 40
        objAlive.blnValue = False
        objBorn.datValue = #1/2/2000#
        objForm.objDataControl("No").objValue = 7
        Assert.Equal("High|40|7", objForm.objDataControl("Street").ctlWindowsControl.Text & "|" & objAge.ctlWindowsControl.Text & "|" & objForm.objDataControl("No").intValue)
        Assert.False(CType(objAlive.ctlWindowsControl, CheckBox).Checked)
        Assert.Equal(#1/2/2000#, CType(objBorn.ctlWindowsControl, DateTimePicker).Value)
        ' When no date is passed, objAddDate starts the field at today's date.
        Assert.Equal(Today, objBlock.objAddDate("Today").datValue)
        ' An unknown tag makes the indexer throw ArgumentException. Its message is the
        ' ERR_DATA_CONTROL_NOT_FOUND text with the tag substituted, so reads and writes through a
        ' missing tag both fail loudly instead of returning Nothing.
        Assert.Equal(strErr(enmErrSet.ERR_DATA_CONTROL_NOT_FOUND, "Nope", ""), Assert.Throws(Of ArgumentException)(Function() objForm("Nope")).Message)
        Assert.Throws(Of ArgumentException)(Sub() objForm("Nope") = "x")
        ' Asking a string field for intValue throws InvalidOperationException with the
        ' ERR_NOT_IMPLEMENTED_INTEGER text naming the field.
        Assert.Equal(strErr(enmErrSet.ERR_NOT_IMPLEMENTED_INTEGER, "Name", ""), Assert.Throws(Of InvalidOperationException)(Function() objName.intValue).Message)
    End Sub

    ' String lists
    <Fact>
    Public Sub StringListsReadAndWriteTheSelection()
        Dim objForm As New clsDataForm("Lists")
        Dim aobjLists As clsUDStringList() = {enmStringList.ListBox, enmStringList.ListBoxMultiSelect, enmStringList.CheckedListbox, enmStringList.Combobox,
            enmStringList.CheckChoice, enmStringList.RadioChoice}.Select(Function(enmType) New clsUDStringList(enmType.ToString, "Red, Green ,Blue", 1, enmType.ToString, enmType)).ToArray()
        For Each objList As clsUDStringList In aobjLists
            objForm.AddDataControl(objList, True)
        Next
        ' This constructor takes an item array and a selection array, so a multiple selection {0,
        ' 2} can be set from the start rather than through aintSelection.
        Dim objMulti As New clsUDStringList("Multi", {"Red", "Green", "Blue"}, {0, 2})
        objForm.AddDataControl(objMulti, True)
        ExposeModal(objForm,
              Sub(frm)
                  ' objValueUI reads the selection back from the control as an Integer array,
                  ' which is the same shape that aintSelection stores in objValue.
                  Assert.Equal({0, 2}, CType(objMulti.objValueUI, Integer()))
                  Assert.All(actlAll(frm).Where(Function(ctl) TypeOf ctl Is CheckBox OrElse TypeOf ctl Is RadioButton), Sub(ctl) Assert.True(blnCaptionFits(CType(ctl, ButtonBase)), ctl.Text))
                  For Each lstBox As ListBox In {aobjLists(0).ctlWindowsControl, aobjLists(1).ctlWindowsControl}
                      ' Each list box must be tall enough that no row needs scrolling: the client
                      ' height covers ItemHeight times the item count.
                      Assert.True(lstBox.ClientSize.Height >= lstBox.ItemHeight * lstBox.Items.Count, "every row shows")
                  Next
                  For Each objList As clsUDStringList In aobjLists
                      Assert.Equal("Green", objList.strValue)
                      ' Setting intSelection replaces the whole selection with one index, so every
                      ' style, multi-select or not, reports exactly {2} and the single entry
                      ' "Blue".
                      objList.intSelection = 2
                      Assert.Equal({2}, CType(objList.objValueUI, Integer()))
                      Assert.Equal({"Blue"}, objList.astrValue)
                  Next
                  ' Only the styles that allow several picks are given two indexes here: the
                  ' multi-select list box, the checked list box and the check-box choice.
                  For Each objList As clsUDStringList In {aobjLists(1), aobjLists(2), aobjLists(4)}
                      objList.aintSelection = {0, 2}
                      Assert.Equal({0, 2}, CType(objList.objValueUI, Integer()))
                      Assert.Equal({"Red", "Blue"}, objList.astrValue)
                  Next
                  ' A combo box accepts -1 as "nothing selected" and reports it back as {-1}
                  ' rather than clamping it to a valid index.
                  aobjLists(3).intSelection = -1
                  Assert.Equal({-1}, CType(aobjLists(3).objValueUI, Integer()))
                  aobjLists(3).intSelection = 0
                  Assert.Equal("Red", aobjLists(3).ctlWindowsControl.Text)
                  CType(aobjLists(5).ctlWindowsControl.Controls(1), RadioButton).Checked = True
                  frm.Close()
              End Sub)
        Assert.Equal("Red", aobjLists(3).strValue)
        ' A list control with its maximum width still unset is sized by its widest entry.
        For Each objControl As clsPortedControl In {New clsPortedCombobox({"Red", "Green"}, 0), New clsPortedListbox({"Red", "Green"}, {0}, False)}
            Assert.True(objControl.ctlGenerateControl().Width > intStringWidth("Green", objControl.ctlWindowsControl.Font))
        Next
        Assert.Equal(1, aobjLists(5).intSelection)
        ' Assigning a number as the gamut of a string list throws the ERR_CAST text naming the
        ' list's tag. A plain strValue write is refused the same way.
        Assert.Equal(strErr(enmErrSet.ERR_CAST, "ListBox", ""), Assert.Throws(Of InvalidOperationException)(Sub() aobjLists(0).objGamut = 5).Message)
        Assert.Throws(Of InvalidOperationException)(Sub() aobjLists(0).strValue = "Red")
        ' An empty selection array is allowed. The intSelection getter then falls through to 0,
        ' while strValue and astrValue both come back Nothing rather than an empty string or
        ' array.
        aobjLists(4).aintSelection = New Integer() {}
        Assert.Empty(CType(aobjLists(4).objValueUI, Integer()))
        Assert.True(aobjLists(4).intSelection = 0 AndAlso aobjLists(4).strValue Is Nothing AndAlso aobjLists(4).astrValue Is Nothing)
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

    ' Table
    <Fact>
    Public Sub TableShowsRowsAndReadsTheSelection()
        Dim objForm As New clsDataForm("Table")
        ' A view set takes a DataTable as its gamut. Before any selection is set, intSelection
        ' already reads 0.
        Dim objTable As New clsUDViewSet("People", dtaPeople("Ada", "Grace", "Alan"))
        objForm.AddDataControl(objTable, True)
        Assert.Equal(0, objTable.intSelection)
        objTable.aintSelection = {0, 2}
        ExposeModal(objForm,
              Sub(frm)
                  Dim lsvTable As ListView = actlAll(frm).OfType(Of ListView).Single()
                  ' The view adds a leading "_RecordIndex" column before the table's own columns,
                  ' so Name and Age sit in sub-items 1 and 2.
                  Assert.Equal({"_RecordIndex", "Name", "Age"}, lsvTable.Columns.Cast(Of ColumnHeader).Select(Function(col) col.Text))
                  Assert.Equal({"Ada|30", "Grace|31", "Alan|32"}, lsvTable.Items.Cast(Of ListViewItem).Select(Function(lvi) lvi.SubItems(1).Text & "|" & lvi.SubItems(2).Text))
                  Assert.Equal({0, 2}, lsvTable.SelectedIndices.Cast(Of Integer))
                  ' Every row shows, with the 2 pixels that Mono's grid lines take below it, and every header whole.
                  Assert.True(lsvTable.Items(2).Bounds.Bottom + 2 <= lsvTable.ClientSize.Height, "every row shows")
                  ' Skip(1) leaves out the "_RecordIndex" column, so only the table's own headers
                  ' must show in full.
                  Assert.All(lsvTable.Columns.Cast(Of ColumnHeader).Skip(1), Sub(col) Assert.True(col.Width >= TextRenderer.MeasureText(col.Text, lsvTable.Font).Width, col.Text))
                  ' Deselecting row 0 in the list view updates the field at once: aintSelection
                  ' drops to {2} without any close or OK.
                  lsvTable.Items(0).Selected = False
                  Assert.Equal({2}, objTable.aintSelection)
                  ' Replacing the gamut with a two-row table rebuilds the rows. The column count
                  ' stays 3, the index column plus Name and Age.
                  objTable.objGamut = dtaPeople("Linus", "Ken")
                  Assert.Equal(2, lsvTable.Items.Count)
                  Assert.Equal(3, lsvTable.Columns.Count)
                  objTable.intSelection = 1
                  Assert.Equal({1}, lsvTable.SelectedIndices.Cast(Of Integer))
                  ' Closing with OK keeps the last selection, so intSelection is still 1
                  ' afterwards.
                  btnFind(frm, "OK").PerformClick()
              End Sub)
        Assert.Equal(1, objTable.intSelection)
        ' A gamut that is not a table throws the ERR_CAST text with the field's tag "People".
        Assert.Equal(strErr(enmErrSet.ERR_CAST, "People", ""), Assert.Throws(Of InvalidOperationException)(Sub() objTable.objGamut = "x").Message)
    End Sub

    ' Core blocks
    <Fact>
    Public Sub CoreBlocksCarryMaskChoiceAndTexts()
        Dim objForm As New clsDataForm("Blocks")
        ' The two check-block constructors take their choices in different forms: one as a comma
        ' list with uneven spaces, the other as a string array after the border style.
        Dim objColours As New clsCoreCheckBlock("Colours", "Red, Green,Blue", enmBorderStyle.Rectangular)
        Dim objSizes As New clsCoreCheckBlock("Sizes", enmBorderStyle.FixedSingle, {"S", "M"})
        Dim objPick As New clsCoreRadioBlock("Pick", enmBorderStyle.None, {"One", "Two", "Three"})
        Dim objAddress As New clsCoreStringBlock("Address", "Street, Town,Zip")
        For Each objBlock As clsDataBlockList In {objColours, objSizes, objPick, objAddress}
            objForm.AddDataControl(objBlock)
        Next
        ExposeModal(objForm,
              Sub(frm)
                  Assert.Equal({"Blue", "Green", "M", "One", "Red", "S", "Three", "Two"},
                               actlAll(frm).Where(Function(ctl) TypeOf ctl Is CheckBox OrElse TypeOf ctl Is RadioButton).Select(Function(ctl) ctl.Text).OrderBy(Function(str) str))
                  Assert.Equal(3, actlAll(objAddress.ctlWindowsControl).OfType(Of TextBox).Count)
                  objColours.intValue = 5
                  CType(objSizes.objDataControl("M").ctlWindowsControl, CheckBox).Checked = True
                  ' For a radio block, intValue is a zero-based index, so 2 picks "Three".
                  objPick.intValue = 2
                  objForm("Town") = "Leeds"
                  frm.Close()
              End Sub)
        Assert.Equal("True|False|True", objForm("Red") & "|" & objForm("Green") & "|" & objForm("Blue"))
        Assert.Equal(2, objSizes.intValue)
        Assert.Equal("Three|2", objPick.objOptions.strValue & "|" & objPick.intValue)
        Assert.Equal("Leeds", objAddress.objDataControl("Town").ctlWindowsControl.Text)
        ' Adding a choice whose tag already exists throws ArgumentException with the
        ' ERR_TAG_EXISTS text naming the tag.
        Assert.Equal(strErr(enmErrSet.ERR_TAG_EXISTS, "M"), Assert.Throws(Of ArgumentException)(Sub() objSizes.AddChoice("M")).Message)
    End Sub

    ' Constraints
    <Fact>
    Public Sub ConstraintsPassFailAndFillTheirMessages()
        ' The numeric and length bounds are inclusive: 5 lies within 1 to 10 and "abc" is 3
        ' characters within 2 to 4, while 11 and the 5-character "abcde" fall outside.
        Dim objNumber As New clsConstraintNumeric(1, 10)
        Dim objText As New clsConstraintString(2, 4)
        Dim objDate As New clsConstraintDate(#1/1/2024#, #12/31/2024#)
        ' The "at least one" list rule accepts any non-empty selection and rejects an empty array.
        Dim objChoice As New clsConstraintStringList(enmCONSTRAINT_STRINGLIST.AT_LEAST_ONE, "")
        Assert.True(objNumber.blnIsValid(5) AndAlso objText.blnIsValid("abc") AndAlso objDate.blnIsValid(#6/1/2024#) AndAlso objChoice.blnIsValid(New Integer() {0, 2}))
        Assert.False(objNumber.blnIsValid(11) OrElse objText.blnIsValid("abcde") OrElse objDate.blnIsValid(#1/1/2025#) OrElse objChoice.blnIsValid(New Integer() {}))
        Assert.Equal("Enter a whole number from 1 to 10.", objNumber.strMessage)
        Assert.Equal("Enter from 2 to 4 characters.", objText.strMessage)
        Assert.Equal("Enter a date from " & #1/1/2024#.ToString("D") & " to " & #12/31/2024#.ToString("D") & ".", objDate.strMessage)
        Assert.Equal("Choose at least one entry.", objChoice.strMessage)
    End Sub

    ''' <summary>
    ''' Each row gives a pattern, one text that must match and one that must not. The expected
    ''' message is the resource keyed "MSG_CONSTRAINT_" followed by the enum member's name.
    ''' </summary>
    <Theory>
    <InlineData(enmCONSTRAINT_STRING.TELEPHONE_INTL, "+44 (20) 7946 0000", "12-34")>
    <InlineData(enmCONSTRAINT_STRING.TELEPHONE_US, "(555) 123-4567", "555-12-4567")>
    <InlineData(enmCONSTRAINT_STRING.EMAIL_WEAK, "ada@example.org", "ada.example.org")>
    <InlineData(enmCONSTRAINT_STRING.EMAIL_STRONG, "ada.king@example.org", "ada@@example")>
    <InlineData(enmCONSTRAINT_STRING.POSTCODE_UK, "SW1A 1AA", "sw1a 1aa")>
    <InlineData(enmCONSTRAINT_STRING.ALPHA, "Ada King", "Ada2")>
    <InlineData(enmCONSTRAINT_STRING.NUMERIC, "-12.5", "12a5b")>
    <InlineData(enmCONSTRAINT_STRING.ALPHANUMERIC, "Ada2", "Ada 2")>
    <InlineData(enmCONSTRAINT_STRING.ZIPCODE, "12345-6789", "12345-67890")>
    <InlineData(enmCONSTRAINT_STRING.USERNAME_WEAK, "adaking", "ada1king")>
    <InlineData(enmCONSTRAINT_STRING.PASSWORD_WEAK, "s3cret!", "s3c ret")>
    <InlineData(enmCONSTRAINT_STRING.URL, "https://example.org/a?b=1", "see example.org!")>
    Public Sub StringPatternsPassGoodAndFailBadText(ByVal venmPattern As enmCONSTRAINT_STRING, ByVal vstrGood As String, ByVal vstrBad As String)
        Dim objConstraint As New clsConstraintString(venmPattern)
        Assert.True(objConstraint.blnIsValid(vstrGood))
        Assert.False(objConstraint.blnIsValid(vstrBad))
        Assert.Equal(strRes("MSG_CONSTRAINT_" & venmPattern.ToString), objConstraint.strMessage)
    End Sub

    <Fact>
    Public Sub ConstraintBoundsInversionWeekdaysAndOwnRules()
        ' A custom pattern is anchored, so "ABCD" fails even though it starts with three capitals.
        Dim objOwn As New clsConstraintString("^[A-Z]{3}$", "Three capitals")
        Assert.True(objOwn.blnIsValid("ABC") AndAlso Not objOwn.blnIsValid("ABCD"))
        ' The last argument inverts the range. Only values outside 1 to 10 pass, and both bounds
        ' themselves fail. The %min% and %max% markers in the custom message are filled with the
        ' bounds.
        Dim objOutside As New clsConstraintNumeric(1, 10, "Not %min% to %max%", True)
        Assert.True(objOutside.blnIsValid(0) AndAlso Not objOutside.blnIsValid(1) AndAlso Not objOutside.blnIsValid(10))
        Assert.Equal("Not 1 to 10", objOutside.strMessage)
        ' Values can arrive as strings. "2.5" parses and passes at the upper bound, "2.6" is over
        ' it, and the non-numeric "two" fails instead of throwing.
        Dim objReal As New clsConstraintNumeric(0.5, 2.5)
        Assert.True(objReal.blnIsValid("2.5") AndAlso Not objReal.blnIsValid("2.6") AndAlso Not objReal.blnIsValid("two"))
        Dim objOrNull As New clsConstraintNumeric(enmCONSTRAINT_NUMERIC.POSITIVE_INTEGER_OR_NULL)
        Dim objPositive As New clsConstraintNumeric(enmCONSTRAINT_NUMERIC.POSITIVE_INTEGER)
        Assert.True(objOrNull.blnIsValid("") AndAlso objPositive.blnIsValid("0"))
        ' POSITIVE_INTEGER accepts "0" but rejects empty text, a sign, a lone "-", trailing
        ' letters, and 99999999999, which is larger than Int32.MaxValue.
        Assert.False(objPositive.blnIsValid("") OrElse objPositive.blnIsValid("-1") OrElse objPositive.blnIsValid("-") OrElse objPositive.blnIsValid("1x") OrElse objPositive.blnIsValid("99999999999"))
        ' With a count range of 1 to 2, a single selected index passes whatever its value, and
        ' three indexes fail.
        Dim objCount As New clsConstraintStringList(1, 2, "")
        Assert.True(objCount.blnIsValid(New Integer() {4}) AndAlso Not objCount.blnIsValid(New Integer() {0, 1, 2}))
        Assert.Equal("Choose from 1 to 2 entries.", objCount.strMessage)
        ' The two-argument form is not a count range: {1, 3} passes but {0, 2}, also two entries,
        ' fails, so the result depends on which indexes are chosen.
        Dim objEntries As New clsConstraintStringList(1, 3)
        Assert.True(objEntries.blnIsValid(New Integer() {1, 3}) AndAlso Not objEntries.blnIsValid(New Integer() {0, 2}))
        Dim objWeekday As New clsConstraintDate(enmCONSTRAINT_DATE.WEEKDAY)
        Dim objWeekend As New clsConstraintDate(enmCONSTRAINT_DATE.WEEKDAY, "", True)
        ' The dates here are a Monday (3 June), a Saturday (1 June), a Sunday (2 June) and a
        ' Friday (7 June). Inverting WEEKDAY accepts only the weekend days, and the message
        ' changes to match.
        Assert.True(objWeekday.blnIsValid(#6/3/2024#) AndAlso objWeekend.blnIsValid(#6/1/2024#) AndAlso objWeekend.blnIsValid(#6/2/2024#))
        Assert.False(objWeekday.blnIsValid(#6/1/2024#) OrElse objWeekend.blnIsValid(#6/7/2024#))
        Assert.Equal("Enter a weekday.|Enter a date at the weekend.", objWeekday.strMessage & "|" & objWeekend.strMessage)
        ' The test expects this pair of bounds to accept today, to reject yesterday, and to word
        ' its message as "from today on" with no upper date.
        Dim objAfter As New clsConstraintDate(#1/1/1900#, #1/31/9999#)
        Assert.True(objAfter.blnIsValid(Today) AndAlso Not objAfter.blnIsValid(Today.AddDays(-1)))
        Assert.Equal("Enter a date from " & Today.ToString("D") & " on.", objAfter.strMessage)
    End Sub

    ' Layout
    <Fact>
    Public Sub LayoutPlacesLeavesFixedAndLocatedControls()
        Dim objForm As New clsDataForm("Layout")
        Dim objBlock As New clsDataBlockList("Grid", enmBorderStyle.None, enmCompactionSet.None)
        ' Five integer fields tagged A to E, with the same width and height, so their expected
        ' positions can be written in whole multiples of one field's size.
        Dim aobjFields As clsUDInteger() = "ABCDE".Select(Function(chr) New clsUDInteger(chr, 0, chr)).ToArray()
        objBlock.AddDataControl(aobjFields(0))
        objBlock.AddDataControl(aobjFields(1), enmPositionSet.RightMiddle)
        objBlock.AddDataControl(aobjFields(2))
        objBlock.AddDataControl(aobjFields(3))
        aobjFields(3).Fix(enmPositionSet.TopRight)
        ' E is located relative to C at its right, lower, and is expected at (w, 2h), the spot to
        ' the right of C.
        aobjFields(4).Locate(aobjFields(2), enmPositionSet.RightLower)
        objBlock.AddDataControl(aobjFields(4))
        Dim objLeaves As New clsDataLeaves("Leaves")
        ' Each block added to the leaves becomes a tab page, titled with the second argument.
        objLeaves.AddDataControl(objBlock, "First")
        objLeaves.AddDataControl(New clsCoreStringBlock("Second", "Town", 10, enmBorderStyle.TitleBar, ","), "Second")
        objForm.AddDataControl(objLeaves)
        ExposeModal(objForm,
              Sub(frm)
                  Dim tclLeaves As TabControl = actlAll(frm).OfType(Of TabControl).Single()
                  Assert.Equal({"First", "Second"}, tclLeaves.TabPages.Cast(Of TabPage).Select(Function(tbp) tbp.Text))
                  Assert.Contains(aobjFields(0).ctlWindowsControl, actlAll(tclLeaves.TabPages(0)))
                  Assert.Single(actlAll(tclLeaves.TabPages(1)).OfType(Of TextBox))
                  frm.Close()
              End Sub)
        Dim intW As Integer = aobjFields(0).ctlWindowsControl.Width, intH As Integer = aobjFields(0).ctlWindowsControl.Height
        Assert.Equal({New Point(0, intH), New Point(intW, intH), New Point(0, 2 * intH), New Point(intW, 0), New Point(intW, 2 * intH)},
                     aobjFields.Select(Function(objField) objField.ctlWindowsControl.Location))
        ' Locating a field that has already been fixed throws the ERR_DATA_CONTROL_NOT_STATIC text
        ' naming the fixed field's tag.
        Assert.Equal(strErr(enmErrSet.ERR_DATA_CONTROL_NOT_STATIC, "D", ""),
                     Assert.Throws(Of InvalidOperationException)(Sub() aobjFields(3).Locate(aobjFields(0), enmPositionSet.BottomLeft)).Message)
    End Sub

    ''' <summary>A packer's visual over a button of the given size.</summary>
    Private Shared Function visButton(ByVal vintWidth As Integer, ByVal vintHeight As Integer) As clsVisual
        ' Wraps a plain button of the given size in a visual, so the packer can be tested without
        ' any data field.
        Return New clsVisual With {.ctlWindowsControl = New Button With {.Size = New Size(vintWidth, vintHeight)}}
    End Function

    <Fact>
    Public Sub DirectionsStackVisualsOfAnySizeWithoutOverlap()
        ' objExtension places the new bound beside or below depending on shape. A 100 by 50 bound
        ' at (10, 20) puts the next one below at (10, 20 + 50) = (10, 70). A 100 by 200 bound puts
        ' it beside at (10 + 100, 20) = (110, 20).
        Dim objBelow As clsBound = New clsBound(10, 20, 100, 50).objExtension(New clsBound(100, 50))
        Dim objBeside As clsBound = New clsBound(10, 20, 100, 200).objExtension(New clsBound(100, 200))
        Assert.Equal("10,70|110,20", objBelow.intX & "," & objBelow.intY & "|" & objBeside.intX & "," & objBeside.intY)
        Dim objPacker As New clsPacker
        ' Packing an empty collection gives a width of 0 rather than failing.
        Assert.Equal(0, objPacker.Pack(New clsVisualCollection, enmDirectionSet.TopDown, 0).intWidth)
        For Each enmDirection As enmDirectionSet In {enmDirectionSet.LeftRight, enmDirectionSet.BottomUp, enmDirectionSet.RightLeft}
            Dim colVisuals As New clsVisualCollection
            ' Three buttons of different widths and heights are packed in each direction, with 2
            ' as the last argument, and no two placed rectangles may overlap.
            Dim avisButtons As clsVisual() = {visButton(30, 20), visButton(60, 40), visButton(60, 20)}
            For Each visEach As clsVisual In avisButtons
                colVisuals.Add(visEach)
            Next
            objPacker.Pack(colVisuals, enmDirection, 2)
            Dim arecPlaced As Rectangle() = avisButtons.Select(Function(vis) vis.ctlWindowsControl.Bounds).ToArray()
            Assert.False(arecPlaced(0).IntersectsWith(arecPlaced(1)) OrElse arecPlaced(1).IntersectsWith(arecPlaced(2)) OrElse arecPlaced(0).IntersectsWith(arecPlaced(2)), enmDirection.ToString)
        Next
        For Each enmDirection As enmDirectionSet In {enmDirectionSet.BottomUp, enmDirectionSet.RightLeft}
            Dim objBlock As New clsDataBlockList("Stack", enmBorderStyle.None, enmCompactionSet.None)
            objBlock.enmDirection = enmDirection
            Dim ctlShort As Control = objBlock.objAddBoolean("Short").ctlWindowsControl
            ' The second caption holds a line break, so the check boxes differ in both width and
            ' height when stacked bottom-up or right to left.
            Dim ctlLong As Control = objBlock.objAddBoolean("A much longer" & vbCr & "caption").ctlWindowsControl
            objBlock.ctlGenerateControl()
            Assert.False(ctlShort.Bounds.IntersectsWith(ctlLong.Bounds), enmDirection.ToString)
        Next
        Dim objFixedOnly As New clsDataBlockList("Fixed", enmBorderStyle.None, enmCompactionSet.None)
        ' A block whose only control is fixed, with nothing flowing, must still generate with a
        ' positive width.
        objFixedOnly.objAddBoolean("Alone").Fix(enmPositionSet.TopRight)
        Assert.True(objFixedOnly.ctlGenerateControl().Width > 0)
    End Sub

    <Theory>
    <InlineData(enmBorderStyle.FixedSingle)>
    <InlineData(enmBorderStyle.Rectangular)>
    <InlineData(enmBorderStyle.TitleBar)>
    <InlineData(enmBorderStyle.GradientBar)>
    <InlineData(enmBorderStyle.Tab)>
    Public Sub BorderStylesFrameTheBlockUnderItsCaption(ByVal venmBorder As enmBorderStyle)
        Dim objBlock As New clsDataBlockList("Frame", venmBorder)
        Dim ctlField As Control = objBlock.objAddString("Name", "Ada", enmString.Textbox).ctlWindowsControl
        Dim ctlOuter As Control = objBlock.ctlGenerateControl(), ctlContent As Control = ctlField.Parent
        ' The frame's shape differs by style. FixedSingle is a bordered panel, Rectangular is a
        ' group box captioned with the block's tag, and Tab puts the content on a tab page titled
        ' with it.
        Select Case venmBorder
            Case enmBorderStyle.FixedSingle : Assert.Equal(BorderStyle.FixedSingle, CType(ctlOuter, Panel).BorderStyle)
            Case enmBorderStyle.Rectangular : Assert.Equal("Frame", CType(ctlOuter, GroupBox).Text)
            Case enmBorderStyle.Tab : Assert.Equal("Frame", CType(ctlContent.Parent, TabPage).Text)
            Case Else
                ' Title-bar and gradient-bar styles put a header control first. It is held As
                ' Object so that strCaption can be read late-bound, and the content must start
                ' below it.
                Dim ctlHeader As Object = ctlOuter.Controls(0)
                Assert.True(ctlHeader.Height > 10 AndAlso ctlContent.Top >= ctlHeader.Bottom AndAlso ctlHeader.strCaption = "Frame")
        End Select
    End Sub

    ''' <summary>
    ''' Each row gives the content panel's side and top offset and the padding above and between
    ''' fields. For Regular, the content sits at (10, 5), the first field is 5 pixels down, and each
    ''' later field is 5 below the one before.
    ''' </summary>
    <Theory>
    <InlineData(enmCompactionSet.None, 0, 0, 0)>
    <InlineData(enmCompactionSet.VeryCompact, 2, 1, 1)>
    <InlineData(enmCompactionSet.Compact, 6, 3, 2)>
    <InlineData(enmCompactionSet.Regular, 10, 5, 5)>
    <InlineData(enmCompactionSet.Dispersed, 14, 7, 10)>
    <InlineData(enmCompactionSet.VeryDispersed, 18, 9, 16)>
    Public Sub CompactionSetsMarginsAndPads(ByVal venmCompaction As enmCompactionSet, ByVal vintSide As Integer, ByVal vintTop As Integer, ByVal vintPad As Integer)
        Dim objBlock As New clsDataBlockList("Pads", enmBorderStyle.None, venmCompaction)
        Dim ctlFirst As Control = objBlock.objAddBoolean("First").ctlWindowsControl, ctlSecond As Control = objBlock.objAddBoolean("Second").ctlWindowsControl
        objBlock.ctlGenerateControl()
        Assert.Equal(New Point(vintSide, vintTop), ctlFirst.Parent.Location)
        Assert.Equal(vintPad, ctlFirst.Top)
        Assert.Equal(vintPad, ctlSecond.Top - ctlFirst.Bottom)
    End Sub

    ''' <summary>vintAcross, vintDown: -1 before, 0 start-aligned, 1 centred, 2 end-aligned, 3 after the field.</summary>
    <Theory>
    <InlineData(enmPositionSet.LeftUpper, -1, 0)>
    <InlineData(enmPositionSet.LeftMiddle, -1, 1)>
    <InlineData(enmPositionSet.TopMiddle, 1, -1)>
    <InlineData(enmPositionSet.BottomRight, 2, 3)>
    <InlineData(enmPositionSet.RightMiddle, 3, 1)>
    Public Sub LabelsSitWhereTheirPositionSays(ByVal venmPosition As enmPositionSet, ByVal vintAcross As Integer, ByVal vintDown As Integer)
        Dim objBlock As New clsDataBlockList("Labels", enmBorderStyle.None, enmCompactionSet.None, venmPosition)
        Dim ctlField As Control = objBlock.objAddString("Name", "Ada", enmString.Textbox).ctlWindowsControl
        objBlock.objAddInteger("Age", 36, "Age")
        objBlock.ctlGenerateControl()
        Dim lblName As Label = ctlField.Parent.Controls.OfType(Of Label).First()
        ' The five candidate positions along each axis are indexed by the offset plus 1. For
        ' LeftMiddle (-1, 1), the label's left edge is the field's left minus the label width, and
        ' its top centres it on the field.
        Dim aintX As Integer() = {ctlField.Left - lblName.Width, ctlField.Left, ctlField.Left + CInt((ctlField.Width - lblName.Width) / 2), ctlField.Right - lblName.Width, ctlField.Right}
        Dim aintY As Integer() = {ctlField.Top - lblName.Height, ctlField.Top, ctlField.Top + CInt((ctlField.Height - lblName.Height) / 2), ctlField.Bottom - lblName.Height, ctlField.Bottom}
        Assert.Equal(New Point(aintX(vintAcross + 1), aintY(vintDown + 1)), lblName.Location)
    End Sub

    ' Address lines
    <Fact>
    Public Sub AddressLinesGetLabelWidthAndPatternDuty()
        Dim objForm As New clsDataForm("Address")
        Dim objBlock As New clsDataBlockListForm("Address")
        Dim objStreet As clsUDString = objBlock.objAddAddressLine("Street", clsDataBlockListForm.enmFieldType.AddressLineLong)
        Dim objPost As clsUDString = objBlock.objAddAddressLine("Postcode", clsDataBlockListForm.enmFieldType.PostCodeUK)
        Dim objPhone As clsUDString = objBlock.objAddAddressLine("Phone", clsDataBlockListForm.enmFieldType.TelephoneUS)
        objForm.AddDataControl(objBlock)
        Dim strMessage As String = Nothing
        ExposeModal(objForm,
              Sub(frm)
                  Assert.Equal({"Phone", "Postcode", "Street"}, astrTexts(Of Label)(frm))
                  Assert.True(objPost.ctlWindowsControl.Width < objPhone.ctlWindowsControl.Width AndAlso objPhone.ctlWindowsControl.Width < objStreet.ctlWindowsControl.Width)
                  objStreet.ctlWindowsControl.Text = "1 High St"
                  objPost.ctlWindowsControl.Text = "sw1a 1aa"
                  ' Typed key by key, so that the box's MaxLength applies as it does to a person.
                  For Each chrKey As Char In "1 (555) 123-4567"
                      ' Each character is delivered through the control's protected WndProc as a
                      ' window message with the character code, so the text box applies its own
                      ' input limits just as it would for typing.
                      GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objPhone.ctlWindowsControl,
                          {Message.Create(objPhone.ctlWindowsControl.Handle, &H102, New IntPtr(AscW(chrKey)), IntPtr.Zero)})
                  Next
                  Assert.Equal("1 (555) 123-4567", objPhone.ctlWindowsControl.Text)
                  ' The handler is registered before OK is clicked, so it catches the message box
                  ' that validation opens, reads its text from a private field, and closes it.
                  OnNextForm(Sub(box)
                                 strMessage = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                 box.Close()
                             End Sub)
                  Dim btnOK As Button = btnFind(frm, "OK")
                  btnOK.PerformClick()
                  ' The lowercase postcode fails its pattern, so OK leaves the form open. Once the
                  ' text is set to capitals, the second OK closes it uncancelled.
                  Assert.True(frm.Visible)
                  objPost.ctlWindowsControl.Text = "SW1A 1AA"
                  btnOK.PerformClick()
              End Sub)
        Assert.Equal(strRes("MSG_CONSTRAINT_POSTCODE_UK"), strMessage)
        Assert.False(objForm.blnCancelled)
        Assert.Equal("1 High St|SW1A 1AA|1 (555) 123-4567", objForm("Street") & "|" & objForm("Postcode") & "|" & objForm("Phone"))
    End Sub

    ' Dialogs
    <Fact>
    Public Sub DialogsShowTheirTextsAndButtons()
        Dim objAbout As New clsAboutForm("CoderForm Pods", "About Pods", GetType(clsDataForm).Assembly)
        objAbout.strDescription = "A viewer"
        ' Before strText is changed, it reads back as the first constructor argument, and
        ' strApplication is the assembly's full name.
        Assert.Equal("CoderForm Pods|" & GetType(clsDataForm).Assembly.GetName.FullName, objAbout.strText & "|" & objAbout.strApplication)
        objAbout.strText = "Pods Viewer, build 7"
        Dim blnClosedByOK As Boolean
        ExposeModal(objAbout,
              Sub(frm)
                  Dim astrShown As String() = astrTexts(Of Label)(frm)
                  For Each strText As String In {"Pods Viewer, build 7", "A viewer", GetType(clsDataForm).Assembly.GetName.FullName, "distribution is prohibited."}
                      Assert.Contains(astrShown, Function(str) str.EndsWith(strText))
                  Next
                  ' After strText is replaced, the old text must no longer appear in any label, so
                  ' the shown text follows the property and not the constructor.
                  Assert.DoesNotContain("CoderForm Pods", astrShown)
                  Assert.True(actlAll(frm).OfType(Of clsSeparatorControl).Single().Width > 100)
                  btnFind(frm, "OK").PerformClick()
                  ' The form is read as closed by OK when it is no longer visible. frm.Close is
                  ' called after that in case it stayed open.
                  blnClosedByOK = Not frm.Visible
                  frm.Close()
              End Sub)
        Assert.True(blnClosedByOK)
        Dim objDialog As New clsCoreDialog()
        ' The handler checks the dialog's caption, its one message label, which must be wider than
        ' 250 pixels, and its OK and Cancel buttons, then closes it.
        OnNextForm(Sub(frm)
                       Assert.Equal("Question", frm.Text)
                       Dim lblMessage As Label = actlAll(frm).OfType(Of Label).Single()
                       Assert.True(lblMessage.Text = "Do you want to save the changes you made to the document?" AndAlso lblMessage.Width > 250)
                       Assert.Equal({"Cancel", "OK"}, astrTexts(Of Button)(frm))
                       frm.Close()
                   End Sub)
        objDialog.Show("Do you want to save the changes you made to the document?", "Question")
        For Each strButton As String In {"OK", "Cancel"}
            ' blnCoreDialog returns True when OK is pressed and False when Cancel is pressed.
            OnNextForm(Sub(frm) btnFind(frm, strButton).PerformClick())
            Assert.Equal(strButton = "OK", blnCoreDialog("Proceed?", "Check"))
        Next
        ThrowFailure()
    End Sub

End Class
