''' <summary>
''' Tests the keyboard handling of the list, the move combo, the grid and the level up-down: typing
''' a letter jumps to the next item that starts with it, and Up, Down, Home, End and the arrow keys
''' wrap at the ends.
''' </summary>
Public Class KeyTests
    Inherits WindowTest

    <Fact>
    Public Sub TypingPicksTheNextMatchInTheListAndTheGrid()
        ' The extra list rewrites entry 0 with a fourth pair, level 9 and move 74, so two of its
        ' moves start with "g".
        Open(Rom(Gold, {272823, 1, 33, 4, 45, 7, 73, 9, 74}))
        Keys(f.lstPk, "c")
        Assert.Equal("Charmander", f.lstPk.Text)
        ' A second "c" moves on from the current match instead of staying on it.
        Keys(f.lstPk, "c")
        Assert.Equal("Charmeleon", f.lstPk.Text)
        f.lstPk.SelectedIndex = 0
        Click(f.dgvMoves, Cell(2, 0))
        Keys(f.dgvMoves, "g")
        Assert.Equal({"Growl", "4"}, {f.cboList.Text, f.nudLv.Text})
        Keys(f.dgvMoves, "g")
        Assert.Equal({"Growth", "9"}, {f.cboList.Text, f.nudLv.Text})
    End Sub

    <Fact>
    Public Sub UpAndDownWrapInTheListAndTheCombo_HomeAndEndJumpInTheCombo()
        Open(Rom(Gold, {278085, 1, 33}))
        Keys(f.lstPk, "Up")
        ' Up on the first entry wraps to the last.
        Assert.Equal("Celebi", f.lstPk.Text)
        Keys(f.lstPk, "Down")
        Assert.Equal("Bulbasaur", f.lstPk.Text)
        f.cboList.SelectedIndex = 0
        Keys(f.cboList, "Up")
        Assert.Equal("Beat Up", f.cboList.Text)
        Keys(f.cboList, "Down")
        Assert.Equal("Pound", f.cboList.Text)
        f.cboList.SelectionStart = f.cboList.Text.Length
        Keys(f.cboList, "End")
        Assert.Equal("Beat Up", f.cboList.Text)
        f.cboList.SelectionStart = 0
        Keys(f.cboList, "Home")
        Assert.Equal("Pound", f.cboList.Text)
        ' On typed text that names no item, Right at its end and Left at its start wrap the caret.
        Keys(f.cboList, "ctrl+a", "z", "z", "z", "Right")
        ' "zzz" names no item, so the keys move the caret instead of the selection: Right at the
        ' end wrapped it to 0.
        Assert.Equal(0, f.cboList.SelectionStart)
        Keys(f.cboList, "Left")
        ' Left at 0 wraps the caret to 3, the text's length.
        Assert.Equal(3, f.cboList.SelectionStart)
    End Sub

    <Fact>
    Public Sub UpAndDownWrapInTheUpDown()
        Open(Rom(Gold))
        f.nudLv.Value = f.nudLv.Maximum
        Keys(f.nudLv, "Up")
        Assert.Equal(f.nudLv.Minimum, f.nudLv.Value)
        Keys(f.nudLv, "Down")
        Assert.Equal(f.nudLv.Maximum, f.nudLv.Value)
    End Sub
End Class
