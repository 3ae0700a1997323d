''' <summary>
''' Sets up every DataGridView inside a container, at any depth, with a fixed look, full-row
''' selection, wrap-around keys and two right-click menus: one on the headers to show or hide
''' columns, one on the cells to copy a value. The pieces find each other through Tags. The grid's
''' Tag holds both menus, each menu's Tag holds its grid, and each column and its menu item hold
''' each other. The grid's own ContextMenuStrip is cleared, so dgv_MouseDown picks the menu by hit
''' test after dgv_CellMouseDown has moved the current cell.
''' </summary>
Module modDGVEvents
    ''' <summary>
    ''' Call once per grid: a second call adds every handler and the copy item again.
    ''' </summary>
    Public Sub DGVEvents(ByVal cp As Control, Optional ByVal hyphenNull As Boolean = True)
        For Each ctrl As Control In cp.Controls
            If TypeOf ctrl Is DataGridView Then
                AddHandler ctrl.KeyDown, AddressOf dgv_KeyDown
                AddHandler ctrl.MouseDown, AddressOf dgv_MouseDown
                Dim dgv As DataGridView = CType(ctrl, DataGridView)
                Dim cmsDGVCopy As ContextMenuStrip
                With dgv
                    ' FindForm returns Nothing for a grid not yet placed on a form, so the grid
                    ' must be on its form before this call.
                    .BackgroundColor = .FindForm.BackColor
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                    .RowHeadersVisible = False
                    .StandardTab = True
                    .AllowUserToResizeColumns = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = False
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .DefaultCellStyle.BackColor = .FindForm.BackColor
                    If hyphenNull Then .DefaultCellStyle.NullValue = "-"

                    Dim mnuCellCopy As New ToolStripMenuItem("Copy selected cell")

                    With mnuCellCopy
                        .Name = "mnuCellCopy"
                        AddHandler .Click, AddressOf mnuCopy_Click
                    End With

                    ' An existing menu is reused, so its own items stay next to the copy item.
                    If .ContextMenuStrip Is Nothing Then cmsDGVCopy = New ContextMenuStrip Else cmsDGVCopy = .ContextMenuStrip
                    With cmsDGVCopy
                        .Items.Add(mnuCellCopy)
                        .Tag = dgv
                        AddHandler .Opening, AddressOf cmsDGVCopy_Opening
                    End With

                    ' Cleared so the grid opens no menu by itself, leaving dgv_MouseDown to show
                    ' the cell menu only over cells and the header menu only over headers.
                    .ContextMenuStrip = Nothing
                End With

                With dgv
                    .BackgroundColor = ctrl.FindForm.BackColor
                    AddHandler .CurrentCellChanged, AddressOf dgv_CurrentCellChanged
                    AddHandler .CellMouseDown, AddressOf dgv_CellMouseDown
                    Dim cmsColumnHidden As New System.Windows.Forms.ContextMenuStrip With {.Tag = dgv}
                    AddHandler cmsColumnHidden.Opening, AddressOf cmsColumn_Opening
                    ' Only columns visible at this point get an item, so a column hidden before
                    ' the call can't be shown from the menu.
                    For i As Integer = 0 To .ColumnCount - 1
                        If .Columns(i).Visible Then
                            Dim mnuColumn As New System.Windows.Forms.ToolStripMenuItem(.Columns.Item(i).HeaderText)
                            With mnuColumn
                                ' For example, the header "Unit Price" gives the name
                                ' mnuUnitPrice.
                                .Name = "mnu" & dgv.Columns(i).HeaderText.Replace(" ", String.Empty).Replace("-", String.Empty)
                                .CheckOnClick = True
                                .Checked = True
                                .Tag = dgv.Columns(i)
                                ' This overwrites any Tag the column had; cmsColumn_Opening reads
                                ' the item back from it.
                                dgv.Columns(i).Tag = mnuColumn
                                AddHandler .CheckedChanged, AddressOf mnuColumn_CheckedChanged
                            End With
                            cmsColumnHidden.Items.Add(mnuColumn)
                        End If
                    Next
                    ' The order is fixed: index 0 is the header menu and index 1 the cell menu, as
                    ' read by dgv_MouseDown. Each menu keeps its grid in its own Tag, which its
                    ' handlers read.
                    .Tag = New ContextMenuStrip() {cmsColumnHidden, _
                                                    cmsDGVCopy}
                End With

            End If
            If ctrl.HasChildren Then DGVEvents(ctrl, hyphenNull)
        Next
    End Sub

#Region "ContextMenuStrip"
    ''' <summary>
    ''' Copy is enabled only for the value types that mnuCopy_Click can turn into text. Any other
    ''' type, such as DBNull, or no value at all disables it.
    ''' </summary>
    Private Sub cmsDGVCopy_Opening(cms As ContextMenuStrip, e As System.ComponentModel.CancelEventArgs)
        Dim mnuCellCopy As System.Windows.Forms.ToolStripMenuItem = CType(cms.Items("mnuCellCopy"), ToolStripMenuItem)
        Dim dgv As DataGridView = CType(cms.Tag, DataGridView)
        Dim dgvCellValue As Object = dgv.CurrentCell.Value
		' The null-conditional GetType gives Nothing for an empty cell, which falls to Case Else.
		Select Case dgvCellValue?.GetType()
			Case GetType(String), GetType(DateTime), GetType(Integer), GetType(Boolean), GetType(Byte)
				mnuCellCopy.Enabled = True
			Case Else
				mnuCellCopy.Enabled = False
		End Select
    End Sub

    ''' <summary>
    ''' For a combo box column it copies the shown text, not the stored value: a cell holding 3
    ''' copies the DisplayMember of the row whose ValueMember is 3. It copies nothing if no row
    ''' matches.
    ''' </summary>
    Private Sub mnuCopy_Click(item As System.Windows.Forms.ToolStripMenuItem, e As EventArgs)
        Try
            Dim result As String = String.Empty
            Dim dgv As DataGridView = CType(CType(item.Owner, ContextMenuStrip).Tag, DataGridView)
            Dim cValue As Object = dgv.CurrentCell.Value
            Dim myColumn As DataGridViewColumn = dgv.Columns(dgv.CurrentCell.ColumnIndex)
            If myColumn.GetType Is GetType(DataGridViewComboBoxColumn) Then
                Dim dgvCBCol As DataGridViewComboBoxColumn = CType(myColumn, DataGridViewComboBoxColumn)
                ' The column's DataSource must be a BindingSource of DataRowView items. Anything
                ' that throws in this method is swallowed by the empty Catch, without a message.
                Dim mySource As BindingSource = dgvCBCol.DataSource
                For i As Integer = 0 To mySource.Count - 1
                    Dim drv As DataRowView = mySource(i)
                    If drv(dgvCBCol.ValueMember).ToString = cValue.ToString Then
                        result = drv(dgvCBCol.DisplayMember).ToString
                        Exit For
                    End If
                Next
            Else
                Select Case cValue.GetType()
                    Case GetType(String), GetType(Int32), GetType(Boolean), GetType(Byte)
                        result = cValue.ToString()
                    Case GetType(DateTime)
                        ' Dates are copied in the short date form of the current culture.
                        result = CDate(cValue).ToShortDateString
                End Select
            End If
            Clipboard.Clear() : Clipboard.SetText(result)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the column through the Tag link. Then the current cell moves to the first
    ''' visible column of the selected row, so it never rests on a hidden column. With no selected
    ''' row (no rows, or the row deselected by Ctrl+click) the current cell is left where it is.
    ''' </summary>
    Private Sub mnuColumn_CheckedChanged(item As ToolStripMenuItem, e As EventArgs)
        CType(item.Tag, DataGridViewColumn).Visible = item.Checked
        Dim dgv As DataGridView = CType(CType(item.Owner, ContextMenuStrip).Tag, DataGridView)
        If dgv.SelectedRows.Count > 0 Then dgv.CurrentCell = dgv.Item(FirstVisibleColumn(dgv), dgv.SelectedRows(0).Index)
    End Sub

    ''' <summary>
    ''' Keeps at least one column visible. With only one left, its item is disabled so it can't be
    ''' unchecked, which would leave FirstVisibleColumn with nothing to find. With two or more
    ''' visible, every item is enabled again.
    ''' </summary>
    Private Sub cmsColumn_Opening(cms As ContextMenuStrip, e As System.ComponentModel.CancelEventArgs)
        Dim dgv As DataGridView = CType(cms.Tag, DataGridView)
        If dgv.Columns.Cast(Of DataGridViewColumn).Count(Function(c) c.Visible).Equals(1) Then
            CType(dgv.Columns(FirstVisibleColumn(dgv)).Tag, ToolStripMenuItem).Enabled = False
        Else
            For i As Integer = 0 To cms.Items.Count - 1
                cms.Items(i).Enabled = True
            Next
        End If
    End Sub
