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

    Protected mexFailure As Exception

    ''' <summary>
    ''' Runs vdlgAction on the next window that opens, from the message loop. Form.ActiveForm stays
    ''' Nothing under Xvfb without a window manager, so the window is taken from OpenForms. A
    ''' failing action closes its window and is kept in mexFailure.
    ''' </summary>
    Protected Sub OnNextForm(ByVal vdlgAction As Action(Of Form))
        Dim intOpen As Integer = Application.OpenForms.Count
        Dim tmrTimer As New Timer With {.Interval = 50}
        AddHandler tmrTimer.Tick, Sub()
                                      If Application.OpenForms.Count <= intOpen Then Return
                                      tmrTimer.Dispose()
                                      Dim frmShown As Form = Application.OpenForms(intOpen)
                                      Try
                                          vdlgAction(frmShown)
                                      Catch ex As Exception
                                          If mexFailure Is Nothing Then mexFailure = ex
                                          frmShown.Close()
                                      End Try
                                  End Sub
        tmrTimer.Start()
    End Sub

    ''' <summary>
    ''' Shows vobjForm modal with vdlgAction run on its window, and returns once Expose(True) has
    ''' come back. The action must close the form.
    ''' </summary>
    Protected Sub ExposeModal(ByVal vobjForm As clsDataForm, ByVal vdlgAction As Action(Of Form))
        OnNextForm(vdlgAction)
        vobjForm.Expose(True)
        ThrowFailure()
    End Sub

    Protected Sub ThrowFailure()
        If mexFailure IsNot Nothing Then Throw New Exception("Action on the shown form failed", mexFailure)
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

    ''' <summary>The one button on vfrmForm with the text vstrText.</summary>
    Protected Shared Function btnFind(ByVal vfrmForm As Form, ByVal vstrText As String) As Button
        Return actlAll(vfrmForm).OfType(Of Button)().Single(Function(b) b.Text = vstrText)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjManager.Dispose()
    End Sub

End Class
