''' <summary>
''' Loads a ROM file chosen by dialog or by drag and drop, turns its bytes into a spaced hex text,
''' and enables editing only when one of three fixed signatures is found. GSCEvents must run first:
''' it stores the main form's controls in the private fields and wires the handlers. Those handlers
''' and OpenROM use these fields. The dialog's Tag keeps the hex text of the last valid file, so a
''' failed open can restore it.
''' </summary>
Module modGSC
    Private ofdGSC As OpenFileDialog,
            frmMain As Form,
            lblName As Label,
            pnlEdit As Panel,
            mnuSaveAs As ToolStripMenuItem,
            lstMain() As ListBox,
            btnSave As Button,
            mnuOpen As ToolStripMenuItem,
            mnuExit As ToolStripMenuItem,
            mnuAbout As ToolStripMenuItem

    ''' <summary>
    ''' romContents is uppercase two-digit hex bytes joined by single spaces, such as "0A FF 3C".
    ''' romBytes holds the same values one per element. crystal is True only when the third
    ''' signature matched.
    ''' </summary>
    Public romContents As String = String.Empty,
           romBytes() As String = Nothing,
           crystal As Boolean = False,
           selectedFile As String = String.Empty

    Public fActive As Boolean = False

#Region "Main Form Settings"

    Private Sub f_Activated(ByVal sender As Object, ByVal e As EventArgs)
        fActive = True
    End Sub

    Private Sub f_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' A drop of more than one file is ignored.
        If files.Length > 1 Then Exit Sub
        ofdGSC.FileName = files(0)
        OpenROM()
    End Sub

    Private Sub f_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        ' Only file drops get the Copy effect; DragDrop does not fire when the effect is None.
        e.Effect = If(e.Data.GetDataPresent(DataFormats.FileDrop), DragDropEffects.Copy, DragDropEffects.None)
    End Sub

    Private Sub f_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If AscW(e.KeyChar).Equals(19) AndAlso pnlEdit.Enabled Then
            btnSave.PerformClick()
            e.Handled = True
        End If
    End Sub

#End Region

    Public Sub GetROMContents(ofd As OpenFileDialog)
        ' Same conversion as OpenROM, but without the signature check, and it fills romBytes at
        ' once.
        romContents = String.Join(" ", (From b As Byte In IO.File.ReadAllBytes(ofd.FileName) Select b.ToString("X2")).ToArray())
        romBytes = romContents.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
    End Sub

	Public Sub GSCEvents(f As Form, o As OpenFileDialog, l As Label, p As Panel, save As ToolStripMenuItem, lst() As ListBox, b As Button, open As ToolStripMenuItem, e As ToolStripMenuItem, a As ToolStripMenuItem)
        frmMain = f : ofdGSC = o : lblName = l : pnlEdit = p : mnuSaveAs = save : lstMain = lst : btnSave = b : mnuOpen = open : mnuExit = e : mnuAbout = a
        AddHandler open.Click, AddressOf mnuOpen_Click
        AddHandler e.Click, AddressOf mnuExit_Click
        AddHandler a.Click, AddressOf mnuAbout_Click
        AddHandler f.Activated, AddressOf f_Activated
        AddHandler f.DragDrop, AddressOf f_DragDrop
        AddHandler f.DragEnter, AddressOf f_DragEnter
        AddHandler f.KeyPress, AddressOf f_KeyPress
    End Sub

#Region "Menu Strip Items"

    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As EventArgs)
        If ofdGSC.ShowDialog = Windows.Forms.DialogResult.OK Then OpenROM()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs)
        frmMain.Close()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowMessage(String.Join(String.Empty, New String() {Application.ProductName, " developed by Jane Roe", Environment.NewLine, _
                Environment.NewLine, "You can email me at jane.roe@example.com on anything about this tool.", Environment.NewLine, _
                Environment.NewLine, "Copyright © 2012 janeroe"}), "About this tool", MessageBoxIcon.Information)
    End Sub

#End Region

    Private Sub InvalidROM()
        ' Restores the last valid file's hex text and name, or clears both if none has loaded.
        ' romBytes is only set after a successful check, so it still holds the previous file.
        romContents = If(ofdGSC.Tag Is Nothing, String.Empty, ofdGSC.Tag.ToString())
        ofdGSC.FileName = If(ofdGSC.Tag Is Nothing, String.Empty, selectedFile)
        ShowMessage("Invalid ROM file!", "Error", MessageBoxIcon.Exclamation)
    End Sub

    Private Sub OpenROM()
        Try
            romContents = String.Join(" ", (From b As Byte In IO.File.ReadAllBytes(ofdGSC.FileName) Select b.ToString("X2")).ToArray())
        Catch ex As Exception
            InvalidROM() : Exit Sub
        End Try

        Dim gameName As String = String.Empty
        ' IndexOf throws when its start index is past the end of the text, so shorter contents are
        ' rejected first.
        If romContents.Length < 924 Then InvalidROM() : Exit Sub
        Select Case True
            Case romContents.IndexOf("50 4F 4B 45 4D 4F 4E 5F 47 4C 44 41 41 55 45", 924) >= 0
                gameName = "Pokémon Gold"
                If crystal Then crystal = False
            Case romContents.IndexOf("50 4F 4B 45 4D 4F 4E 5F 53 4C 56 41 41 58 45", 924) >= 0
                gameName = "Pokémon Silver"
                If crystal Then crystal = False
            Case romContents.IndexOf("50 4D 5F 43 52 59 53 54 41 4C 00 42 59 54 45", 924) >= 0
                gameName = "Pokémon Crystal"
                crystal = True
            Case Else
                InvalidROM() : Exit Sub
        End Select

        romBytes = romContents.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
        lblName.Text = ("Game Name: " & gameName)
        ofdGSC.Tag = romContents
        For i As Integer = 0 To lstMain.Length - 1
            With lstMain(i)
                ' If the index is already 0 it goes to 1 and back, so a selection change happens
                ' at least once and the list ends at 0.
                .SelectedIndex = If(lstMain(i).SelectedIndex.Equals(0), 1, 0)
                If Not lstMain(i).SelectedIndex.Equals(0) Then lstMain(i).SelectedIndex = 0
                lstMain(i).TopIndex = 0
            End With
        Next

        mnuSaveAs.Enabled = True
        pnlEdit.Enabled = True
        selectedFile = ofdGSC.FileName
        ' A freshly loaded file has nothing unsaved.
        btnSave.Enabled = False
    End Sub

    Public Sub ShowMessage(p As String, t As String, i As MessageBoxIcon, Optional c As Control = Nothing)
        MessageBox.Show(p, t, MessageBoxButtons.OK, i)
        ' The optional control gets focus after the box closes.
        If c IsNot Nothing Then c.Focus()
    End Sub
End Module