#End Region

	''' <summary>
	''' Keeps the selected row in line with the current cell, which mnuColumn_CheckedChanged reads
	''' through SelectedRows. If CurrentCell is Nothing, the access throws and is ignored.
	''' </summary>
	Private Sub dgv_CurrentCellChanged(ByVal dgv As DataGridView, ByVal e As EventArgs)
		Try
			With dgv
				.Rows(.CurrentCell.RowIndex).Selected = True
			End With
		Catch ex As Exception
		End Try
	End Sub

#Region "DataGridView Events"

	Private Sub dgv_CellMouseDown(dgv As DataGridView, e As DataGridViewCellMouseEventArgs)
		If e.Button = MouseButtons.Right Then
			' Header clicks have RowIndex -1 and are skipped, so only data cells become current.
			If e.Clicks.Equals(1) AndAlso e.RowIndex >= 0 Then dgv.CurrentCell = dgv(e.ColumnIndex, e.RowIndex)
		End If
    End Sub

    Private Sub dgv_MouseDown(ByVal dgv As DataGridView, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim cms As ContextMenuStrip() = CType(dgv.Tag, ContextMenuStrip())
            Dim hit As DataGridView.HitTestInfo = dgv.HitTest(e.X, e.Y)
            If hit.Type = DataGridViewHitTestType.ColumnHeader Then
                cms(0).Show(dgv, e.X, e.Y)
            ElseIf hit.Type = DataGridViewHitTestType.Cell Then
                cms(1).Show(dgv, e.X, e.Y)
            End If
        End If
    End Sub

	''' <summary>
	''' Movement wraps around. With 5 rows, Down on row 4 goes to row 0 and Up on row 0 goes to row
	''' 4. Setting Handled stops the grid's own move from running as well. An empty grid exits first
	''' because CurrentRow would be Nothing.
	''' </summary>
	Private Sub dgv_KeyDown(ByVal dgv As DataGridView, ByVal e As KeyEventArgs)
		If dgv.RowCount = 0 Then Exit Sub
		Select Case e.KeyCode
			Case Keys.End
				If e.Control Then
					dgv.CurrentCell = dgv(LastVisibleColumn(dgv), dgv.RowCount - 1)
				ElseIf e.Shift Then
					' Shift+End and Shift+Home jump to the last or first row of the current column
					' instead of extending the selection.
					e.Handled = True
					dgv.CurrentCell = dgv(dgv.CurrentCell.ColumnIndex, dgv.RowCount - 1)
				End If
			Case Keys.Up
				If dgv.CurrentRow.Index.Equals(0) Then
					dgv.CurrentCell = dgv(dgv.CurrentCell.ColumnIndex, dgv.RowCount - 1)
					e.Handled = True
				End If
			Case Keys.Down
				If dgv.CurrentRow.Index.Equals(dgv.RowCount - 1) Then
					dgv.CurrentCell = dgv(dgv.CurrentCell.ColumnIndex, 0)
					e.Handled = True
				End If
			Case Keys.Home
				If e.Shift Then
					e.Handled = True
					dgv.CurrentCell = dgv(dgv.CurrentCell.ColumnIndex, 0)
				End If
			Case Keys.Left
				If dgv.CurrentCell.ColumnIndex = FirstVisibleColumn(dgv) Then
					dgv.CurrentCell = dgv(LastVisibleColumn(dgv), dgv.CurrentCell.RowIndex)
					e.Handled = True
				End If
			Case Keys.Right
				If dgv.CurrentCell.ColumnIndex = LastVisibleColumn(dgv) Then
					dgv.CurrentCell = dgv(FirstVisibleColumn(dgv), dgv.CurrentCell.RowIndex)
					e.Handled = True
				End If
		End Select
    End Sub

    ''' <summary>
    ''' First and Last throw when no column is visible, so both functions need at least one visible
    ''' column. Columns cannot be reordered, so index order is display order.
    ''' </summary>
    Public Function FirstVisibleColumn(ByVal dgv As DataGridView) As Integer
        Return dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index
    End Function

    Public Function LastVisibleColumn(ByVal dgv As DataGridView) As Integer
        Return dgv.Columns.Cast(Of DataGridViewColumn).Last(Function(c) c.Visible).Index
    End Function

#End Region

End Module
