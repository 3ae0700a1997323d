''' <summary>
''' Makes list and combo boxes at any depth wrap around when arrow keys reach either end. WrapLC
''' wires ListAndComboHandlers to every list and combo box, plus HomeEnd to editable combos. In an
''' editable combo, Left and Right move the caret between the ends of the text instead of changing
''' the item.
''' </summary>
Module modListOrCombo
    Public Sub WrapLC(ctrlParent As Control)
        For Each ctrl As Control In ctrlParent.Controls
            If ctrl.HasChildren Then WrapLC(ctrl)
            ' Home and End on a DropDownList combo need no extra handler.
            If TypeOf ctrl Is ComboBox AndAlso Not (CType(ctrl, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList) Then
                AddHandler ctrl.KeyDown, AddressOf HomeEnd
            End If
            If TypeOf ctrl Is ComboBox OrElse TypeOf ctrl Is ListBox Then AddHandler ctrl.KeyDown, AddressOf ListAndComboHandlers
        Next
    End Sub

    ''' <summary>
    ''' If the selection is on the boundary index, it jumps to the other end. For example, with 4
    ''' items, Up at index 0 selects index 3. Setting Handled stops the default move.
    ''' </summary>
    Private Sub ComboHandler(cbo As ComboBox, e As KeyEventArgs, maxOrMinVal As Integer, newVal As Integer)
        With cbo
            If .Items.Count.Equals(0) Then Exit Sub
            If .SelectedIndex = maxOrMinVal Then
                .SelectedIndex = newVal
                If Not .DropDownStyle = ComboBoxStyle.DropDownList Then .SelectAll()
                e.Handled = True
            End If
        End With
    End Sub

    Private Sub ListHandler(lst As ListBox, e As KeyEventArgs, maxOrMinVal As Integer, newVal As Integer)
        With lst
            ' Multi-select lists wrap only while exactly one item is selected.
            If .SelectionMode = SelectionMode.One OrElse .SelectedItems.Count.Equals(1) Then
                If .SelectedIndex = maxOrMinVal Then .SelectedIndex = newVal : e.Handled = True : Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Home or End picks the first or last item only when the caret is already at that end of the
    ''' text, so the first press still just moves the caret.
    ''' </summary>
    Private Sub HomeEnd(cbo As ComboBox, e As KeyEventArgs)
        If e.KeyCode = Keys.Home Then
            If cbo.SelectionStart.Equals(0) Then
                If cbo.SelectedIndex > 0 Then cbo.SelectedIndex = 0
            End If
        ElseIf e.KeyCode = Keys.End Then
            If cbo.SelectionStart.Equals(cbo.Text.Length) Then
                If Not cbo.SelectedIndex >= (cbo.Items.Count - 1) Then cbo.SelectedIndex = cbo.Items.Count - 1
            End If
        End If
    End Sub

    Private Sub ListAndComboHandlers(ByVal sender As Object, ByVal e As KeyEventArgs)
        If TypeOf sender Is ListBox Then
            Dim list As ListBox = CType(sender, ListBox)
            Select Case e.KeyCode
                Case Keys.Up, Keys.Left
                    ListHandler(list, e, 0, (list.Items.Count - 1))
                Case Keys.Down, Keys.Right
                    ListHandler(list, e, (list.Items.Count - 1), 0)
            End Select
        Else
            Dim combo As ComboBox = CType(sender, ComboBox)
            Select Case e.KeyCode
                Case Keys.Up
                    ComboHandler(combo, e, 0, combo.Items.Count - 1)
                Case Keys.Down
                    ComboHandler(combo, e, combo.Items.Count - 1, 0)
                Case Keys.Left
                    With combo
                        If Not .DropDownStyle = ComboBoxStyle.DropDownList Then
                            ' Shift and an existing selection are left to the default behavior.
                            If .SelectionLength = 0 AndAlso Not e.Shift AndAlso .SelectionStart = 0 Then .SelectionStart = .Text.Length : e.Handled = True
                        Else
                            ComboHandler(combo, e, 0, combo.Items.Count - 1)
                        End If
                    End With
                Case Keys.Right
                    With combo
                        If Not .DropDownStyle = ComboBoxStyle.DropDownList Then
                            If .SelectionLength = 0 AndAlso Not e.Shift AndAlso .SelectionStart = .Text.Length Then .SelectionStart = 0 : e.Handled = True
                        Else
                            ComboHandler(combo, e, combo.Items.Count - 1, 0)
                        End If
                    End With
            End Select
        End If
    End Sub
End Module
