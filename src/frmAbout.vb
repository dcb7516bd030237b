Imports System.Diagnostics
Imports System.Reflection
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any failure is ignored by the empty Catch, which leaves the label's design-time text
        ' unchanged.
        Try
            'バージョン情報を取得
            Dim ver As FileVersionInfo = _
                System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                System.Reflection.Assembly.GetExecutingAssembly.Location)
            lblVersion.Text = lblVersion.Text & "  " & ver.FileVersion
        Catch ex As Exception
        Finally

        End Try
    End Sub
End Class
