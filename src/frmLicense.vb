''' <summary>
''' A license-key dialog: the Enter key is handed to pbEnterFocusMove, OK submits the typed key to
''' pbRegistLicense and closes with DialogResult OK only on success, otherwise it warns and
''' refocuses the text box, and Cancel closes with Cancel. Every handler swallows exceptions
''' silently.
''' </summary>
Public Class frmLicense

  Private Sub frmLicense_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    Try
      ' The key is marked handled only when pbEnterFocusMove returns True.
      e.Handled = Utility.Common.[Function].basCF.pbEnterFocusMove(Me, e)
    Catch ex As Exception

    Finally

    End Try
  End Sub

  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    Dim isSuccess As Boolean = Nothing
    Dim message As String = String.Empty
    Dim buttons As MessageBoxButtons
    Dim defaultButton As MessageBoxDefaultButton
    Dim icon As MessageBoxIcon

    Try
      ' An empty key stops here, so pbRegistLicense is never called with blank input.
      If Me.txtKey.Text = String.Empty Then
        message = "ライセンスキー入力して下さい！"
        buttons = MessageBoxButtons.OK
        icon = MessageBoxIcon.Exclamation
        defaultButton = MessageBoxDefaultButton.Button1

        MessageBox.Show(message, "Program Helper", buttons, icon, defaultButton)
        Me.txtKey.Focus()

        Exit Sub
      End If

      ' The raw text goes in unchanged, with False as the second argument.
      isSuccess = Utility.Common.[Function].basCF.pbRegistLicense(Me.txtKey.Text, False)

      If isSuccess = True Then
        Me.Close()
        Me.Dispose()
        Me.DialogResult = Windows.Forms.DialogResult.OK
      Else
        message = "ライセンスキーが違います！"
        buttons = MessageBoxButtons.OK
        icon = MessageBoxIcon.Exclamation
        defaultButton = MessageBoxDefaultButton.Button1

        MessageBox.Show(message, "Program Helper", buttons, icon, defaultButton)
        Me.txtKey.Focus()
      End If
    Catch ex As Exception

    Finally

    End Try
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Try
      Me.Close()
      Me.Dispose()
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Catch ex As Exception
    Finally
    End Try
  End Sub
End Class
