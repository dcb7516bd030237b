''' <summary>
''' Menu handlers for the main window: one handler serves both dialog items and shows frmLicense or
''' frmAbout modally, owned by this form. Exit is handed to basCF.pbFormAllClose. Any exception
''' becomes an "Error" message box whose text comes from basCF.psGetErrorText.
''' </summary>
Public Class frmMain

    Private Sub mnuDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicense.Click, mnuAbout.Click
        Try
            'ライセンス登録またはバージョン情報
            Dim frm As Form
            ' The sender tells which of the two menu items was clicked.
            If sender Is mnuLicense Then
                frm = New frmLicense
            Else
                frm = New frmAbout
            End If
            ' A form shown with ShowDialog is only hidden when it closes, so Using disposes it
            ' once the dialog returns.
            Using frm
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MessageBox.Show(Utility.Common.[Function].basCF.psGetErrorText(ex.Message), "Error")
        Finally
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Try
            '終了
            Utility.Common.[Function].basCF.pbFormAllClose(Me, True)
        Catch ex As Exception
            MessageBox.Show(Utility.Common.[Function].basCF.psGetErrorText(ex.Message), "Error")
        Finally
        End Try
    End Sub
End Class
