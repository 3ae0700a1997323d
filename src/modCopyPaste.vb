' Adds a right-click copy/paste menu and Ctrl+C/Ctrl+V handling to drop-down-list combo boxes,
' date pickers and list boxes. CopyPasteOnControls walks a control tree and hands each supported
' control to ContextMenuAndItems, which builds the menu and stores the control in the menu's Tag.
' Every click and Opening handler recovers the control from that Tag and finds its items by the
' names "mnuCopy" and "mnuPaste". Each Opening handler re-checks the clipboard to enable or
' disable Paste. Paste on lists selects the matching item found by ClipboardItemIndex, which
' compares ignoring case and surrounding spaces.
Imports System.ComponentModel

Module modCopyPaste

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________COPY AND PASTE CUSTOM CONTEXT MENU IN CONTROLS.__________________________'
    '-----------------------------------------------------------------------------------------------------------'
    Public Sub CopyPasteOnControls(ByVal cp As Control)

        ' Recursion goes through every nested container, so a call on a form reaches controls
        ' inside panels and group boxes too. Each call adds new menus and handlers, so a control
        ' visited twice gets its KeyPress and MouseDown handlers attached twice.
        For Each c As Control In cp.Controls

            If c.HasChildren Then
                CopyPasteOnControls(c)
            End If

            ' Only combo boxes whose style is DropDownList are given the menu; other combo styles
            ' are left untouched.
            If TypeOf c Is ComboBox Then
                If CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList Then
                    ContextMenuAndItems("Copy selected item", "Paste to item", c, AddressOf cmsCBO)
                End If
            ElseIf TypeOf c Is DateTimePicker Then
                ContextMenuAndItems("Copy date", "Paste date", c, AddressOf cmsDTP)
            ElseIf TypeOf c Is ListBox Then
                ' Right-click on a list box first moves the selection to the item under the
                ' pointer, so the menu's Copy acts on that item.
                AddHandler c.MouseDown, AddressOf lst_MouseDown
                ContextMenuAndItems("Copy selected item", "Paste to item", c, AddressOf cmsLST)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds one ContextMenuStrip per control and replaces any menu the control already had. The
    ''' Opening handler passed in is type-specific, while the Copy and Paste click handlers are
    ''' shared and branch on the control's type.
    ''' </summary>
    Private Sub ContextMenuAndItems(ByVal copyText As String, ByVal pasteText As String, _
                                    ByVal c As Control, ByVal cmsOpening As CancelEventHandler)

        Dim cms As New ContextMenuStrip()
        AddHandler cms.Opening, cmsOpening

        Dim mnuCopy As New ToolStripMenuItem(copyText)
        With mnuCopy
            ' The Name values are the keys used later by cms.Items("mnuCopy") and
            ' cms.Items("mnuPaste"), so renaming them breaks the Opening and KeyPress handlers.
            .Name = "mnuCopy"
            AddHandler mnuCopy.Click, AddressOf mnuCopy_Click
        End With
        Dim mnuPaste As New ToolStripMenuItem(pasteText)
        With mnuPaste
            .Name = "mnuPaste"
            AddHandler mnuPaste.Click, AddressOf mnuPaste_Click
        End With
        Dim mnuSelect As New ToolStripMenuItem("Select item X")
        Dim mnuShow As New ToolStripMenuItem("Item number")

        ' ComboBox and ListBox both derive from ListControl, so only they get the item-number
        ' entries; a DateTimePicker menu has just Copy and Paste.
        If TypeOf c Is ListControl Then
            With mnuSelect
                .Name = "mnuSelect"
                AddHandler mnuSelect.Click, AddressOf mnuSelect_Click
            End With
            With mnuShow
                .Name = "mnuShow"
                AddHandler mnuShow.Click, AddressOf mnuShow_Click
            End With
        End If

        cms.Items.AddRange(New ToolStripItem() {mnuCopy, mnuPaste})
        If TypeOf c Is ListControl Then
            cms.Items.AddRange(New ToolStripItem() {mnuSelect, mnuShow})
        End If
        ' The Tag is the only link from a menu item back to its control, since handlers reach it
        ' through item.Owner.
        cms.Tag = c
        c.ContextMenuStrip = cms
        ' Keyboard shortcuts reuse the menu items through PerformClick, so keys and menu share one
        ' code path.
        AddHandler c.KeyPress, AddressOf c_KeyPress

    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________WHEN MOUSE IS RIGHT CLICKED ON A SPECIFIC ITEM.__________________________'
    '-----------------------------------------------------------------------------------------------------------'
    Private Sub lst_MouseDown(ByVal lst As ListBox, ByVal e As MouseEventArgs)

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If lst.Items.Count > 0 Then
                ' IndexFromPoint gives -1 when the click is below the last item, which clears the
                ' selection instead of keeping the old one.
                lst.SelectedIndex = lst.IndexFromPoint(New Point(e.X, e.Y))
            End If
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________COPY THE SELECTED ITEM TO CLIPBOARD.__________________________'
    '-----------------------------------------------------------------------------------------------------------'
    Private Sub mnuCopy_Click(ByVal item As ToolStripMenuItem, ByVal e As EventArgs)
        Try
            ' Any failure below, such as no selected item, is swallowed; because the clipboard is
            ' only cleared after s is built, a failed copy leaves the clipboard as it was.
            Dim c As Control = DirectCast(item.Owner, ContextMenuStrip).Tag
            Dim s As String = String.Empty

            If TypeOf c Is ComboBox Then
                With DirectCast(c, ComboBox)
                    If .DataSource Is Nothing Then
                        s = .SelectedItem.ToString
                    Else
                        ' With a DataSource, the items are treated as DataRowView rows and the
                        ' text shown to the user is read from the DisplayMember column.
                        s = CType(.SelectedItem, DataRowView).Item(.DisplayMember).ToString
                    End If
                End With
            ElseIf TypeOf c Is DateTimePicker Then
                With DirectCast(c, DateTimePicker)
                    If .Format = DateTimePickerFormat.Time Then
                        s = .Text
                    ElseIf .Format = DateTimePickerFormat.Custom Then
                        Dim sCustom As String = .CustomFormat
                        ' Lowercase m, h, H, s and t are .NET time specifiers (minute, hours,
                        ' seconds, AM/PM), while uppercase M is month. For example "dd/MM/yyyy"
                        ' has none of them and copies the short date, while "HH:mm" copies the
                        ' displayed text.
                        If sCustom.IndexOf("m") >= 0 OrElse _
                            sCustom.IndexOf("h") >= 0 OrElse _
                            sCustom.IndexOf("H") >= 0 OrElse _
                            sCustom.IndexOf("s") >= 0 OrElse _
                            sCustom.IndexOf("t") >= 0 Then
                            s = .Text
                        Else
                            s = .Value.ToShortDateString
                        End If
                    Else
                        s = .Value.ToShortDateString
                    End If
                End With
            ElseIf TypeOf c Is ListBox Then
                With DirectCast(c, ListBox)
                    If .DataSource Is Nothing Then
                        s = .SelectedItem.ToString
                    Else
                        s = CType(.SelectedItem, DataRowView).Item(.DisplayMember).ToString
                    End If
                End With
            End If

            Clipboard.Clear()
            Clipboard.SetText(s)
        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________SELECT AN ITEM WITH THE SAME VALUE WHICH IS IN THE CLIPBOARD'.__________________________
    '-----------------------------------------------------------------------------------------------------------'
    Private Sub mnuPaste_Click(ByVal item As ToolStripMenuItem, ByVal e As EventArgs)
        Try
            Dim c As Control = DirectCast(item.Owner, ContextMenuStrip).Tag
            ' Lowercasing and trimming here matches the same treatment of each item in
            ' ClipboardItemIndex, so " APPLE " selects an item shown as "apple".
            Dim txt As String = Clipboard.GetText.Trim.ToLower

            If TypeOf c Is ComboBox Then
                Dim cbo As ComboBox = DirectCast(c, ComboBox)
                Dim itemIndex As Integer = ClipboardItemIndex(cbo, txt)
                If itemIndex >= 0 Then
                    cbo.SelectedIndex = itemIndex
                End If
            ElseIf TypeOf c Is DateTimePicker Then
                Dim d As Date
                If Date.TryParse(txt, d) = True Then
                    Dim dtp As DateTimePicker = DirectCast(c, DateTimePicker)
                    ' Assigning a Value outside MinDate..MaxDate throws, so out-of-range dates are
                    ' ignored instead.
                    If d >= dtp.MinDate AndAlso d <= dtp.MaxDate Then
                        dtp.Value = d
                    End If
                End If
            ElseIf TypeOf c Is ListBox Then
                Dim lst As ListBox = DirectCast(c, ListBox)
                Dim itemIndex As Integer = ClipboardItemIndex(lst, txt)
                If itemIndex >= 0 Then
                    lst.SelectedIndex = itemIndex
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________ENABLE OR DISABLE THE PASTE TO ITEM MENU ITEM ON COMBOBOX.__________________________'
    '-----------------------------------------------------------------------------------------------------------'
    Private Sub cmsCBO(ByVal cms As ContextMenuStrip, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim mnuPaste As ToolStripMenuItem = cms.Items.Item("mnuPaste")

        If Clipboard.ContainsText = False Then ' There is not text in the clipboard object.
            mnuPaste.Enabled = False ' Item is disabled.
        Else
            Try ' Use Try statement to avoid unexpected exceptions. 

                ' Paste is enabled only when some item matches the clipboard text; the search
                ' result itself is discarded here and repeated on click.
                mnuPaste.Enabled = Not ClipboardItemIndex(CType(cms.Tag, ComboBox), Clipboard.GetText.ToLower.Trim).Equals(-1)

            Catch ex As Exception
                mnuPaste.Enabled = False ' Item is disabled.
            End Try
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________ENABLE OR DISABLE THE PASTE MENU ITEM ON DATETIMEPICKER.__________________________'
    '-----------------------------------------------------------------------------------------------------------'
    Private Sub cmsDTP(ByVal cms As ContextMenuStrip, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim mnuPaste As ToolStripMenuItem = cms.Items.Item("mnuPaste")

        Dim item As String = String.Empty
        ' Decides whether the picker shows a time or a date using the same format test as
        ' mnuCopy_Click, so the menu labels match what Copy will actually put on the clipboard.
        With DirectCast(cms.Tag, DateTimePicker)
            If .Format = DateTimePickerFormat.Time Then
                item = "time"
            ElseIf .Format = DateTimePickerFormat.Custom Then
                Dim sCustom As String = .CustomFormat
                If sCustom.IndexOf("m") >= 0 OrElse _
                    sCustom.IndexOf("h") >= 0 OrElse _
                    sCustom.IndexOf("H") >= 0 OrElse _
                    sCustom.IndexOf("s") >= 0 OrElse _
                    sCustom.IndexOf("t") >= 0 Then
                    item = "time"
                Else
                    item = "date"
                End If
            Else
                item = "date"
            End If
        End With

        ' Both labels are rewritten on every opening, which replaces the "Copy date"/"Paste date"
        ' text given at creation.
        mnuPaste.Text = "Paste " & item
        cms.Items("mnuCopy").Text = "Copy " & item

        If Clipboard.ContainsText = False Then ' There is not text in the clipboard object.
            mnuPaste.Enabled = False ' Item is disabled.
        Else
            Try ' Use Try statement to avoid unexpected exceptions. 

                ' Only the parse result matters; the parsed date is thrown away, and
                ' mnuPaste_Click parses again and also checks the picker's range.
                mnuPaste.Enabled = Date.TryParse(Clipboard.GetText, New Date())

            Catch ex As Exception
                mnuPaste.Enabled = False ' Item is disabled.
            End Try
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________ENABLE OR DISABLE THE PASTE MENU ITEM ON LISTBOX.__________________________'
    '-----------------------------------------------------------------------------------------------------------'
    Private Sub cmsLST(ByVal cms As ContextMenuStrip, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim mnuPaste As ToolStripMenuItem = cms.Items.Item("mnuPaste")

        If Clipboard.ContainsText = False Then ' There is not text in the clipboard object.
            mnuPaste.Enabled = False ' Item is disabled.
        Else
            Try ' Use Try statement to avoid unexpected exceptions. 

                ' Same rule as for combo boxes: Paste stays disabled unless an item matches the
                ' clipboard text.
                mnuPaste.Enabled = Not ClipboardItemIndex(CType(cms.Tag, ListBox), Clipboard.GetText.ToLower.Trim).Equals(-1)

            Catch ex As Exception
                mnuPaste.Enabled = False ' Item is disabled.
            End Try
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________RETURNS THE INDEX OF THE ITEM WITH THE SAME VALUE AS THE CLIPBOARD TEXT ON COMBOBOX.'__________________________
    '-----------------------------------------------------------------------------------------------------------'
    Private Function ClipboardItemIndex(ByVal cbo As ComboBox, ByVal s As String) As Integer
        ' The search starts just after the current selection and wraps to the start, so repeated
        ' pastes of a text shared by several items cycle through them. With no selection
        ' SelectedIndex is -1 and the search starts at 0.
        Dim idx As Integer = cbo.SelectedIndex + 1

        ' Starting past the end, as when the last item is selected, resets to 0; an empty list
        ' also ends with idx 0 and the loop then returns -1.
        If idx > cbo.Items.Count - 1 Then idx = 0

        While True
            For i As Integer = idx To cbo.Items.Count - 1
                If cbo.DataSource Is Nothing Then
                    If cbo.Items(i).ToString.ToLower.Trim.Equals(s) Then
                        Return i
                    End If
                Else
                    If DirectCast(cbo.Items(i), DataRowView).Item(cbo.DisplayMember).ToString.ToLower.Trim.Equals(s) Then
                        Return i
                    End If
                End If
                ' The wrap test runs after the last item has been compared. Example: 5 items,
                ' index 2 selected, idx 3; items 3 and 4 are checked, then idx becomes 0 and a
                ' second pass checks 0 to 4. That pass cannot wrap again, so Exit While ends it
                ' with -1.
                If idx > 0 AndAlso i.Equals(cbo.Items.Count - 1) Then
                    idx = 0
                    Continue While
                End If
            Next
            Exit While
        End While
        Return -1
    End Function

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________RETURNS THE INDEX OF THE ITEM WITH THE SAME VALUE AS THE CLIPBOARD TEXT ON LISTBOX.'__________________________
    '-----------------------------------------------------------------------------------------------------------'
    Private Function ClipboardItemIndex(ByVal lst As ListBox, ByVal s As String) As Integer
        ' Same wrap-around search as the ComboBox overload, reading Items, DataSource and
        ' DisplayMember from the ListBox instead.
        Dim idx As Integer = lst.SelectedIndex + 1

        If idx > lst.Items.Count - 1 Then idx = 0

        While True
            For i As Integer = idx To lst.Items.Count - 1
                If lst.DataSource Is Nothing Then
                    If lst.Items(i).ToString.ToLower.Trim.Equals(s) Then
                        Return i
                    End If
                Else
                    If DirectCast(lst.Items(i), DataRowView).Item(lst.DisplayMember).ToString.ToLower.Trim.Equals(s) Then
                        Return i
                    End If
                End If
                ' Example: 3 items with nothing selected gives idx 0, so a single pass over 0 to 2
                ' runs and no wrap happens.
                If idx > 0 AndAlso i.Equals(lst.Items.Count - 1) Then
                    idx = 0
                    Continue While
                End If
            Next
            Exit While
        End While
        Return -1
    End Function

    '-----------------------------------------------------------------------------------------'
    '__________________________TYPE SOMETHING IN ITEMS.__________________________'
    '------------------------------------------------------------------------------------------'
    Private Sub c_KeyPress(ByVal c As Control, ByVal e As KeyPressEventArgs)

        ' Setting Handled keeps the control from treating these control characters as typed input.
        Select Case e.KeyChar
            Case ChrW(3) ' Copy (Ctrl + C)
                CType(c.ContextMenuStrip.Items("mnuCopy"), ToolStripMenuItem).PerformClick()
                e.Handled = True
            Case ChrW(22) ' Paste (Ctrl + V)
                CType(c.ContextMenuStrip.Items("mnuPaste"), ToolStripMenuItem).PerformClick()
                e.Handled = True
        End Select
    End Sub

    '-----------------------------------------------------------------------------------------------------------'
    '__________________________CHOOSE ANY ITEM ON LIST OR COMBOBOX.__________________________'
    '-----------------------------------------------------------------------------------------------------------'
    Private Sub mnuSelect_Click(ByVal item As ToolStripMenuItem, ByVal e As EventArgs) 'LIST ONLY.
        Try
            Dim c As Control = DirectCast(item.Owner, ContextMenuStrip).Tag
            ' max is the item count, so the accepted numbers are 1 to max and map to indexes 0 to
            ' max-1.
            Dim max As Integer = -1
            Dim i As String = String.Empty

            If TypeOf c Is ComboBox Then
                max = DirectCast(c, ComboBox).Items.Count
            Else
                max = DirectCast(c, ListBox).Items.Count
            End If

            ' InputBox returns an empty string on Cancel, which the next line treats as no action.
            i = InputBox("Enter item number:", "Item number").Trim
            If i.Equals(String.Empty) Then Exit Sub

            ' Checks run in order: not a number, above the count, below 1. Example: with 5 items
            ' "6" is rejected as too large, "0" as too small, and "5" selects index 4.
            If Not Integer.TryParse(i, New Integer()) Then
                MessageBox.Show("Invalid number!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf Integer.Parse(i) > max Then
                MessageBox.Show("Number must not be greater than the total items!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf Integer.Parse(i) < 1 Then
                MessageBox.Show("Number must not be less than 1!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf TypeOf c Is ComboBox Then
                DirectCast(c, ComboBox).SelectedIndex = Integer.Parse(i) - 1
            Else
                DirectCast(c, ListBox).SelectedIndex = Integer.Parse(i) - 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    '-------------------------------------------------------------------------------------------------------'
    '__________________________GET THE SELECTED ITEM NUMBER IN LIST OR COMBOBOX.__________________________'
    '-------------------------------------------------------------------------------------------------------'
    Private Sub mnuShow_Click(ByVal item As ToolStripMenuItem, ByVal e As EventArgs)
        Try
            Dim c As Control = DirectCast(item.Owner, ContextMenuStrip).Tag

            If TypeOf c Is ComboBox Then
                ' Numbers are shown 1-based to match mnuSelect_Click; with nothing selected
                ' SelectedIndex is -1, so the box reads "Item 0".
                MessageBox.Show("Item " & (DirectCast(c, ComboBox).SelectedIndex + 1).ToString, "Item number", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Item " & (DirectCast(c, ListBox).SelectedIndex + 1).ToString, "Item number", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Module
