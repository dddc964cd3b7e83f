''' <summary>
''' blnCoreDialog builds a new clsCoreDialog, shows it (modal by default) and returns the inverse of
''' mblnCancelled. The evtVisualClosed handler stores the dialog's cancel flag there and disposes
''' the dialog. The result is correct only if that event fires before Show returns.
''' </summary>
Friend Module mdlDialogs

#Region "CORE"

    '''' General purpouse Generic dialog functions.
    Private WithEvents objCoreDialog As clsCoreDialog
    Private mblnCancelled As Boolean

    Public Function blnCoreDialog(Optional ByVal vstrMessage As String = "Default", _
     Optional ByVal vstrTitle As String = "DefaultTitle", _
     Optional ByVal venmButtonTypes As enmButtonTypes = enmButtonTypes.OKCancel) As Boolean

        objCoreDialog = New clsCoreDialog(venmButtonTypes)

        objCoreDialog.Show(vstrMessage, vstrTitle)

        Return Not mblnCancelled

    End Function

    Public Sub objCoreDialog_evtVisualClosed(ByVal vobjSender As Object, _
   ByVal vobjClosedEventArgs As clsClosedEventArgs) _
   Handles objCoreDialog.evtVisualClosed

        mblnCancelled = vobjClosedEventArgs.blnCancelled

        objCoreDialog.Dispose()

    End Sub


#End Region

End Module
