''' <summary>Menus and buttons.</summary>
Public Class MenuButtonTests
    Inherits clsFormTestBase

    ''' <summary>
    ''' Lists captions of direct child items only, with their &amp; accelerators kept.
    ''' </summary>
    Private Shared Function astrTexts(ByVal vobjMenu As Menu) As String()
        Return vobjMenu.MenuItems.Cast(Of MenuItem).Select(Function(mnu) mnu.Text).ToArray()
    End Function

    ''' <summary>
    ''' Tags of every data control in the block, in collection order.
    ''' </summary>
    Private Shared Function astrTags(ByVal vobjBlock As clsDataButtonBlock) As String()
        Return vobjBlock.objDataControlCollection.Cast(Of clsDataControl).Select(Function(obj) obj.strTag).ToArray()
    End Function

    ''' <summary>Whether the owner-drawn item paints anything when asked to draw itself.</summary>
    Private Shared Function blnDraws(ByVal vmnuItem As MenuItem) As Boolean
        ' A new 40×20 bitmap starts fully transparent. A non-zero alpha at (1,1) afterwards means
        ' the item painted there.
        Using bmpCanvas As New Bitmap(40, 20)
            Using grfCanvas As Graphics = Graphics.FromImage(bmpCanvas)
                ' Calls the protected OnDrawItem declared on clsVisualMenu for item index 0 in the
                ' plain state.
                GetType(clsVisualMenu).GetMethod("OnDrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(vmnuItem,
                    {New DrawItemEventArgs(grfCanvas, SystemFonts.MenuFont, New Rectangle(0, 0, 40, 20), 0, DrawItemState.None)})
            End Using
            Return bmpCanvas.GetPixel(1, 1).A <> 0
        End Using
    End Function

    <Fact>
    Public Sub MenusOnFormAndFieldReportClicksByTag()
        Dim objForm As New clsDataForm("Menus")
        ' The second argument is a comma list of item captions under the new menu.
        Dim objFile As clsDataMenu = objForm.objAddMenu("&File", "&Open,E&xit")
        objForm.objAddMenu("&Help", "About")
        Dim objName As clsUDString = objForm.objAddString("Name", "Ann", enmString.Textbox)
        ' The item is tied to the Name field, so its click carries that field's value ("Ann") in
        ' strValue.
        objFile.AddDataMenu(New clsDataMenu("Save &as", "saveas", objName, enmMenuIcon.save))
        ' A field's menu becomes its control's context menu, and its clicks go to the field's own
        ' event.
        objName.objAddMenu("Edit", "Cut,Copy")
        Dim lstForm As New List(Of clsMenuClickedEventArgs)
        Dim lstField As New List(Of String)
        AddHandler objForm.evtMenuClicked, Sub(objSender, objArgs) lstForm.Add(objArgs)
        AddHandler objName.evtMenuClicked, Sub(objSender, objArgs) lstField.Add(objArgs.strTag)
        ExposeModal(objForm, Sub(frmShown)
                                 Assert.Equal({"&File", "&Help"}, astrTexts(frmShown.Menu))
                                 Assert.Equal({"&Open", "E&xit", "Save &as"}, astrTexts(frmShown.Menu.MenuItems(0)))
                                 ' Clicks Exit, then Save as. Their tags "Exit" (the caption
                                 ' without &) and "saveas" reach the form's event in that order.
                                 frmShown.Menu.MenuItems(0).MenuItems(1).PerformClick()
                                 frmShown.Menu.MenuItems(0).MenuItems(2).PerformClick()
                                 ' The single text box carries the field's context menu, with Edit
                                 ' as its first item.
                                 Dim mnuEdit As MenuItem = actlAll(frmShown).OfType(Of TextBox).Single().ContextMenu.MenuItems(0)
                                 Assert.Equal({"Cut", "Copy"}, astrTexts(mnuEdit))
                                 mnuEdit.MenuItems(1).PerformClick()
                                 frmShown.Close()
                             End Sub)
        Assert.Equal({"Exit", "saveas"}, lstForm.Select(Function(objArgs) objArgs.strTag))
        Assert.Equal("Ann", lstForm(1).strValue)
        Assert.Equal({"Copy"}, lstField)
    End Sub

    <Fact>
    Public Sub ButtonsReportTagAndCommandData()
        Dim objForm As New clsDataForm("Buttons")
        Dim objName As clsUDString = objForm.objAddString("Name", "Ann", enmString.Textbox)
        ' A tagged caption list gives its buttons tags "Nav0" and "Nav1".
        objForm.AddDataControl(New clsDataButtonBlock("Prev,Next", enmDirectionSet.LeftRight, vstrTag:="Nav"))
        ' Go is tied to the Name field, so its click reports strValue "Ann".
        Dim objGo As New clsDataButton("Go", False, "go", 8, 1, objName)
        Dim lstOwn As New List(Of String)
        objGo.AddClickHandler(Sub(objSender, objArgs) lstOwn.Add(objArgs.strTag & "=" & objArgs.strValue))
        objForm.AddDataControl(objGo)
        ' This overload takes the click handler directly in the constructor.
        objForm.AddDataControl(New clsDataButton("Stop", False, "stop", Sub(objSender, objArgs) lstOwn.Add(objArgs.strTag)))
        Dim lstForm As New List(Of String)
        AddHandler objForm.evtCommandClicked, Sub(objSender, objArgs) lstForm.Add(objArgs.strTag)
        ExposeModal(objForm, Sub(frmShown)
                                 Dim abtnButtons() As Button = actlAll(frmShown).OfType(Of Button).ToArray()
                                 ' Cancel comes from the form's default buttons. Every click,
                                 ' including those on buttons with their own handlers, also
                                 ' reaches evtCommandClicked.
                                 For Each strText As String In {"Prev", "Next", "Go", "Stop", "Cancel"}
                                     abtnButtons.Single(Function(btn) btn.Text = strText).PerformClick()
                                 Next
                             End Sub)
        Assert.Equal({"go=Ann", "stop"}, lstOwn)
        Assert.Equal({"Nav0", "Nav1", "go", "stop", "Cancel"}, lstForm)
    End Sub

    <Fact>
    Public Sub MenuSitingDefaultsAndRefusals()
        Dim objForm As New clsDataForm("Siting")
        Dim objName As clsUDString = objForm.objAddString("Name", "", enmString.Textbox)
        ' Default siting: main on a form, context on a field, the parent's siting for an item.
        Dim objFile As clsDataMenu = objForm.objAddMenu("File", "Open")
        Dim objEdit As clsDataMenu = objName.objAddMenu("Edit", "Cut")
        Assert.Equal(enmMenuSitingSet.enmMenuMain, objFile("Open").enmMenuSiting)
        Assert.Equal(enmMenuSitingSet.enmMenuContext, objEdit.enmMenuSiting)
        ' An item added under a context menu takes the parent's context siting.
        Assert.Equal(enmMenuSitingSet.enmMenuContext, objEdit.objAddDataMenu("Paste").enmMenuSiting)

        ' A main-siting menu is refused on a field. The message is built from enmErrSet with the
        ' field's tag.
        Dim exError As Exception = Assert.Throws(Of InvalidOperationException)(
            Function() objName.objAddMenu("Tools", "Run", enmMenuSitingSet.enmMenuMain))
        Assert.Equal(strErr(enmErrSet.ERR_MAIN_MENU_ADDED_TO_CONTROL, "Name", ""), exError.Message)
        exError = Assert.Throws(Of InvalidOperationException)(
            Function() objFile.objAddDataMenu("Copy", "Copy", enmMenuSitingSet.enmMenuContext))
        Assert.Equal(strErr(enmErrSet.ERR_CONTEXT_MENU_ADDED_TO_MAIN, "File", ""), exError.Message)
        exError = Assert.Throws(Of InvalidOperationException)(
            Function() objEdit.objAddDataMenu("Quit", "Quit", enmMenuSitingSet.enmMenuMain))
        Assert.Equal(strErr(enmErrSet.ERR_MAIN_MENU_ADDED_TO_CONTEXT, "Edit", ""), exError.Message)
        ' Assigning intMenuIcon here throws a plain Exception carrying the ERR_USER_POD_NOT_SET
        ' text with empty arguments.
        exError = Assert.Throws(Of Exception)(Sub() objFile("Open").intMenuIcon = 1)
        Assert.Equal(strErr(enmErrSet.ERR_USER_POD_NOT_SET, "", ""), exError.Message)
    End Sub

    <Fact>
    Public Sub MainMenuAndContextMenuTakeOnlyTheirSiting()
        Dim objForm As New clsDataForm("Filter")
        objForm.objAddString("Name", "", enmString.Textbox)
        ' "Both" is sited on main and context. Item B inherits both sitings, C is context-only,
        ' and "Ctx" is context-only.
        Dim objBoth As clsDataMenu = objForm.objAddMenu("Both", "A", enmMenuSitingSet.enmMenuMainAndContext)
        objBoth.objAddDataMenu("B")
        objBoth.objAddDataMenu("C", "C", enmMenuSitingSet.enmMenuContext)
        objForm.objAddMenu("Ctx", "D", enmMenuSitingSet.enmMenuContext)
        Using frmForm As Form = objForm.frmGenerateForm()
            ' The main bar takes only items sited for main, so C and Ctx are left out. The context
            ' menu takes everything sited for context.
            Assert.Equal({"Both"}, astrTexts(frmForm.Menu))
            Assert.Equal({"A", "B"}, astrTexts(frmForm.Menu.MenuItems(0)))
            ' The generated form's first control, the Name text box, carries the form-level
            ' context menu.
            Dim mnuContext As ContextMenu = frmForm.Controls(0).ContextMenu
            Assert.Equal({"Both", "Ctx"}, astrTexts(mnuContext))
            Assert.Equal({"A", "B", "C"}, astrTexts(mnuContext.MenuItems(0)))
        End Using
    End Sub

    <Theory>
    <InlineData(enmMenuStyleSet.Standard)>
    <InlineData(enmMenuStyleSet.VisualStudio)>
    <InlineData(enmMenuStyleSet.Reds)>
    <InlineData(enmMenuStyleSet.Greens)>
    <InlineData(enmMenuStyleSet.Blues)>
    <InlineData(enmMenuStyleSet.Yellows)>
    <InlineData(enmMenuStyleSet.Greys)>
    Public Sub MenuStyleOwnerDrawsUnlessStandardWithCorePodIcons(ByVal venmStyle As enmMenuStyleSet)
        ' The style is set on the shared manager before the form is built, so the generated menus
        ' pick it up.
        mobjManager.enmMenuStyle = venmStyle
        Dim objForm As New clsDataForm("Style")
        objForm.objAddString("Name", "", enmString.Textbox)
        objForm.objAddMenu("File", "Open")("Open").enmIcon = enmMenuIcon.doc_new
        Using frmForm As Form = objForm.frmGenerateForm()
            ' Showing the form and pumping messages lays out the menu bar, so owner-drawn items
            ' get measured.
            frmForm.Show()
            Application.DoEvents()
            Dim mnuOpen As MenuItem = frmForm.Menu.MenuItems(0).MenuItems(0)
            ' Every style except Standard produces owner-drawn clsVisualMenu items.
            Assert.Equal(venmStyle <> enmMenuStyleSet.Standard, mnuOpen.OwnerDraw)
            If venmStyle <> enmMenuStyleSet.Standard Then
                Dim mnuVisual As clsVisualMenu = Assert.IsType(Of clsVisualMenu)(mnuOpen)
                ' Owner-drawn items take the global selected and bevel colours, and they load the
                ' doc_new icon at 16 pixels wide.
                Assert.Equal(gcolMenuSelected, mnuVisual.colSelectedColour)
                Assert.Equal(gcolMenuBevelLeft, mnuVisual.colBevelLeftColour)
                Assert.Equal(16, mnuVisual.icoIcon.Width)
                ' Showing lays out the menu bar, which measures its header's text.
                Dim szeHeader = CType(GetType(clsVisualMenu).GetField("mszeText", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmForm.Menu.MenuItems(0)), SizeF)
                Assert.True(szeHeader.Height > 0)
            End If
        End Using
    End Sub

    <Fact>
    Public Sub SetStateEnablesDisablesShowsAndHidesTheSubtree()
        ' A non-Standard style makes the items owner-drawn, which blnDraws needs.
        mobjManager.enmMenuStyle = enmMenuStyleSet.Blues
        Dim objForm As New clsDataForm("State")
        objForm.objAddString("Name", "", enmString.Textbox)
        Dim objFile As clsDataMenu = objForm.objAddMenu("File", "Open,Exit")
        Using frmForm As Form = objForm.frmGenerateForm()
            Dim mnuFile As MenuItem = frmForm.Menu.MenuItems(0)
            ' Disabling File disables the header and every item under it.
            objFile.SetState(enmControlState.NotEnabled)
            Assert.False(mnuFile.Enabled OrElse mnuFile.MenuItems(1).Enabled)
            ' Enabling one item leaves its parent and sibling disabled, so the result is {File,
            ' Open, Exit} = {False, False, True}.
            objFile("Exit").SetState(enmControlState.Enabled)
            Assert.Equal({False, False, True}, {mnuFile.Enabled, mnuFile.MenuItems(0).Enabled, mnuFile.MenuItems(1).Enabled})
            objFile.SetState(enmControlState.NotVisible)
            Assert.False(mnuFile.Visible OrElse mnuFile.MenuItems(0).Visible)
            ' Mono asks hidden owner-drawn items to draw: they leave nothing.
            Assert.False(blnDraws(mnuFile) OrElse blnDraws(mnuFile.MenuItems(0)))
            ' Visible makes the header and its item paint again.
            objFile.SetState(enmControlState.Visible)
            Assert.True(blnDraws(mnuFile) AndAlso blnDraws(mnuFile.MenuItems(0)))
            ' Enabling File re-enables its whole subtree, Open included.
            objFile.SetState(enmControlState.Enabled)
            Assert.True(mnuFile.Visible AndAlso mnuFile.Enabled AndAlso mnuFile.MenuItems(0).Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData(enmButtonTypes.OK, "OK")>
    <InlineData(enmButtonTypes.Cancel, "Cancel")>
    <InlineData(enmButtonTypes.CancelEscape, "Cancel")>
    <InlineData(enmButtonTypes.OKCancel, "Cancel,OK")>
    <InlineData(enmButtonTypes.OKReturnCancelEscape, "Cancel,OK")>
    <InlineData(enmButtonTypes.None, "")>
    Public Sub ButtonBlockFromTypeHoldsItsButtons(ByVal venmTypes As enmButtonTypes, ByVal vstrTags As String)
        Dim objBlock As New clsDataButtonBlock(venmTypes, enmDirectionSet.DefaultDirection)
        ' Cancel is listed before OK, CancelEscape and OKReturnCancelEscape give the same tags as
        ' their plain forms, and None gives no buttons.
        Assert.Equal(vstrTags, String.Join(",", astrTags(objBlock)))
        Assert.Equal(vstrTags.Contains("OK"), objBlock.objButtonOK IsNot Nothing)
        Assert.Equal(vstrTags.Contains("Cancel"), objBlock.objButtonCancel IsNot Nothing)
        ' The first button's caption is the resource text looked up by its tag.
        If vstrTags <> "" Then Assert.Equal(strRes(objBlock(0).strTag), objBlock(0).strValue)
        ' DefaultDirection resolves to RightLeft when the block has buttons and to TopDown when it
        ' has none.
        Assert.Equal(If(vstrTags = "", enmDirectionSet.TopDown, enmDirectionSet.RightLeft), objBlock.enmDirection)
    End Sub

    <Fact>
    Public Sub ButtonTagsFromCaptionListAreBlockTagAndPosition()
        ' Without a block tag, the buttons are tagged by position alone, starting at "0".
        Dim objBlock As New clsDataButtonBlock("Yes,No")
        Assert.Equal({"0", "1"}, astrTags(objBlock))
        Assert.Equal({"Yes", "No"}, {objBlock("0").strValue, objBlock("1").strValue})
        Assert.Equal({"0", "1"}, astrTags(New clsDataButtonBlock("A,B", enmDirectionSet.LeftRight)))
        ' A custom delimiter splits the captions, and the block tag prefixes each position.
        objBlock = New clsDataButtonBlock("Prev;Next", enmDirectionSet.TopDown, vstrTag:="Nav", vstrDelimiter:=";")
        Assert.Equal({"Nav0", "Nav1"}, astrTags(objBlock))
        ' Lookup by tag ignores case, so "nav1" finds Nav1.
        Assert.Equal("Next", objBlock("nav1").strValue)
        objBlock.AddDataControl(New clsUDString("Note", enmString.Textbox))
        ' A block can hold a non-button control, but its indexer refuses to return one and throws
        ' ArgumentException.
        Dim exError = Assert.Throws(Of ArgumentException)(Function() objBlock("Note"))
        Assert.Equal(strErr(enmErrSet.ERR_DATA_CONTROL_NOT_BUTTON, "Note", ""), exError.Message)
    End Sub

End Class
