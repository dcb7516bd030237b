' Text files and paths.
Public Class FileTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own folder name.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ph-" & Guid.NewGuid().ToString("N"))

    <Fact>
    Sub CreateTextMakesTheFolderThenAppendsOrOverwrites()
        Dim path = IO.Path.Combine(folder, "sub", "a.txt")
        ' The sub folder does not exist yet, so piCreateText must create it. The last argument
        ' True appends and False overwrites, and 1 reports success.
        Assert.Equal(1, basCF.piCreateText(path, {"一行目"}, False))
        Assert.Equal(1, basCF.piCreateText(path, {"二行目"}, True))
        ' Carriage returns are stripped so that the check holds whatever line ending is written.
        Assert.Equal("一行目" & vbLf & "二行目" & vbLf, basCF.psFileReadToEnd(path).Replace(vbCr, ""))
        Assert.Equal(1, basCF.piCreateText(path, {"x"}, False))
        Assert.Equal("x", basCF.psFileReadToEnd(path).Trim())
    End Sub

    <Fact>
    Sub CreateTextRefusesAReadOnlyFileWhichDeleteStillRemoves()
        Dim path = IO.Path.Combine(folder, "r.txt")
        basCF.piCreateText(path, {"keep"}, False)
        IO.File.SetAttributes(path, IO.FileAttributes.ReadOnly)
        ' A read-only target gives basCD.ERR_FILE_READONLY and keeps its old content, yet
        ' pbFileDelete still removes it.
        Assert.Equal(basCD.ERR_FILE_READONLY, basCF.piCreateText(path, {"new"}, False))
        Assert.Equal("keep", basCF.psFileReadToEnd(path).Trim())
        Assert.True(basCF.pbFileDelete(path))
        Assert.False(basCF.pbFileExists(path))
    End Sub

    <Fact>
    Sub MissingFilesAreNotFoundDeletedOrRead()
        Dim path = IO.Path.Combine(folder, "none.txt")
        Assert.False(basCF.pbFileExists(path))
        Assert.False(basCF.pbFileDelete(path))
        Assert.Equal("", basCF.psFileReadToEnd(path))
    End Sub

    <Fact>
    Sub CreateFolderGivesOneOnlyWhenItCreates()
        Assert.Equal(1, basCF.piCreateFolder(folder))
        Assert.True(IO.Directory.Exists(folder))
        ' A folder that already exists gives 0 rather than an error.
        Assert.Equal(0, basCF.piCreateFolder(folder))
    End Sub

    <Fact>
    Sub PathsResolveOnlyParentStepsAndNameTheFile()
        Assert.Equal(IO.Path.GetDirectoryName(GetType(frmMain).Assembly.Location), basCF.psGetAppPath())
        ' Only ".." steps are collapsed; "." segments and relative paths are returned as they are.
        Assert.Equal("/a/c.txt", basCF.psGetAbsolutePath("/a/b/../c.txt"))
        Assert.Equal("b/./c.txt", basCF.psGetAbsolutePath("b/./c.txt"))
        Assert.Equal("c.txt", basCF.psGetFileName("/a/b/c.txt"))
    End Sub
End Class
