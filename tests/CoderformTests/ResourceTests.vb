''' <summary>The form manager, the core pod and the resource texts.</summary>
Public Class ResourceTests
    Inherits clsFormTestBase

    <Fact>
    Public Sub ManagerAppliesPaletteAndSetsUpResourcesAndPod()
        ' Building the manager with the Greens style sets the global menu colours checked below.
        Using objManager As New clsCoderFormManager(enmMenuStyleSet.Greens)
            Assert.Equal(Color.LightGreen, gcolMenuSelected)
            Assert.Equal(Color.WhiteSmoke, gcolMenuBackground)
            Assert.Equal("Cancel", strRes("Cancel"))
            ' The manager's pod and the global core pod must be the same object.
            Assert.Same(gobjCorePod, objManager.objCorePod)
            Dim objGraphics As Graphics = ggphGraphics
            ' Disposing inside the Using block means Dispose runs twice; the second call, from End
            ' Using, must not throw for the test to pass.
            objManager.Dispose()
            ' A Graphics that has been disposed throws ArgumentException on DpiX, which shows the
            ' manager released the shared Graphics it set up.
            Assert.Throws(Of ArgumentException)(Function() objGraphics.DpiX)
        End Using
    End Sub

    <Fact>
    Public Sub ManagerRefusesAnyKey()
        ' A key in the wrong format is refused in the constructor, so no manager is created.
        Dim exError = Assert.Throws(Of InvalidOperationException)(
            Function() New clsCoderFormManager(enmMenuStyleSet.Standard, False, "ANY-KEY"))
        Assert.Equal("The key has the wrong format.", exError.Message)
    End Sub

    <Fact>
    Public Sub CorePodLoadsEveryImageAndIcon()
        Dim objPod As clsCorePod = mobjManager.objCorePod
        Assert.Equal(16, objPod.bmpBitmap(enmLib.save_disk).Width)
        Assert.Equal(16, objPod.icoIcon(enmMenuIcon.save).Width)
        ' GetValues covers every member, so any new enum member without an embedded image fails
        ' here.
        For Each enmImage As enmLib In [Enum].GetValues(GetType(enmLib))
            If enmImage <> enmLib.Undefined Then Assert.NotNull(objPod.bmpBitmap(enmImage))
        Next
        For Each enmIcon As enmMenuIcon In [Enum].GetValues(GetType(enmMenuIcon))
            If enmIcon <> enmMenuIcon.Undefined Then Assert.NotNull(objPod.icoIcon(enmIcon))
        Next
        ' Undefined is skipped above because asking for it returns Nothing instead of throwing.
        Assert.Null(objPod.bmpBitmap(enmLib.Undefined))
    End Sub

    ''' <summary>A caller's own pod: a bitmap as wide as the index asked for.</summary>
    Private Class clsWidthPod
        Implements IPod
        Public Function icoIcon(ByVal vintIndex As Integer) As Icon Implements IPod.icoIcon
            Return Nothing
        End Function
        Public Function bmpBitmap(ByVal vintIndex As Integer) As Bitmap Implements IPod.bmpBitmap
            ' The width equals the index, so index 7 gives a 7 by 4 bitmap and the test can read
            ' back which index was asked for.
            Return New Bitmap(vintIndex, 4)
        End Function
    End Class

    <Fact>
    Public Sub UserPodSuppliesBitmapsByIndex()
        Dim objList As New clsDataBlockList("Pod", enmBorderStyle.None)
        ' With no user pod set, objAddBitmap throws this message instead of returning Nothing.
        Assert.Equal("No user pod is set.", Assert.Throws(Of Exception)(Function() objList.objAddBitmap(7, "Seven", "Seven")).Message)
        objList.objUserPod = New clsWidthPod
        ' The list passes the index 7 straight through to the user pod, so the picture it keeps is
        ' 7 pixels wide.
        Assert.Equal(7, objList.objAddBitmap(7, "Seven", "Seven").bmpPicture.Width)
    End Sub

    <Fact>
    Public Sub CorePodMissingImageGivesErrorText()
        Dim objPod As clsCorePod = mobjManager.objCorePod
        ' The message starts with the missing name followed by a line break; only that prefix is
        ' checked.
        Dim exBitmap = Assert.Throws(Of ArgumentException)(Function() objPod.bmpBitmap("no_such_image", GetType(enmLib)))
        Assert.StartsWith("Cannot open embedded file no_such_image." & vbCrLf, exBitmap.Message)
        Dim exIcon = Assert.Throws(Of ArgumentException)(Function() objPod.icoIcon("no_such_icon", GetType(clsCorePod)))
        Assert.StartsWith("Cannot open embedded file no_such_icon." & vbCrLf, exIcon.Message)
    End Sub

    <Fact>
    Public Sub ErrorTextsFillTheirParameters()
        ' The second parameter is empty here and adds nothing to the text.
        Assert.Equal("Data control not found: Name", strErr(enmErrSet.ERR_DATA_CONTROL_NOT_FOUND, "Name", ""))
        ' The second parameter is placed after a line break.
        Assert.Equal("Cannot open embedded file a." & vbCrLf & "b", strErr(enmErrSet.ERR_CANNOT_OPEN_EMBEDDED_FILE, "a", "b"))
        ' Every code that strErr looks up has its text; none falls to the fallback.
        For intCode As Integer = enmErrSet.ERR_NOT_IMPLEMENTED_PROPERTY_GET To enmErrSet.ERR_USER_POD_NOT_SET
            Assert.DoesNotContain("Unexpected error", strErr(CType(intCode, enmErrSet), "x", "y"))
        Next
    End Sub

    <Fact>
    Public Sub StringResourcesFillTwoParametersAndRefuseMissingKeys()
        ' Only the first two parameters appear in the text; the third, "9", is dropped.
        Assert.Equal("Enter a whole number from 1 to 5.", strRes("MSG_CONSTRAINT_INTEGER_RANGE", "1", "5", "9"))
        ' A missing key throws DataException with the key in its message, rather than returning an
        ' empty text.
        Dim exError = Assert.Throws(Of DataException)(Function() strRes("NO_SUCH_KEY"))
        Assert.Equal("Resource not found: NO_SUCH_KEY", exError.Message)
    End Sub

End Class
