' Gives list-style controls keyboard type-ahead: a typed character moves the selection to the next
' item whose trimmed text starts with it, and characters typed in quick succession build a longer
' prefix. ListType walks a control tree and wires GotFocus, KeyDown and a per-type KeyPress
' handler onto each ListBox, read-only DataGridView and DropDownList ComboBox. All wired controls
' share one typed prefix, one last accepted character and one timer. Focus entry, navigation keys
' and a timer tick clear the prefix, and ResetLetter restarts the timer on each accepted key.
Imports System.ComponentModel

Module modListType

#Region "Fields"

    ''' <summary>
    ''' Ticks 1750 ms after the last accepted key, and TimerTick then clears the prefix so the next
    ''' key begins a fresh search.
    ''' </summary>
    Private tmr As New Timer
    ''' <summary>
    ''' lastLetter holds the previous accepted character and input holds the prefix typed so far; an
    ''' empty lastLetter means no search is in progress.
    ''' </summary>
    Private lastLetter, input As String

#End Region

#Region "Functionality"

    Public Sub ListType(ByVal ctrlParent As Control)
        tmr.Interval = 1750
        AddHandler tmr.Tick, AddressOf TimerTick

        For Each ctrl As Control In ctrlParent.Controls

            ' Children are walked before the type checks, so controls nested inside a skipped
            ' control are still wired.
            If ctrl.HasChildren Then ListType(ctrl)

            ' Editable combo boxes and grids keep their own typing; only DropDownList combos and
            ' read-only grids get type-ahead.
            If TypeOf ctrl Is ComboBox AndAlso DirectCast(ctrl, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then Continue For
            If TypeOf ctrl Is DataGridView AndAlso DirectCast(ctrl, DataGridView).ReadOnly = False Then Continue For

            ' GetType() comparison matches exact types only, so subclasses of these controls are
            ' not wired.
            Select Case ctrl.GetType()
                Case GetType(ListBox), GetType(DataGridView), GetType(ComboBox)
                    AddHandler ctrl.GotFocus, AddressOf LBGotFocus
                    AddHandler ctrl.KeyDown, AddressOf LBKeyDown
            End Select

            Select Case ctrl.GetType()
                Case GetType(ListBox)
                    AddHandler ctrl.KeyPress, AddressOf LBKeyPress
                Case GetType(DataGridView)
                    AddHandler ctrl.KeyPress, AddressOf DGVKeyPress
                Case GetType(ComboBox)
                    AddHandler ctrl.KeyPress, AddressOf CBKeyPress
            End Select

        Next

        tmr.Start()
    End Sub

#End Region

#Region "Helper"

    ''' <summary>
    ''' Data-bound items must be DataRowView rows and DisplayMember must name a column; that
    ''' column's value is the searched text.
    ''' </summary>
    Private Function CBDataSourceText(ByVal cbo As ComboBox, ByVal index As Integer) As String
        Dim dataRow As DataRowView = DirectCast(cbo.Items(index), DataRowView)
        Return dataRow(cbo.DisplayMember).ToString
    End Function

    Private Sub CBKeyPress(ByVal cbo As ComboBox, ByVal e As KeyPressEventArgs)
        If cbo.Items.Count <= 0 Then Exit Sub
        ' Every key press on a non-empty combo is swallowed, including characters that the filter
        ' below then ignores.
        e.Handled = True

        ' With nothing selected, index 0 becomes current, so the first search starts at index 1
        ' and reaches item 0 only on the wrap.
        If cbo.SelectedIndex = -1 Then cbo.SelectedIndex = 0
        If Char.IsLetterOrDigit(e.KeyChar) = False Then
            If Char.IsPunctuation(e.KeyChar) = False Then
                If Char.IsSymbol(e.KeyChar) = False Then
                    If e.KeyChar <> " " Then Exit Sub
                End If
            End If
        End If

        Dim item As String
        ' A fresh search starts when no key is pending or the same single character is pressed
        ' again, so repeating a letter cycles through the items that begin with it. Example: with
        ' Apple, Avocado, Banana and Apple selected, pressing a goes to Avocado. Pressing a again
        ' searches index 2 to the end, misses, and wraps to index 0, Apple.
        If lastLetter = String.Empty OrElse (input.Length = 1 AndAlso e.KeyChar.ToString.ToLower = lastLetter.ToLower) Then
            input = e.KeyChar.ToString
            If Not IsFoundCB(cbo, cbo.SelectedIndex + 1, cbo.Items.Count - 1, e.KeyChar.ToString) Then
                ' The wrap pass covers index 0 through the item before the current one; when the
                ' current index is 0 it checks item 0 alone.
                IsFoundCB(cbo, 0, cbo.SelectedIndex - If(cbo.SelectedIndex > 0, 1, 0), e.KeyChar.ToString)
            End If
        Else
            ' Otherwise the character extends the prefix and the search runs forward from the
            ' current item inclusive, so typing p after a keeps Apple selected because it matches
            ' ap; longer prefixes never wrap.
            input &= e.KeyChar.ToString
            For i As Integer = cbo.SelectedIndex To cbo.Items.Count - 1
                item = If(IsNothing(cbo.DataSource), cbo.Items(i).ToString, CBDataSourceText(cbo, i))
                If item.Trim.Length >= input.Length Then
                    If item.Trim.ToLower.Substring(0, input.Length) = input.ToLower Then
                        cbo.SelectedIndex = i
                        Exit For
                    End If
                End If
            Next
        End If
        ResetLetter(e)
    End Sub

    Private Sub DGVKeyPress(ByVal dgv As DataGridView, ByVal e As KeyPressEventArgs)
        If dgv.RowCount <= 0 Then Exit Sub

        If dgv.SelectedRows.Count = 0 Then dgv(0, 0).Selected = True
        If Char.IsLetterOrDigit(e.KeyChar) = False Then
            If Char.IsPunctuation(e.KeyChar) = False Then
                If Char.IsSymbol(e.KeyChar) = False Then
                    If e.KeyChar <> " " Then Exit Sub
                End If
            End If
        End If
        ' Unlike the list and combo handlers, only accepted characters are marked handled here, so
        ' other keys still reach the grid.
        e.Handled = True

        If lastLetter = String.Empty OrElse (input.Length = 1 AndAlso e.KeyChar.ToString.ToLower = lastLetter.ToLower) Then
            input = e.KeyChar.ToString
            If Not IsFoundDGV(dgv, dgv.CurrentRow.Index + 1, dgv.RowCount - 1, e.KeyChar.ToString) Then
                IsFoundDGV(dgv, 0, dgv.CurrentRow.Index - If(dgv.CurrentRow.Index > 0, 1, 0), e.KeyChar.ToString)
            End If
        Else
            input &= e.KeyChar.ToString
            For i As Integer = dgv.CurrentRow.Index To dgv.RowCount - 1
                ' Matching reads each row's cell in the current column, and moving CurrentCell
                ' keeps that column, so the search stays in the column the user is on.
                If dgv(dgv.CurrentCell.ColumnIndex, i).Value.ToString.Trim.Length >= input.Length Then
                    If dgv(dgv.CurrentCell.ColumnIndex, i).Value.ToString.Trim.ToLower.Substring(0, input.Length) = input.ToLower Then
                        dgv.CurrentCell = dgv(dgv.CurrentCell.ColumnIndex, i)
                        Exit For
                    End If
                End If
            Next
        End If
        ResetLetter(e)
    End Sub

    ''' <summary>
    ''' lastIndex is the last index searched, inclusive. When start exceeds it, nothing is searched
    ''' and False is returned. Each searched item needs a character left after trimming.
    ''' </summary>
    Private Function IsFoundCB(ByVal cbo As ComboBox, ByVal start As Integer, ByVal lastIndex As Integer, ByVal letter As String) As Boolean
        Dim item As String
        For i As Integer = start To lastIndex
            item = If(IsNothing(cbo.DataSource), cbo.Items(i).ToString, CBDataSourceText(cbo, i))
            If item.Trim.ToLower.Substring(0, 1) = letter.ToLower Then
                cbo.SelectedIndex = i
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Follows the same rules as IsFoundCB, comparing the first character of each row's cell in the
    ''' current column.
    ''' </summary>
    Private Function IsFoundDGV(ByVal dgv As DataGridView, ByVal start As Integer, ByVal lastIndex As Integer, ByVal letter As String) As Boolean
        For i As Integer = start To lastIndex
            If dgv(dgv.CurrentCell.ColumnIndex, i).Value.ToString.Trim.ToLower.Substring(0, 1) = letter.ToLower Then
                dgv.CurrentCell = dgv(dgv.CurrentCell.ColumnIndex, i)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Follows the same rules as IsFoundCB, applied to a ListBox.
    ''' </summary>
    Private Function IsFoundLB(ByVal lst As ListBox, ByVal start As Integer, ByVal lastIndex As Integer, ByVal letter As String) As Boolean
        Dim item As String
        For i As Integer = start To lastIndex
            item = If(IsNothing(lst.DataSource), lst.Items(i).ToString, LBDataSourceText(lst, i))
            If item.Trim.ToLower.Substring(0, 1) = letter.ToLower Then
                lst.SelectedIndex = i
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Serves as the shared reset: focus entry, navigation keys and the timer all clear the prefix
    ''' through it.
    ''' </summary>
    Private Sub LBGotFocus(ByVal sender As Object, ByVal e As EventArgs)
        lastLetter = String.Empty
        input = String.Empty
    End Sub

    Private Function LBDataSourceText(ByVal lst As ListBox, ByVal index As Integer) As String
        Dim dataRow As DataRowView = DirectCast(lst.Items(index), DataRowView)
        Return dataRow(lst.DisplayMember).ToString
    End Function

    Private Sub LBKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            ' Navigation keys and Escape end the current type-ahead, so the next letter starts
            ' fresh from the new position.
            Case Keys.Home, Keys.End, Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Escape
                LBGotFocus(sender, e)
            ' Mono's ListBox runs a search of its own on an unhandled KeyDown, before LBKeyPress
            ' searches on from where it left the selection.
            Case Else
                If TypeOf sender Is ListBox AndAlso Char.IsLetterOrDigit(ChrW(e.KeyCode)) Then e.Handled = True
        End Select
    End Sub

    Private Sub LBKeyPress(ByVal lst As ListBox, ByVal e As KeyPressEventArgs)
        If lst.Items.Count <= 0 Then Exit Sub
        e.Handled = True

        If lst.SelectedIndex = -1 Then lst.SelectedIndex = 0
        If Char.IsLetterOrDigit(e.KeyChar) = False Then
            If Char.IsPunctuation(e.KeyChar) = False Then
                If Char.IsSymbol(e.KeyChar) = False Then
                    If e.KeyChar <> " " Then Exit Sub
                End If
            End If
        End If

        Dim item As String
        If lastLetter = String.Empty OrElse (input.Length = 1 AndAlso e.KeyChar.ToString.ToLower = lastLetter.ToLower) Then
            input = e.KeyChar.ToString
            If Not IsFoundLB(lst, lst.SelectedIndex + 1, lst.Items.Count - 1, e.KeyChar.ToString) Then
                IsFoundLB(lst, 0, lst.SelectedIndex - If(lst.SelectedIndex > 0, 1, 0), e.KeyChar.ToString)
            End If
        Else
            input &= e.KeyChar.ToString
            For i As Integer = lst.SelectedIndex To lst.Items.Count - 1
                item = If(IsNothing(lst.DataSource), lst.Items(i).ToString, LBDataSourceText(lst, i))
                If item.Trim.Length >= input.Length Then
                    If item.Trim.ToLower.Substring(0, input.Length) = input.ToLower Then
                        ' SetSelected(i, True) selects item i; on a multi-select list it adds to
                        ' the selection rather than replacing it.
                        lst.SetSelected(i, True)
                        Exit For
                    End If
                End If
            Next
        End If
        ResetLetter(e)
    End Sub

    Private Sub ResetLetter(ByVal e As KeyPressEventArgs)
        ' Stopping and then starting restarts the interval, so the 1750 ms count begins at this
        ' key.
        tmr.Stop()
        tmr.Start()
        lastLetter = e.KeyChar.ToString
    End Sub

    Private Sub TimerTick(ByVal sender As Object, ByVal e As EventArgs)
        LBGotFocus(sender, e)
        ' Stopping makes the tick fire once until the next accepted key starts the timer again.
        tmr.Stop()
    End Sub

#End Region

End Module
