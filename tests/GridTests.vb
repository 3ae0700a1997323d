Public Class GridTests
    Inherits WindowTest

    Private Function Menus() As ContextMenuStrip()
        Return CType(f.dgvMoves.Tag, ContextMenuStrip())
    End Function

    ''' <summary>Right-clicks the grid's cell (or, for row -1, its column header), then clicks the
    ''' menu item given.</summary>
    Private Sub MenuClick(column As Integer, row As Integer, item As String)
        Click(f.dgvMoves, Cell(column, row), 3)
        Choose(Menus()(If(row < 0, 0, 1)), item)
    End Sub

    <Fact>
    Public Sub HeaderMenuHidesAndShowsColumnsButNeverTheLast()
        Open(Rom(Gold))
        MenuClick(0, -1, "mnuOffset")
        Assert.False(f.colOffset.Visible)
        Assert.Equal(1, f.dgvMoves.CurrentCell.ColumnIndex)
        MenuClick(1, -1, "mnuLevel")
        MenuClick(2, -1, "mnuMove")
        Assert.True(f.colMove.Visible)
        Assert.False(Menus()(0).Items("mnuMove").Enabled)
        MenuClick(2, -1, "mnuOffset")
        Assert.True(f.colOffset.Visible)
        Assert.Equal(0, f.dgvMoves.CurrentCell.ColumnIndex)
        MenuClick(2, -1, "mnuLevel")
        Assert.True(Menus()(0).Items.Cast(Of ToolStripItem).All(Function(i) i.Enabled))
        ' With the row deselected by Ctrl+click.
        Click(f.dgvMoves, Cell(2, f.dgvMoves.CurrentRow.Index), , "ctrl")
        Assert.Empty(f.dgvMoves.SelectedRows)
        MenuClick(2, -1, "mnuLevel")
        Assert.False(f.colLevel.Visible)
        MenuClick(2, -1, "mnuLevel")
        Assert.True(f.colLevel.Visible)
    End Sub

    <Fact>
    Public Sub CellMenuCopiesTheCell()
        Open(Rom(Gold))
        MenuClick(2, 1, "mnuCellCopy")
        Assert.Equal("Growl", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub LeftAndRightWrapBetweenTheVisibleColumns()
        Open(Rom(Gold))
        f.colOffset.Visible = False
        Dim visited As New List(Of Integer)
        AddHandler f.dgvMoves.CurrentCellChanged, Sub() visited.Add(f.dgvMoves.CurrentCell.ColumnIndex)
        ' Mono's grid takes its own step after the handler, whatever e.Handled says, so the
        ' handler's wrap is the first move and not always the last.
        For Each k In {Tuple.Create(1, "Left", 2), Tuple.Create(2, "Right", 1)}
            f.dgvMoves.CurrentCell = f.dgvMoves(k.Item1, 0)
            visited.Clear()
            Keys(f.dgvMoves, k.Item2)
            Assert.Equal(k.Item3, visited(0))
        Next
    End Sub
End Class
