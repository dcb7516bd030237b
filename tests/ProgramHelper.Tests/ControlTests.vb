' Control arrays, radio groups, Enter focus moves, error text and the open-file dialog.
Public Class ControlTests

    <Fact>
    Sub ControlArrayIndexesByNameThroughNestedContainers()
        Using p As New Panel, g As New GroupBox
            p.Controls.Add(New TextBox With {.Name = "txtCode0"})
            g.Controls.Add(New TextBox With {.Name = "txtCode3"})
            p.Controls.Add(g)
            Dim items() As Control = Nothing
            ' Only two controls match, but the array is sized by the highest index suffix.
            ' txtCode0 and txtCode3 therefore give four slots, with slots 1 and 2 left Nothing.
            ' The GroupBox child is found too, so the search goes into nested containers.
            Assert.Equal(2L, basCF.plGetControlArray(p, "txtCode", items))
            Assert.Equal(4, items.Length)
            Assert.Equal("txtCode0", items(0).Name)
            Assert.Null(items(1))
            Assert.Null(items(2))
            Assert.Equal("txtCode3", items(3).Name)
        End Using
    End Sub

    <Fact>
    Sub RadioGroupSelectsAndReportsTheIndex()
        Using p As New Panel, g As New GroupBox
            For i = 0 To 2
                g.Controls.Add(New RadioButton With {.Name = "rdoKind" & i})
            Next
            p.Controls.Add(g)
            ' -1 means no radio in the group is checked; the suffixes of rdoKind0 to rdoKind2 are
            ' the indexes.
            Assert.Equal(-1, basCF.piRdoSelectedIndex(p, "rdoKind"))
            Assert.True(basCF.pbRdoSelectIndex(p, "rdoKind", 2))
            Assert.Equal(2, basCF.piRdoSelectedIndex(p, "rdoKind"))
        End Using
    End Sub

    <Fact>
    Sub EnterMovesFocusOnTheLicenseFormButNotOutOfMultilineText()
        Using f As New frmLicense
            f.Show()
            Dim key = f.Controls("txtKey")
            f.ActiveControl = key
            ' Enter moves focus forward from txtKey to btnOK and returns True. Shift+Enter moves
            ' it back, and other keys return False.
            Assert.True(basCF.pbEnterFocusMove(f, New KeyEventArgs(Keys.Enter)))
            Assert.Same(f.Controls("btnOK"), f.ActiveControl)
            Assert.True(basCF.pbEnterFocusMove(f, New KeyEventArgs(Keys.Enter Or Keys.Shift)))
            Assert.Same(key, f.ActiveControl)
            Assert.False(basCF.pbEnterFocusMove(f, New KeyEventArgs(Keys.A)))
            CType(key, TextBox).Multiline = True
            ' In a multiline TextBox, Enter stays with the text: focus does not move and False is
            ' returned.
            Assert.False(basCF.pbEnterFocusMove(f, New KeyEventArgs(Keys.Enter)))
            Assert.Same(key, f.ActiveControl)
        End Using
    End Sub

    <Fact>
    Sub ErrorTextAndFuncNameNameTheCaller()
        ' The error text is the calling Class.Method, then "->", then the message.
        Assert.Equal("ControlTests.ErrorTextAndFuncNameNameTheCaller->boom", basCF.psGetErrorText("boom"))
        Assert.Equal("ControlTests.ErrorTextAndFuncNameNameTheCaller", basCF.psGetFuncName())
    End Sub

    <Fact>
    Sub OpenFileDialogShowsTheTitleAndGivesEmptyWhenCancelled()
        Dim shown As Boolean
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        ' The timer finds the dialog by its title and closes it. Closing counts as a cancel, so
        ' the call returns an empty string, and shown confirms that the dialog really appeared.
        Using Answer(Function(x) x.Text = "ファイル選択",
                     Sub(x)
                         shown = True
                         x.Close()
                     End Sub)
            Assert.Equal("", basCF.psShowOpenFileDialog(folder, "", "ファイル選択"))
        End Using
        Assert.True(shown)
    End Sub
End Class
