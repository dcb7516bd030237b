Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Try
            Catch ex As Exception
                MessageBox.Show(Global.ProgramHelper.Utility.Common.[Function].basCF.psGetErrorText(ex.Message), "Error")
            End Try
        End Sub

        ''' <summary>
        ''' e.ExitApplication keeps its default, so the application still ends once this box is
        ''' closed.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MessageBox.Show(Global.ProgramHelper.Utility.Common.[Function].basCF.psGetErrorText(""), "Error")
        End Sub

    End Class
End Namespace
