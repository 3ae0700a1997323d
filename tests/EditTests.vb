''' <summary>
''' Tests that picking a grid row loads its level and move into the editors, and that an edit is
''' written back to the ROM file by Save, Enter, Ctrl+S and Save as on F12. Edit brings Growl's row
''' into the editors and changes it, Pair reads back the two bytes a save should write, and the
''' tests compare the whole file with the bytes they expect. Dialogs confirms the message shown
''' after each save.
''' </summary>
Public Class EditTests
    Inherits WindowTest

    <Fact>
    Public Sub PickingARowShowsItsMoveAndLevel()
        Open(Rom(Gold))
        ' Column 2 of row 1 is Growl's move, learned at level 4.
        Click(f.dgvMoves, Cell(2, 1))
        Assert.Equal({"Growl", "4"}, {f.cboList.Text, f.nudLv.Text})
        Keys(f.dgvMoves, "Down")
        Assert.Equal({"Leech Seed", "7"}, {f.cboList.Text, f.nudLv.Text})
        ' Sorted by move name, the rows no longer follow the offsets.
        Click(f.dgvMoves, Cell(2, -1))
        ' After the header click sorts by move name, row 2 is Tackle rather than Leech Seed.
        Click(f.dgvMoves, Cell(2, 2))
        Assert.Equal({"Tackle", "1"}, {f.cboList.Text, f.nudLv.Text})
        ' Only picking rows changes nothing, so Save stays disabled.
        Assert.False(f.btnSave.Enabled)
    End Sub

    ''' <summary>Picks Growl's row (and with "ctrl" deselects it by Ctrl+click), makes it (level,
    ''' move) and saves with the keys given, or by clicking Save game.</summary>
    Private Sub Edit(level As Integer, move As Integer, ParamArray save As String())
        Keys(f.dgvMoves, "Home", "Down")
        ' Ctrl+click deselects the row, checking that the editors still save without a selected
        ' row.
        If save.Contains("ctrl") Then Click(f.dgvMoves, Cell(2, 1), , "ctrl") : Assert.Empty(f.dgvMoves.SelectedRows)
        f.cboList.SelectedIndex = move - 1
        f.nudLv.Value = level
        Assert.True(f.btnSave.Enabled)
        Dialogs.Clear()
        ' With no save given, the edit stays unsaved for the caller to save another way.
        If save.Contains("click") Then Click(f.btnSave) Else If save.Any() Then Keys(f.nudLv, save)
    End Sub

    ''' <summary>Growl's level and move bytes in the file.</summary>
    Private Function Pair(file As String) As Integer()
        ' Rom writes Growl's level 4 and move 45 at these two offsets.
        Return IO.File.ReadAllBytes(file).Skip(272825).Take(2).Select(Function(b) CInt(b)).ToArray()
    End Function

    <Fact>
    Public Sub SavesTheEditedPairByButtonEnterAndCtrlS()
        Dim file As String = Rom(Gold)
        Open(file)
        Dim expected As Byte() = IO.File.ReadAllBytes(file)
        For Each how In {({"click"}), ({"Return"}), ({"ctrl+s"}), ({"ctrl", "click"})}
            ' Each pass adds one to the stored pair, so the first save writes 5 and 46 and every
            ' later pass differs from what the file already holds.
            Dim level As Integer = expected(272825) + 1, move As Integer = expected(272826) + 1
            Edit(level, move, how)
            expected(272825) = level : expected(272826) = move
            Assert.Equal(expected, IO.File.ReadAllBytes(file))
            Assert.Equal({"Save successful: Bulbasaur's move edited!"}, Dialogs)
            ' Row 1 shows the offset 272825 in hex, then the new level and the name of the chosen
            ' move.
            Assert.Equal("429B9 " & level & " " & f.cboList.Items(move - 1), Rows()(1))
            Assert.False(f.btnSave.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub SavesAReadOnlyFileAndTellsOfAFailedWrite()
        Dim file As String = Rom(Gold)
        Open(file)
        IO.File.SetAttributes(file, FileAttributes.ReadOnly)
        Edit(9, 251, "Return")
        ' The save still lands in the read-only file.
        Assert.Equal({9, 251}, Pair(file))
        ' A path under /proc cannot be written, so Save as ends in an error message.
        Answers.Enqueue("/proc/gsc.gbc")
        Keys(f, "F12")
        Assert.StartsWith("Error saving: ", Dialogs.Last())
    End Sub

    <Fact>
    Public Sub SavesAsANewAnExistingAndTheOpenFile()
        Dim opened As String = Rom(Gold), expected As Byte() = IO.File.ReadAllBytes(opened)
        Open(opened)
        expected(272825) = 9 : expected(272826) = 251
        For Each t In {Path.Combine(Path.GetDirectoryName(opened), "new.gbc"), Rom(Silver), Nothing}
            Dim target As String = If(t, selectedFile)
            Edit(9, 251)
            Answers.Enqueue(target)
            Keys(f, "F12")
            Assert.Equal(expected, IO.File.ReadAllBytes(target))
            ' Later saves go there too.
            Edit(10, 1, "Return")
            Assert.Equal({10, 1}, Pair(target))
        Next
        ' The opened file keeps Growl's level 4, since each save in the loop went to that pass's
        ' target.
        Assert.Equal(4, IO.File.ReadAllBytes(opened)(272825))
    End Sub
End Class
