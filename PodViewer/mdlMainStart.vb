' Program entry point: creates the shared form manager and the main form, builds and shows it, and
' disposes both when it returns or fails. RunControlForm shows a child form and disposes it
' afterwards.
Imports TortaNia.Coderform

'<formitem type="module">
Friend Module mdlMainStart

    Private WithEvents mobjMainForm As clsDataForm
    Public gobjFormManager As clsCoderFormManager

    <STAThread()> Friend Sub Main()

        Try
            ' The manager comes first because the core form reads its objCorePod.
            gobjFormManager = New clsCoderFormManager
            mobjMainForm = New clsMainForm()
            mobjMainForm.frmGenerateForm()
            mobjMainForm.Expose(True)

        Catch exError As System.Exception
            MsgBox(exError.Message)
        Finally
            ' Disposal errors are swallowed so none escape Main.
            Try
                If Not mobjMainForm Is Nothing Then mobjMainForm.Dispose()
                If Not gobjFormManager Is Nothing Then _
                        gobjFormManager.Dispose()
            Catch
            End Try
        End Try

    End Sub
    '</method>
    '<method type="private shared">
    Friend Sub RunControlForm(ByVal vobjForm As clsDataForm)
        Try
            vobjForm.Expose(True)
            vobjForm.Dispose()
        Catch exError As System.Exception
            MsgBox(exError.Message)
        End Try

    End Sub
    '</method>

End Module
'</formitem>
