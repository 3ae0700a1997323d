' Edits the level-up move pairs of one list entry at a time in a ROM image held as two-digit hex
' strings in romBytes. Picking an entry in lstPk makes GetStartOffset work out where its pairs
' begin, and the pairs are read into dgvMoves until a zero level byte. Picking a row copies its
' move and level into cboList and nudLv. Changing either editor enables Save, and SaveGame then
' writes that pair back into romBytes, converts the whole array to bytes, writes the file and
' reloads the grid. fActive, romBytes, selectedFile and crystal are shared state not declared in
' this class.
Imports System.IO, System.ComponentModel
Imports System.Globalization

Public Class frmMoveset

    ''' <summary>
    ''' Paired by index with decrement. In crystal mode the first threshold the list index exceeds
    ''' picks the shift. The final -1 makes every index from 0 up match, so index 40, for example,
    ''' falls through to 524.
    ''' </summary>
    Dim gtThan() As Integer = {221, 214, 189, 90, 50, -1}
    Dim decrement() As Integer = {508, 512, 516, 520, 522, 524}
    ''' <summary>
    ''' Paired by index with plusBytes. Indexes not listed here use 4 header bytes.
    ''' </summary>
    Dim branched() As Integer = {43, 60, 78, 132, 235} 'Pokémon with possible move offsets
    Dim plusBytes() As Integer = {7, 7, 7, 16, 13} 'no. of bytes of pkmn data preceding the moves
    ''' <summary>
    ''' Being in this list forces the header size to 1, overriding both branched and the default of
    ''' 4.
    ''' </summary>
    Dim noEvo() As Integer = {2, 5, 8, 11, 14, 17, 19, 21, 23, 25, 27, 30, 33, 35, 37, 39, 44, _
                         46, 48, 50, 52, 54, 56, 58, 61, 64, 67, 70, 72, 75, 77, 79, 81, 82, 84, _
                         86, 88, 90, 93, 96, 98, 100, 102, 104, 105, 106, 107, 109, 111, 113, _
                         114, 118, 120, 121, 123, 124, 125, 126, 127, 129, 130, 131, 133, 134, _
                         135, 138, 140, 141, 142, 143, 144, 145, 148, 149, 150, 153, 156, 159, _
                         161, 163, 165, 167, 168, 170, 175, 177, 180, 181, 183, 184, 185, 188, _
                         189, 191, 192, 194, 195, 196, 197, 198, 199, 200, 201, 202, 204, 205, _
                         206, 207, 209, 210, 211, 212, 213, 214, 216, 218, 220, 221, 223, 224, _
                         225, 226, 228, 229, 231, 232, 233, 234, 236, 240, 241, 242, 243, 244, _
                         247, 248, 249, 250} 'Pokémon with no evolution
    ''' <summary>
    ''' These indexes move 2 bytes forward after the decrement, and only in crystal mode.
    ''' </summary>
    Dim plusTwo() As Integer = {188, 211, 212, 213, 214, 220} 'Exception Pokémon
    ''' <summary>
    ''' Holds one base offset per list index, 251 entries for indexes 0 through 250, and
    ''' lstPk.SelectedIndex indexes it directly.
    ''' </summary>
    Dim gsOffsets() As Integer = {272819, 272846, 272877, 272907, 272932, 272959, 272987, _
            273014, 273045, 273075, 273084, 273093, 273115, 273124, 273133, 273151, 273172, _
            273197, 273221, 273240, 273258, 273279, 273301, 273322, 273344, 273371, 273381, _
            273402, 273424, 273445, 273466, 273478, 273499, 273520, 273532, 273557, 273567, _
            273588, 273600, 273623, 273633, 273652, 273675, 273696, 273724, 273734, 273755, _
            273777, 273804, 273832, 273853, 273875, 273896, 273916, 273937, 273961, 273986, _
            274014, 274035, 274047, 274068, 274096, 274110, 274117, 274142, 274164, 274189, _
            274216, 274240, 274265, 274294, 274304, 274327, 274351, 274374, 274401, 274427, _
            274450, 274478, 274504, 274530, 274553, 274579, 274597, 274618, 274640, 274659, _
            274679, 274702, 274724, 274745, 274757, 274780, 274805, 274827, 274848, 274873, _
            274899, 274920, 274942, 274965, 274991, 275014, 275026, 275053, 275083, 275107, _
            275129, 275147, 275170, 275194, 275215, 275237, 275264, 275286, 275306, 275325, _
            275350, 275373, 275395, 275420, 275432, 275456, 275481, 275507, 275527, 275553, _
            275571, 275591, 275602, 275620, 275644, 275648, 275681, 275703, 275725, 275747, _
            275772, 275793, 275815, 275836, 275858, 275876, 275898, 275916, 275934, 275952, _
            275977, 276006, 276034, 276058, 276072, 276097, 276126, 276152, 276173, 276196, _
            276218, 276241, 276266, 276290, 276309, 276329, 276352, 276376, 276401, 276425, _
            276450, 276476, 276496, 276519, 276541, 276556, 276571, 276586, 276605, 276621, _
            276640, 276658, 276677, 276698, 276720, 276732, 276753, 276777, 276793, 276807, _
            276832, 276861, 276887, 276905, 276922, 276938, 276958, 276979, 276997, 277019, _
            277041, 277055, 277075, 277093, 277097, 277107, 277129, 277152, 277174, 277190, _
            277208, 277228, 277251, 277271, 277289, 277311, 277327, 277347, 277367, 277390, _
            277414, 277435, 277457, 277474, 277494, 277512, 277533, 277553, 277557, 277575, _
            277591, 277612, 277630, 277652, 277673, 277691, 277713, 277729, 277751, 277767, _
            277787, 277812, 277833, 277856, 277876, 277900, 277920, 277940, 277960, 277985, _
            278014, 278040, 278062, 278084}

    Private Sub frmMoveset_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        modCopyPaste.CopyPasteOnControls(Me)
        modDGVEvents.DGVEvents(Me, True)
        modInitialValues.FirstItem(Me)
        modListType.ListType(Me)
        modLocation.LoadLocation(Me)
        modListOrCombo.WrapLC(Me)
        modUpDown.UpDownWrap(Me)
        ' Sorting by the offset column at start gives SortedColumn a value that
        ' RestoreSortedColumn later reapplies.
        dgvMoves.Sort(dgvMoves.Columns(0), ListSortDirection.Ascending)
        modGSC.GSCEvents(Me, ofd1, lblName, pnlEdit, mnuSaveAs, {lstPk}, btnSave, mnuOpen, mnuExit, mnuAbout)
    End Sub

    ''' <summary>
    ''' SaveGame reads the open ROM through ofd1 and writes it with the edit to the chosen file. Once
    ''' that file is written, selectedFile is repointed so later Save clicks write there too, and ofd1
    ''' follows so they read it.
    ''' </summary>
    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        If sfd1.ShowDialog = DialogResult.OK Then
            SaveGame(sfd1.FileName)
            ' A failed write to a new name creates no file, and then selectedFile and ofd1 keep
            ' pointing at the previous ROM.
            If Not File.Exists(sfd1.FileName) Then Exit Sub
            selectedFile = sfd1.FileName
            ofd1.FileName = selectedFile
            modGSC.GetROMContents(ofd1)
        End If
    End Sub

    Private Sub lstPk_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPk.SelectedIndexChanged
        If fActive Then
            Dim initialCol As DataGridViewColumn
            initialCol = dgvMoves.SortedColumn
            dgvMoves.Rows.Clear()
            lblTotal.Text = "&Move count: 0"
            Dim startOffset As Integer = GetStartOffset()
            Dim offset As Integer
            Dim Lv As Integer
            Dim mv As Integer
            Dim move() As Object
            ' Each pair is a level byte followed by a move byte, and a level byte of 00 ends the
            ' list.
            For offset = startOffset To romBytes.Length - 1 Step 2
                If romBytes(offset) = "00" Then Exit For
                ' Move bytes start at 1 while cboList is zero-based, so byte 21 hex (33) shows
                ' item 32. SaveGame adds the 1 back.
                mv = Integer.Parse(romBytes(offset + 1), NumberStyles.HexNumber) - 1
                Lv = Integer.Parse(romBytes(offset), NumberStyles.HexNumber)
                ' X5 pads offsets to five hex digits, so 274946 becomes 43202 and sorting the text
                ' column keeps numeric order.
                move = {offset.ToString("X5"), Lv, cboList.Items.Item(mv).ToString()}
                dgvMoves.Rows.Add(move)
            Next
            lblTotal.Text = "&Move count: " & dgvMoves.RowCount.ToString
            ' The rows are rebuilt in offset order, so the user's sort is reapplied afterwards.
            RestoreSortedColumn(initialCol, dgvMoves(If(dgvMoves.CurrentCell Is Nothing, 0, dgvMoves.CurrentCell.ColumnIndex), 0))
            If dgvMoves.RowCount > 0 Then dgvMoves.Rows(0).Selected = True
            ' Adding rows moves the current cell, which sets the editors and so fires
            ' EnableButton. Save is switched off again because nothing was edited.
            If btnSave.Enabled Then btnSave.Enabled = False
        End If
    End Sub

    Private Sub dgvMoves_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvMoves.CurrentCellChanged
        If fActive AndAlso dgvMoves.SelectedRows.Count > 0 Then
            Try
                ' Copying the row into the editors fires EnableButton, so Save is turned back off
                ' below. Only a user change made afterwards leaves it on.
                cboList.SelectedItem = dgvMoves(2, dgvMoves.CurrentCell.RowIndex).Value
                ' The level is read from the same row as the move, whatever the grid's sort.
                Dim currentLv As Integer = dgvMoves(1, dgvMoves.CurrentCell.RowIndex).Value
                nudLv.Value = currentLv
                If btnSave.Enabled Then btnSave.Enabled = False
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveGame(selectedFile)
    End Sub

    Private Sub EnableButton(ByVal c As Control, ByVal e As EventArgs) Handles cboList.SelectedIndexChanged, nudLv.ValueChanged
        ' Making Save the AcceptButton lets Enter save the edit.
        If fActive Then btnSave.Enabled = True : AcceptButton = btnSave
    End Sub

    ''' <summary>
    ''' Start of the selected entry's level/move pairs: base offset plus header bytes, then a
    ''' crystal shift. Example: index 99 gives 274942 + 4 = 274946, or 274946 - 520 = 274426 in
    ''' crystal (90 is the first threshold below 99).
    ''' </summary>
    Private Function GetStartOffset() As Integer
        ' This is -1 when the index is not branched, which selects the default of 4 header bytes.
        Dim branchedIndex As Integer = Array.IndexOf(branched, lstPk.SelectedIndex)
        Dim plusBytesNum As Integer = If(branchedIndex < 0, 4, plusBytes(branchedIndex))
        If Array.IndexOf(noEvo, lstPk.SelectedIndex) >= 0 Then plusBytesNum = 1
        Dim startOffset As Integer = gsOffsets(lstPk.SelectedIndex) + plusBytesNum
        If crystal Then
            For i As Integer = 0 To gtThan.Length - 1
                If lstPk.SelectedIndex > gtThan(i) Then
                    startOffset -= decrement(i) : Exit For
                End If
            Next
            ' For example, index 188 gives 276861 + 1 = 276862. Since 188 is not above 189 but is
            ' above 90, 520 is subtracted to give 276342, and then 2 is added to give 276344.
            If Array.IndexOf(plusTwo, lstPk.SelectedIndex) >= 0 Then startOffset += 2
        End If
        Return startOffset
    End Function

    Private Sub RestoreSortedColumn(ByVal col As DataGridViewColumn, ByVal cell As DataGridViewCell)
        If col IsNot Nothing Then
            ' The direction comes from the grid's current SortOrder, and anything other than
            ' ascending is re-sorted descending.
            Dim dir As ListSortDirection = If(dgvMoves.SortOrder = SortOrder.Ascending, ListSortDirection.Ascending, ListSortDirection.Descending)
            dgvMoves.Sort(col, dir)
            dgvMoves.CurrentCell = cell
        End If
    End Sub

    Private Sub SaveGame(ByVal fileName As String)
        ' romBytes is refilled from the file behind ofd1 before the edit is applied.
        modGSC.GetROMContents(ofd1)
        Dim initialCell As DataGridViewCell, initialCol As DataGridViewColumn, selIndex As Integer, rowIndex As Integer
        initialCell = dgvMoves.CurrentCell
        initialCol = dgvMoves.SortedColumn
        ' The editors' values are saved before the sort because moving the current cell below
        ' copies the row's values back into cboList and nudLv through dgvMoves_CurrentCellChanged.
        ' They are put back afterwards.
        selIndex = cboList.SelectedIndex
        Dim currentLv As Decimal = nudLv.Value
        ' A row deselected by Ctrl+click is still the current one, and the edit goes there.
        If dgvMoves.SelectedRows.Count = 0 Then dgvMoves.CurrentRow.Selected = True
        ' rowIndex is taken in the user's sort order. The reload after saving reapplies that sort
        ' before this row is reselected.
        rowIndex = dgvMoves.SelectedRows(0).Index
        dgvMoves.Sort(dgvMoves.Columns(0), ListSortDirection.Ascending)
        ' Puts the current cell on the selected row so the offset is read from the row being
        ' edited.
        dgvMoves.CurrentCell = dgvMoves(dgvMoves.CurrentCell.ColumnIndex, dgvMoves.SelectedRows(0).Index)
        cboList.SelectedIndex = selIndex
        nudLv.Value = currentLv
        Dim offset As Integer = Integer.Parse(dgvMoves(0, dgvMoves.CurrentCell.RowIndex).Value, NumberStyles.HexNumber)
        ' The level goes into the first byte of the pair and the move index + 1 into the second,
        ' so level 15 and item 32 write 0F and 21.
        romBytes(offset) = CInt(nudLv.Value).ToString("X2")
        romBytes(offset + 1) = (cboList.SelectedIndex + 1).ToString("X2")
        ' The whole image is rebuilt from hex strings and written, not just the two changed bytes.
        Dim toBytes(romBytes.Length - 1) As Byte
        For i As Integer = 0 To toBytes.Length - 1
            toBytes(i) = Byte.Parse(romBytes(i), NumberStyles.HexNumber)
        Next
        Try
            Dim fi As New FileInfo(fileName)
            ' WriteAllBytes cannot overwrite a read-only file, so the attribute is cleared first. A new
            ' file (Save as) has no attribute to read.
            If fi.Exists AndAlso fi.IsReadOnly Then
                System.IO.File.SetAttributes(fileName, FileAttributes.Normal)
            End If
            File.WriteAllBytes(fileName, toBytes)
        Catch ex As Exception
            ShowMessage(ex.Message & Environment.NewLine & _
                        "Try restarting the program or use the 'Save as' menu.", "Error saving", MessageBoxIcon.Exclamation, Nothing)
            Return
        Finally
            ' This runs whether or not the write succeeded, so the grid always returns to the
            ' user's sort. On failure, Save stays enabled.
            RestoreSortedColumn(initialCol, initialCell)
        End Try
        btnSave.Enabled = False
        ' Reloads the grid from romBytes, which now holds the edit.
        lstPk_SelectedIndexChanged(lstPk, New EventArgs())
        modGSC.GetROMContents(ofd1)
        dgvMoves.Rows(rowIndex).Selected = True
        ShowMessage(lstPk.SelectedItem.ToString & "'s move edited!", "Save successful", MessageBoxIcon.Information, Nothing)
    End Sub
End Class
