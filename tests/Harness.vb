<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by all tests: writes ROM images into a temp folder, starts the real window as the
''' program does, and answers every other window that opens (file dialogs, InputBox, MessageBox).
''' </summary>
Friend Module Harness
    Public Const Gold As String = "POKEMON_GLDAAUE", Silver As String = "POKEMON_SLVAAXE", Crystal As String = "PM_CRYSTAL" & vbNullChar & "BYTE"
    ''' <summary>Each dialog closed, as "title" or, for a MessageBox, "title: text".</summary>
    Public Dialogs As New List(Of String)
    ''' <summary>Typed into the next dialogs' focused control before their accept button is pressed.</summary>
    Public Answers As New Queue(Of String)
    ''' <summary>The tests' own windows, and dialogs being answered: the timer leaves them be.</summary>
    Public Owned As New List(Of Form)
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "gsc-tests")
    Private WithEvents tmr As New Timer With {.Interval = 50}

    Sub New()
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Application.AddMessageFilter(New KeyPreprocess)
    End Sub

    ''' <summary>
    ''' Zeros past the last offset, the signature at byte 308, and each list given as {offset,
    ''' level, move, ...}. The entries that OpenROM and the tests list hold moves: entry 0 (1,
    ''' Tackle), (4, Growl), (7, Leech Seed); entries 1, 3 and 4 (1, Tackle).
    ''' </summary>
    Public Function Rom(signature As String, ParamArray lists As Integer()()) As String
        Dim shift As Integer = If(signature = Crystal, -524, 0)
        Dim b(278199) As Byte
        Text.Encoding.ASCII.GetBytes(signature).CopyTo(b, 308)
        For Each l In New Integer()() {({272823 + shift, 1, 33, 4, 45, 7, 73}), ({272850 + shift, 1, 33}), ({272911 + shift, 1, 33}), ({272936 + shift, 1, 33})}.Concat(lists)
            For i As Integer = 1 To l.Length - 1
                b(l(0) + i - 1) = CByte(l(i))
            Next
        Next
        Return TempFile(b)
    End Function

    Public Function TempFile(b As Byte()) As String
        Dim file As String = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".gbc")
        IO.File.WriteAllBytes(file, b)
        Return file
    End Function

    ''' <summary>Shows the form and waits until it is the active window.</summary>
    Public Function Show(Of T As Form)(f As T) As T
        Dialogs.Clear() : Answers.Clear() : Owned.Add(f)
        f.Show()
        Pump(Function() Form.ActiveForm Is f)
        tmr.Start()
        Return f
    End Function

    Public Sub Close(f As Form)
        If Not f.IsDisposed Then f.Close()
        Owned.Remove(f) : tmr.Stop()
    End Sub

    ''' <summary>Runs the message loop until done answers True, or for a short while.</summary>
    Public Sub Pump(Optional done As Func(Of Boolean) = Nothing)
        Dim t As Date = Now.AddSeconds(If(done Is Nothing, 0.2, 5))
        Do
            Application.DoEvents()
        Loop Until Now > t OrElse (done IsNot Nothing AndAlso done())
    End Sub

    ''' <summary>Focuses c and presses keys on the X display, as xdotool names them.</summary>
    Public Sub Keys(c As Control, ParamArray k As String())
        c.Focus() : Pump()
        Process.Start("xdotool", "key --delay 50 " & String.Join(" ", k)).WaitForExit()
        Pump()
    End Sub

    ''' <summary>Clicks c with the mouse button given, in the middle of its part r or of all of it,
    ''' holding the key held down if one is given.</summary>
    Public Sub Click(c As Control, Optional r As Rectangle? = Nothing, Optional button As Integer = 1, Optional held As String = Nothing)
        Dim part As Rectangle = If(r, c.ClientRectangle)
        Dim at As Point = c.PointToScreen(New Point(part.X + part.Width \ 2, part.Y + part.Height \ 2))
        If held IsNot Nothing Then Process.Start("xdotool", "keydown " & held).WaitForExit() : Pump()
        Process.Start("xdotool", String.Format("mousemove {0} {1} click {2}", at.X, at.Y, button)).WaitForExit()
        If held IsNot Nothing Then Pump() : Process.Start("xdotool", "keyup " & held).WaitForExit()
        Pump()
    End Sub

    ''' <summary>Clicks the item of the open menu, or closes the menu when the item is disabled.</summary>
    Public Sub Choose(menu As ToolStrip, item As String)
        Assert.True(menu.Visible)
        Dim i As ToolStripItem = menu.Items(item)
        If i.Enabled Then Click(menu, i.Bounds) Else CType(menu, ToolStripDropDown).Close()
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        For Each d As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Owned.Contains(d) OrElse Not d.Visible Then Continue For
            Dim text As Reflection.FieldInfo = d.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dialogs.Add(d.Text & If(text Is Nothing, "", ": " & text.GetValue(d)))
            If Answers.Count > 0 Then d.ActiveControl.Text = Answers.Dequeue()
            ' Answered after this tick, so that a dialog it opens (Save as asks before it overwrites)
            ' is answered by the next one.
            Owned.Add(d)
            d.BeginInvoke(New MethodInvoker(Sub()
                                                If d.AcceptButton Is Nothing Then d.Close() Else d.AcceptButton.PerformClick()
                                                Owned.Remove(d)
                                            End Sub))
        Next
    End Sub
End Module

''' <summary>
''' Application.Run's loop lets a control pre-process its key messages (menu shortcuts, the
''' AcceptButton), Mono's DoEvents does not; this filter does it for the tests' Pump.
''' </summary>
Friend Class KeyPreprocess
    Implements IMessageFilter

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Dim c As Control = If(m.Msg = &H100 OrElse m.Msg = &H102 OrElse m.Msg = &H104, Control.FromHandle(m.HWnd), Nothing)
        Return c IsNot Nothing AndAlso c.PreProcessControlMessage(m) = PreProcessControlState.MessageProcessed
    End Function
End Class

''' <summary>A test with the program's window started, closed when the test ends.</summary>
Public MustInherit Class WindowTest
    Implements IDisposable
    Protected ReadOnly f As frmMoveset = Show(New frmMoveset)

    ''' <summary>Opens the file through File > Open ROM and its dialog.</summary>
    Protected Sub Open(file As String)
        Answers.Enqueue(file)
        Keys(f, "ctrl+o")
    End Sub

    ''' <summary>The grid's cell, or for row -1 its column header.</summary>
    Protected Function Cell(column As Integer, row As Integer) As Rectangle
        Return f.dgvMoves.GetCellDisplayRectangle(column, row, False)
    End Function

    ''' <summary>The grid's rows as "offset level move".</summary>
    Protected Function Rows() As String()
        Return f.dgvMoves.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Close(f)
    End Sub
End Class
