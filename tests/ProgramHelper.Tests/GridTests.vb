' DataGridView rows.
Public Class GridTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh shown form and a three-row grid. AllowUserToAddRows is off, so
    ''' RowCount counts only data rows.
    ''' </summary>
    Private ReadOnly form As New Form
    Private ReadOnly grid As New DataGridView With {.ColumnCount = 3, .AllowUserToAddRows = False}

    Sub New()
        form.Controls.Add(grid)
        form.Show()
        For Each row In {"A0,B0,C0", "A1,,C1", "A2,B2,C2"}
            ' Split leaves row 1's middle cell empty, so it copies as nothing between two commas.
            grid.Rows.Add(row.Split(","c))
        Next
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function Rows() As String
        ' Renders the whole grid as comma-joined rows separated by "|", so a single string can be
        ' compared.
        Return String.Join("|", Enumerable.Range(0, grid.RowCount).Select(Function(i) basCF.psGridCopyRow(grid, i)))
    End Function

    <Fact>
    Sub InitialSetsRowSelectOrPlainCellColours()
        Assert.True(basCF.pbGridInitial(grid, 24, basCD.SELECTTYPE.ROW, False))
        Assert.Equal(DataGridViewSelectionMode.FullRowSelect, grid.SelectionMode)
        Assert.Equal(24, grid.ColumnHeadersHeight)
        Assert.Equal(22, grid.RowTemplate.Height)
        Assert.True(grid.ReadOnly)
        Assert.False(grid.RowHeadersVisible)
        Assert.True(basCF.pbGridInitial(grid, 0, basCD.SELECTTYPE.CELL))
        Assert.Equal(DataGridViewSelectionMode.CellSelect, grid.SelectionMode)
        ' In CELL mode the selection background stays white.
        Assert.Equal(Drawing.Color.White, grid.RowsDefaultCellStyle.SelectionBackColor)
    End Sub

    <Fact>
    Sub InsertGoesBeforeAnExistingRowAndDeleteRemovesIt()
        ' Index 3 equals RowCount, so the insert fails; a row can only be inserted before an
        ' existing one.
        Assert.False(basCF.pbGridInsertRow(grid, 3))
        ' The third argument places the current cell in column 2 of the new blank row.
        Assert.True(basCF.pbGridInsertRow(grid, 1, 2))
        Assert.Equal("A0,B0,C0|,,|A1,,C1|A2,B2,C2", Rows())
        Assert.Equal(1, grid.CurrentCell.RowIndex)
        Assert.Equal(2, grid.CurrentCell.ColumnIndex)
        Assert.True(basCF.pbGridDeleteRow(grid, 1))
        Assert.False(basCF.pbGridDeleteRow(grid, 3))
        Assert.Equal("A0,B0,C0|A1,,C1|A2,B2,C2", Rows())
    End Sub

    <Fact>
    Sub CopyJoinsCellsAndPasteFillsFromTheStart()
        ' Column range 1 to 9 is clamped to the grid's three columns. Row 3 is out of range, so
        ' its copy is empty.
        Assert.Equal("B0,C0", basCF.psGridCopyRow(grid, 0, 1, 9))
        Assert.Equal("", basCF.psGridCopyRow(grid, 3))
        Assert.False(basCF.pbGridPasteRow(grid, "", 0))
        ' Paste fills cells from column 0 and leaves the cells past the pasted values unchanged;
        ' empty text is refused.
        Assert.True(basCF.pbGridPasteRow(grid, "x,y", 0))
        Assert.Equal("x,y,C0", basCF.psGridCopyRow(grid, 0))
    End Sub

    <Fact>
    Sub RowsMoveUpAndDownButNotPastTheEnds()
        grid.Item(1, 1).Value = "B,1"
        grid.Item(1, 2).Value = "B,2"
        Assert.False(basCF.pbGridUpRow(grid, 0))
        Assert.False(basCF.pbGridDownRow(grid, 2))
        ' Moving row 1 up swaps it with row 0; row 0 cannot move up and the last row cannot move
        ' down.
        Assert.True(basCF.pbGridUpRow(grid, 1))
        Assert.Equal("A1,B,1,C1|A0,B0,C0|A2,B,2,C2", Rows())
        Assert.True(basCF.pbGridDownRow(grid, 1, 2))
        Assert.Equal("A1,B,1,C1|A2,B,2,C2|A0,B0,C0", Rows())
        ' The current cell follows the moved row to index 2.
        Assert.Equal(2, grid.CurrentCell.RowIndex)
    End Sub

    <Fact>
    Sub RowColorSetsEveryCellAndKeepsItWhenSelected()
        ' The fore colour is also used as the selection fore colour for every cell in the row.
        Assert.True(basCF.pbGridRowColor(grid, 1, Drawing.Color.Red, Drawing.Color.Yellow, False))
        Assert.Equal(Drawing.Color.Yellow, grid.Item(2, 1).Style.BackColor)
        Assert.Equal(Drawing.Color.Red, grid.Item(2, 1).Style.SelectionForeColor)
        Assert.False(basCF.pbGridRowColor(grid, 3, Drawing.Color.Red, Drawing.Color.Yellow))
    End Sub

    <Fact>
    Sub NothingValueGivesEmptyText()
        Assert.Equal("", basCF.psNothingValue(Nothing))
        Assert.Equal("5", basCF.psNothingValue(5))
    End Sub
End Class
