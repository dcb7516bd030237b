''' <summary>
''' Tests the INI helpers on real files in a new temporary folder, named by basPD.SYSTEMINI. Values
''' round-trip through Japanese paths, sections and keys. A rewrite changes only the value line, and
''' a missing file, section or key reads as empty.
''' </summary>
Public Class IniTests
    Private ReadOnly path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"), basPD.SYSTEMINI)

    Sub New()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
    End Sub

    <Fact>
    Sub WritesKeysInTwoSectionsAndReadsThemBack()
        Dim japanese As String = IO.Path.Combine(IO.Path.GetDirectoryName(path), "データ", "設定.ini")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(japanese))
        Dim box As String = Nothing
        ' Any message box the helpers show is closed by the timer, so box staying Nothing proves
        ' no error was shown.
        Using CloseMessageBox(Sub(text) box = text)
            Assert.True(basCF.pbINIWrite("システム", "名前", "ヘルパー", japanese))
            Assert.True(basCF.pbINIWrite("History", "Name", "ｱｲｳ", japanese))
            Assert.Equal("ヘルパー", basCF.psINIReadStr("システム", "名前", japanese))
            Assert.Equal("ｱｲｳ", basCF.psINIReadStr("History", "Name", japanese))
        End Using
        Assert.Null(box)
    End Sub

    <Fact>
    Sub MissingKeySectionOrFileReadsEmpty()
        Assert.Equal("", basCF.psINIReadStr("System", "Folder", path))
        basCF.pbINIWrite("System", "Folder", "a", path)
        Assert.Equal("", basCF.psINIReadStr("System", "Other", path))
        Assert.Equal("", basCF.psINIReadStr("Other", "Folder", path))
    End Sub

    <Fact>
    Sub WritingAgainReplacesTheValueAndKeepsOtherLines()
        ' The rewrite keeps the comment, the blank line and the other section exactly as they
        ' were. Only the replaced line loses its spaces around "=".
        IO.File.WriteAllText(path, "; note" & vbCrLf & "[System]" & vbCrLf & "Folder = old" & vbCrLf & "Kind=1" & vbCrLf & vbCrLf & "[Other]" & vbCrLf & "Folder=x" & vbCrLf)
        Assert.True(basCF.pbINIWrite("System", "Folder", "new", path))
        Assert.Equal("; note" & vbCrLf & "[System]" & vbCrLf & "Folder=new" & vbCrLf & "Kind=1" & vbCrLf & vbCrLf & "[Other]" & vbCrLf & "Folder=x" & vbCrLf, IO.File.ReadAllText(path))
        ' Section and key names match without regard to case.
        Assert.Equal("new", basCF.psINIReadStr("SYSTEM", "folder", path))
    End Sub

    <Fact>
    Sub WriteFailsWhenTheFileCannotBeWritten()
        ' The parent folder does not exist, so the write returns False.
        Assert.False(basCF.pbINIWrite("System", "Folder", "a", IO.Path.Combine(path, "missing", "x.ini")))
    End Sub
End Class
