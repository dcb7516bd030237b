Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Sets the shared license flag at startup and gives the user one chance to register
        ''' through the license form before startup is cancelled.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Try
                Dim intDays As Integer
                'ライセンス照合
                Global.ProgramHelper.Utility.Private.Define.basPD.pblnLicense = Global.ProgramHelper.Utility.Common.[Function].basCF.pbCheckLicense(intDays)
                ' Only an invalid license opens the registration dialog, and ShowDialog blocks
                ' until it closes.
                If Global.ProgramHelper.Utility.Private.Define.basPD.pblnLicense = False Then
                    'ライセンス登録後に再照合、無効ならメイン画面を開かず終了
                    Dim frm As New Global.ProgramHelper.frmLicense
                    frm.ShowDialog()
                    ' Checks the license again because the dialog may have registered one. Without
                    ' this, startup would be cancelled even after a successful registration.
                    Global.ProgramHelper.Utility.Private.Define.basPD.pblnLicense = Global.ProgramHelper.Utility.Common.[Function].basCF.pbCheckLicense(intDays)
                    If Global.ProgramHelper.Utility.Private.Define.basPD.pblnLicense = False Then
                        ' Cancelling here ends the application before the main form opens.
                        e.Cancel = True
                    End If
                End If
            Catch ex As Exception
                ' An exception only shows the message and does not cancel startup, so the main
                ' form still opens with whatever license flag was last assigned.
                MessageBox.Show(Global.ProgramHelper.Utility.Common.[Function].basCF.psGetErrorText(ex.Message), "Error")
            End Try
        End Sub

        ''' <summary>
        ''' e.ExitApplication keeps its default, so the application still ends once this box is
        ''' closed.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' The message passes through psGetErrorText, the same as startup errors.
            MessageBox.Show(Global.ProgramHelper.Utility.Common.[Function].basCF.psGetErrorText(e.Exception.Message), "Error")
        End Sub

    End Class
End Namespace
