<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared helpers: a form manager for each test, and a way to act on a modal window while it is
''' shown.
''' </summary>
Public MustInherit Class clsFormTestBase
    Implements IDisposable

    Protected mobjManager As clsCoderFormManager

    Protected Sub New()
        mobjManager = New clsCoderFormManager
    End Sub

    ''' <summary>
    ''' Runs vdlgAction on the message loop once the form's window is up, then returns after
    ''' Expose(True) has come back. The action must close the form.
    ''' </summary>
    Protected Shared Sub ExposeModal(ByVal vobjForm As clsDataForm, ByVal vdlgAction As Action(Of Form))
        Dim tmrTimer As New Timer With {.Interval = 50}
        Dim exFailure As Exception = Nothing
        AddHandler tmrTimer.Tick, Sub()
                                      Dim frmActive As Form = Form.ActiveForm
                                      If frmActive Is Nothing Then Return
                                      tmrTimer.Stop()
                                      Try
                                          vdlgAction(frmActive)
                                      Catch ex As Exception
                                          exFailure = ex
                                          frmActive.Close()
                                      End Try
                                  End Sub
        tmrTimer.Start()
        vobjForm.Expose(True)
        tmrTimer.Dispose()
        If exFailure IsNot Nothing Then Throw New Exception("Action on the shown form failed", exFailure)
    End Sub

    ''' <summary>All controls under vctlRoot, depth first.</summary>
    Protected Shared Function actlAll(ByVal vctlRoot As Control) As List(Of Control)
        Dim lstControls As New List(Of Control)
        For Each ctlChild As Control In vctlRoot.Controls
            lstControls.Add(ctlChild)
            lstControls.AddRange(actlAll(ctlChild))
        Next
        Return lstControls
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjManager.Dispose()
    End Sub

End Class
