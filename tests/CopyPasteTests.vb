''' <summary>
''' Tests copying, pasting, selecting by number and the initial-value helpers, on the program's
''' window and, for controls that window lacks, on a small form built here. Each action goes through
''' the Harness: Click and Keys send real mouse and key events, Choose picks an item of the open
''' context menu, and queued Answers fill the dialogs an action opens, whose titles and messages are
''' collected in Dialogs. The menus open on a right-click, so each menu step clicks with button 3
''' before choosing. OwnFormTests builds and shows its form in the constructor and closes it in
''' Dispose, so each test starts from the same controls and values.
''' </summary>
Public Class CopyPasteTests
    Inherits WindowTest

    ''' <summary>Right-clicks the selected entry of the list and chooses the menu item.</summary>
    Private Sub ListMenu(item As String, ParamArray answers As String())
        ' Answers are queued before the click because the timer fills a dialog with the next
        ' queued string as soon as that dialog appears.
        Array.ForEach(answers, AddressOf Harness.Answers.Enqueue)
        ' The click aims at the selected entry's rectangle, so the menu acts on that entry; button
        ' 3 is the right button.
        Click(f.lstPk, f.lstPk.GetItemRectangle(f.lstPk.SelectedIndex), 3)
        Choose(f.lstPk.ContextMenuStrip, item)
    End Sub

    <Fact>
    Public Sub CopiesAndPastesListItemsByMenuAndKeys()
        Open(Rom(Gold))
        f.lstPk.SelectedIndex = 3
        ListMenu("mnuCopy")
        ' Index 3 holds "Charmander", so Copy puts the selected entry's text on the clipboard.
        Assert.Equal("Charmander", Clipboard.GetText())
        f.lstPk.SelectedIndex = 0
        ListMenu("mnuPaste")
        ' Paste selects the entry whose text matches the clipboard, moving the selection from 0
        ' back to 3; Ctrl+C and Ctrl+V below do the same by keys.
        Assert.Equal(3, f.lstPk.SelectedIndex)
        f.lstPk.SelectedIndex = 4
        Keys(f.lstPk, "ctrl+c")
        Assert.Equal("Charmeleon", Clipboard.GetText())
        f.lstPk.SelectedIndex = 1
        Keys(f.lstPk, "ctrl+v")
        Assert.Equal(4, f.lstPk.SelectedIndex)
    End Sub

    <Fact>
    Public Sub SelectsItemXOrSaysWhyNot_AndShowsTheItemNumber()
        Open(Rom(Gold))
        Dialogs.Clear()
        ' Select takes a 1-based number: the answer "4" selects index 3.
        ListMenu("mnuSelect", "4")
        Assert.Equal(3, f.lstPk.SelectedIndex)
        ListMenu("mnuShow")
        ' The first "Item number" is the InputBox that Select opened; Show then reports the
        ' 1-based number in a message box with the same title.
        Assert.Equal({"Item number", "Item number: Item 4"}, Dialogs)
        Dialogs.Clear()
        ' Each wrong answer gets the InputBox and then an error: "four" is not a number, 252 is
        ' above the list's item count and 0 is below 1.
        For Each wrong In {"four", "252", "0"}
            ListMenu("mnuSelect", wrong)
        Next
        Assert.Equal({"Item number", "Error: Invalid number!", "Item number", "Error: Number must not be greater than the total items!",
                      "Item number", "Error: Number must not be less than 1!"}, Dialogs)
        ' A rejected number leaves the selection where it was.
        Assert.Equal(3, f.lstPk.SelectedIndex)
    End Sub
End Class

