Imports PodViewer

''' <summary>
''' PodViewer started through its own Sub Main, driven through its menus.
''' </summary>
Public Class PodViewerTests
    Inherits clsFormTestBase

    ''' <summary>Starts PodViewer as its start command does, with vdlgAction on its first window.</summary>
    Private Sub RunPodViewer(ByVal vdlgAction As Action(Of Form))
        ' OnNextForm starts a timer that fires from the message loop Main runs, so it has to be
        ' started before Main is called; it then acts on the first window that opens.
        OnNextForm(vdlgAction)
        mdlMainStart.Main()
        ' A failed action has already closed its window and been kept in mexFailure; rethrowing it
        ' here fails the test with the real error as the inner exception.
        ThrowFailure()
        ' Once Main returns, no window may remain open, including any the action itself opened.
        Assert.Equal(0, Application.OpenForms.Count)
    End Sub

    ''' <summary>
    ''' Items are matched by their exact text, ampersand included; Single throws when a menu or item
    ''' is missing or doubled, so a renamed item fails at lookup rather than at the click.
    ''' </summary>
    Private Shared Function mnuItem(ByVal vfrmForm As Form, ByVal vstrMenu As String, ByVal vstrItem As String) As MenuItem
        Dim mnuTop As MenuItem = vfrmForm.Menu.MenuItems.Cast(Of MenuItem).Single(Function(mnu) mnu.Text = vstrMenu)
        Return mnuTop.MenuItems.Cast(Of MenuItem).Single(Function(mnu) mnu.Text = vstrItem)
    End Function

    <Fact>
    Public Sub StartOpensMainWindowWithMenusAndCaption()
        RunPodViewer(Sub(frmMain)
                         Assert.Equal("CoderForm Pods", frmMain.Text)
                         ' The sequences are compared element by element, so File must come before
                         ' Core Pod.
                         Assert.Equal({"&File", "&Core Pod"}, frmMain.Menu.MenuItems.Cast(Of MenuItem).Select(Function(mnu) mnu.Text))
                         ' Single requires exactly one Label anywhere in the window's control
                         ' tree, so adding a second label breaks this test.
                         Dim lblCaption As Label = actlAll(frmMain).OfType(Of Label).Single()
                         Assert.Equal(Color.Blue, lblCaption.ForeColor)
                         Assert.Equal(24, lblCaption.Font.Size)
                         Assert.True(frmMain.ClientRectangle.Contains(lblCaption.Bounds))
                         ' Closing the main window ends the run, so Main can return and
                         ' RunPodViewer can finish its checks.
                         frmMain.Close()
                     End Sub)
    End Sub

    <Fact>
    Public Sub FileExitClosesMainWindowAndMainReturns()
        RunPodViewer(Sub(frmMain)
                         Dim blnClosing As Boolean
                         ' The flag is set only if Exit goes through the form's closing event;
                         ' RunPodViewer then checks that no window is left open.
                         AddHandler frmMain.FormClosing, Sub() blnClosing = True
                         mnuItem(frmMain, "&File", "E&xit").PerformClick()
                         Assert.True(blnClosing)
                     End Sub)
    End Sub

    <Fact>
    Public Sub CorePodCoreShowsImagesWithNamesThenReturns()
        RunPodViewer(Sub(frmMain)
                         ' A second watcher is armed before the click, counting the forms open
                         ' now, so it acts on the Images window that the Core item opens beyond
                         ' frmMain.
                         OnNextForm(Sub(frmImages)
                                        Assert.Equal("Images", frmImages.Text)
                                        Dim tabLeaves As TabControl = actlAll(frmImages).OfType(Of TabControl).Single()
                                        ' Page order is fixed: the first tab holds the enmLib
                                        ' images and the second holds the enmMenuIcon images.
                                        AssertImagePage(tabLeaves.TabPages(0), "Standard", GetType(enmLib))
                                        AssertImagePage(tabLeaves.TabPages(1), "Menu icons", GetType(enmMenuIcon))
                                        frmImages.Close()
                                    End Sub)
                         mnuItem(frmMain, "&Core Pod", "&Core").PerformClick()
                         ' By the time PerformClick returns, the nested action must have closed
                         ' the Images window, leaving frmMain as the only open form.
                         Assert.Equal({frmMain}, Application.OpenForms.Cast(Of Form))
                         frmMain.Close()
                     End Sub)
    End Sub

    ''' <summary>Each image of the enum, but Undefined, with a label drawing its name beside it.</summary>
    Private Shared Sub AssertImagePage(ByVal vpagLeaf As TabPage, ByVal vstrCaption As String, ByVal vtypImages As Type)
        Assert.Equal(vstrCaption, vpagLeaf.Text)
        ' Undefined has no image (bmpBitmap returns Nothing for it), so it is left out of the
        ' expected names.
        Dim astrNames() As String = [Enum].GetNames(vtypImages).Where(Function(str) str <> "Undefined").ToArray()
        Dim apbxImages() As PictureBox = actlAll(vpagLeaf).OfType(Of PictureBox).ToArray()
        Dim albNames() As Label = actlAll(vpagLeaf).OfType(Of Label).ToArray()
        ' GetNames yields the names in value order, so the depth-first order of the labels from
        ' actlAll must match it exactly.
        Assert.Equal(astrNames, albNames.Select(Function(lbl) lbl.Text))
        Assert.Equal(astrNames.Length, apbxImages.Length)
        For intIndex As Integer = 0 To astrNames.Length - 1
            Dim lblName As Label = albNames(intIndex)
            ' The label and the picture box at the same index form a pair. The label must end left
            ' of the picture and start above its bottom; for example, a label Right of 40 and a
            ' picture Left of 44 passes.
            Assert.True(lblName.Right <= apbxImages(intIndex).Left AndAlso lblName.Top < apbxImages(intIndex).Bottom, lblName.Text)
            ' Rendering the label checks that its text is actually drawn, not merely set.
            Dim bmpDrawn As New Bitmap(lblName.Width, lblName.Height)
            lblName.DrawToBitmap(bmpDrawn, New Rectangle(Point.Empty, lblName.Size))
            ' Pixels are scanned row by row: index i maps to x = i Mod width and y = i \ width, so
            ' in a 50-wide bitmap index 120 is (20, 2). Any pixel darker than brightness 0.5
            ' counts as drawn text.
            Assert.True(Enumerable.Range(0, bmpDrawn.Width * bmpDrawn.Height).Any(
                Function(intPixel) bmpDrawn.GetPixel(intPixel Mod bmpDrawn.Width, intPixel \ bmpDrawn.Width).GetBrightness() < 0.5), lblName.Text & " draws no text")
        Next
    End Sub

    <Fact>
    Public Sub RunControlFormShowsErrorInMessageBox()
        ' Points the global manager at the one this test owns, which Dispose releases afterwards.
        gobjFormManager = mobjManager
        Dim objForm As New clsCoreForm(True)
        objForm.Expose(False)
        Dim strShown As String = Nothing
        ' The window that opens is recorded by its class name and then closed, so RunControlForm
        ' can go on.
        OnNextForm(Sub(frmMessage)
                       strShown = frmMessage.GetType().Name
                       frmMessage.Close()
                   End Sub)
        ' A window already shown cannot be shown modal, so Expose(True) throws inside RunControlForm.
        RunControlForm(objForm)
        ' The window opened by Expose(False) is still open, so it is cancelled here to leave no
        ' window behind.
        objForm.Cancel()
        Assert.Equal("MessageBoxForm", strShown)
    End Sub

End Class
