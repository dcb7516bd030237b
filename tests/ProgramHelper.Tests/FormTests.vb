''' <summary>
''' Runs the licence checks and the three forms end to end. Registry tests start from an empty
''' Software\Memo key. Form tests show the real form and click its buttons, while a timer from Ui
''' closes the modal message box or dialog that the click opens.
''' </summary>
Public Class FormTests

    ''' <summary>Clicks frmLicense's 登録 and returns the text of the message box it shows.</summary>
    Private Shared Function ClickOK(f As frmLicense) As String
        Dim msg As String = Nothing
        ' The timer has to start before PerformClick, because the click blocks inside the modal
        ' message box until the timer closes it.
        Using CloseMessageBox(Sub(s) msg = s)
            CType(f.Controls("btnOK"), Button).PerformClick()
        End Using
        Return msg
    End Function

    <Fact>
    Sub CheckLicenseRefusesOnAnEmptyRegistry()
        UseEmptyRegistry()
        Dim days As Integer = 5
        Assert.False(basCF.pbCheckLicense(days))
        ' A refused check must not create the key as a side effect.
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\Memo"))
    End Sub

    <Fact>
    Sub EndedTrialMarkerRefusesWithNoDaysLeft()
        UseEmptyRegistry()
        ' An empty key with True writes the ended-trial entry; the later check then refuses and
        ' sets the ByRef days to 0.
        Assert.True(basCF.pbRegistLicense(String.Empty, True))
        Dim days As Integer = 5
        Assert.False(basCF.pbCheckLicense(days))
        Assert.Equal(0, days)
    End Sub

    <Fact>
    Sub LicenseFormWarnsOnEmptyKeyAndStaysOpen()
        Using f As New frmLicense
            f.Show()
            Assert.Equal("ライセンスキー入力して下さい！", ClickOK(f))
            Assert.True(f.Visible)
        End Using
    End Sub

    <Fact>
    Sub LicenseFormRefusesWrongKeyAndWritesNone()
        UseEmptyRegistry()
        Using f As New frmLicense
            f.Show()
            f.Controls("txtKey").Text = "abc"
            Assert.Equal("ライセンスキーが違います！", ClickOK(f))
            ' After a wrong key the form stays open and no registry key is written.
            Assert.True(f.Visible)
        End Using
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\Memo"))
    End Sub

    <Fact>
    Sub AboutShowsTheFileVersion()
        Using f As New frmAbout
            f.Show()
            ' The version text has two spaces after the colon.
            Assert.Equal("Version:  1.0.0.0", f.Controls("lblVersion").Text)
        End Using
    End Sub

    <Fact>
    Sub MainMenuOpensLicenseAndAbout()
        Using f As New frmMain
            f.Show()
            Dim items = CType(f.Controls("MenuStrip1"), MenuStrip).Items
            Dim opened As String = Nothing
            Using Answer(Function(x) TypeOf x Is frmLicense,
                         Sub(x)
                             opened = x.Text
                             ' Cancel closes the modal dialog, which lets PerformClick return.
                             CType(x.Controls("btnCancel"), Button).PerformClick()
                         End Sub)
                items("mnuLicense").PerformClick()
            End Using
            Assert.Equal("ライセンス登録", opened)
            Dim version As String = Nothing
            Using Answer(Function(x) TypeOf x Is frmAbout,
                         Sub(x)
                             version = x.Controls("lblVersion").Text
                             x.Close()
                         End Sub)
                items("mnuAbout").PerformClick()
            End Using
            Assert.Equal("Version:  1.0.0.0", version)
        End Using
    End Sub
End Class