''' <summary>The modules on a small form of the test's own, with the controls the window lacks.</summary>
Public Class OwnFormTests
    Implements IDisposable
    ''' <summary>
    ''' The up-down starts at 5 so that SetsInitialValues can see ClearTextBoxes leave it alone.
    ''' </summary>
    Private ReadOnly text As New TextBox With {.Text = "text"}, nud As New NumericUpDown With {.Value = 5}
    ''' <summary>
    ''' A fixed start date makes the pasted date a visible change.
    ''' </summary>
    Private ReadOnly dtpDate As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Value = New Date(2000, 1, 1)}
    Private ReadOnly dtpTime As New DateTimePicker With {.Format = DateTimePickerFormat.Time, .Top = 30}
    Private ReadOnly cbo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Top = 60}
    Private ReadOnly dgv As New DataGridView With {.Top = 150, .Height = 100}
    Private ReadOnly f As New Form

    Public Sub New()
        ' "Pound" and " pound " both match a pasted "POUND" while the other two do not, giving the
        ' paste test two equal items to cycle between.
        cbo.Items.AddRange({"Pound", "Tackle", " pound ", "Growl"})
        Dim pnl As New Panel With {.Dock = DockStyle.Fill}
        pnl.Controls.AddRange({text, nud, dtpDate, dtpTime, cbo, dgv})
        nud.Top = 90 : text.Top = 120
        dgv.Columns.Add("colValue", "Value")
        f.Controls.Add(pnl)
        modCopyPaste.CopyPasteOnControls(f)
        modDGVEvents.DGVEvents(f)
        ' Show adds the form to Owned, so the timer never treats it as a dialog to close.
        Show(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close(f)
    End Sub

    Private Sub Menu(c As Control, item As String)
        Click(c, , 3)
        Choose(c.ContextMenuStrip, item)
    End Sub

    <Fact>
    Public Sub PastingCyclesThroughEqualItems()
        Clipboard.SetText("POUND")
        ' By Ctrl+V: under Mono a right-click on a drop-down list also drops it down, and the
        ' click on the menu only closes that.
        For Each expected In {0, 2, 0}
            ' Each Ctrl+V moves to the next item equal to the clipboard text, ignoring case and
            ' surrounding spaces, so index 2 wraps back to 0.
            Keys(cbo, "ctrl+v")
            Assert.Equal(expected, cbo.SelectedIndex)
        Next
    End Sub

    <Fact>
    Public Sub CopiesAndPastesDatesAndTimes()
        Menu(dtpDate, "mnuCopy")
        Assert.Equal(dtpDate.Value.ToShortDateString(), Clipboard.GetText())
        ' The paste item's text follows the picker's format: "Paste date" here, "Paste time" for
        ' the time picker.
        Assert.Equal("Paste date", dtpDate.ContextMenuStrip.Items("mnuPaste").Text)
        Clipboard.SetText(New Date(2001, 2, 3).ToShortDateString())
        Menu(dtpDate, "mnuPaste")
        Assert.Equal(New Date(2001, 2, 3), dtpDate.Value.Date)
        Menu(dtpTime, "mnuCopy")
        Assert.Equal(dtpTime.Text, Clipboard.GetText())
        Assert.Equal("Paste time", dtpTime.ContextMenuStrip.Items("mnuPaste").Text)
        Clipboard.SetText("10:20:30")
        Menu(dtpTime, "mnuPaste")
        ' Only the time of day is checked, since the pasted text "10:20:30" sets just the clock
        ' part.
        Assert.Equal(New TimeSpan(10, 20, 30), dtpTime.Value.TimeOfDay)
    End Sub

    <Fact>
    Public Sub GridKeysBearNoRowsAndTheCellMenuACellWithNoValue()
        ' The grid has no rows yet, so these keys only have to pass without failing.
        Keys(dgv, "Up", "Down", "ctrl+End")
        dgv.Rows.Add()
        Click(dgv, dgv.GetCellDisplayRectangle(0, 0, False), 3)
        ' The grid keeps its menus in Tag as an array, the header menu at 0 and the cell menu at
        ' 1.
        Dim menu As ContextMenuStrip = CType(dgv.Tag, ContextMenuStrip())(1)
        ' The new row's cell holds no value, so Copy is disabled and Choose only closes the menu.
        Assert.False(menu.Items("mnuCellCopy").Enabled)
        Choose(menu, "mnuCellCopy")
    End Sub

    <Fact>
    Public Sub SetsInitialValues()
        modInitialValues.FirstItem(f)
        Assert.Equal(0, cbo.SelectedIndex)
        modInitialValues.ClearTextBoxes(f)
        ' ClearTextBoxes empties the TextBox but leaves the up-down at 5.
        Assert.Equal({"", "5"}, {text.Text, nud.Text})
        modInitialValues.Date_Today(f)
        ' Date_Today sets the date of both pickers, whatever their format.
        Assert.Equal({Today, Today}, {dtpDate.Value.Date, dtpTime.Value.Date})
    End Sub
End Class
