''' <summary>Jobs J4, J16 and J18: the form manager, the core pod and the resource texts.</summary>
Public Class ResourceTests
    Inherits clsFormTestBase

    <Fact>
    Public Sub ManagerSetsUpPodAndResources()
        Assert.IsType(Of clsCorePod)(mobjManager.objCorePod)
        Assert.Equal("OK", strRes("OK"))
    End Sub

End Class
