''' <summary>
''' Tests dropping files on the window and the About and Exit menu items: one dropped ROM opens,
''' several are ignored, About shows its message, and the next window opens where Exit closed the
''' last.
''' </summary>
Public Class MenuTests
    Inherits WindowTest

    ''' <summary>Drags the files over the window and drops them, through its own drag events.</summary>
    Private Function Drop(ParamArray files As String()) As DragDropEffects
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        For Each m In {"OnDragEnter", "OnDragDrop"}
            ' The protected handlers are called by reflection with one shared event argument, so
            ' the Effect set on enter is what Drop returns.
            GetType(Control).GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {e})
        Next
        Pump()
        Return e.Effect
    End Function

    <Fact>
    Public Sub DroppingOneRomOpensItAndSeveralAreIgnored()
        Assert.Equal(DragDropEffects.Copy, Drop(Rom(Silver)))
        Assert.Equal("Game Name: Pokémon Silver", f.lblName.Text)
        Assert.True(f.pnlEdit.Enabled)
        ' Two files leave the opened Silver ROM in place.
        Drop(Rom(Gold), Rom(Crystal))
        Assert.Equal("Game Name: Pokémon Silver", f.lblName.Text)
    End Sub

    <Fact>
    Public Sub AboutShowsItsMessage()
        Click(f.MenuStrip1, f.mnuAbout.Bounds)
        Assert.Matches("^About this tool: .* developed by ", Assert.Single(Dialogs))
    End Sub

    <Fact>
    Public Sub ExitClosesAndTheNextWindowOpensWhereItWasClosed()
        f.Location = New Point(40, 30)
        Pump()
        ' The location is read back after pumping, so the test compares with the position the
        ' window actually took.
        Dim at As Point = f.Location
        Keys(f, "ctrl+x")
        Assert.True(f.IsDisposed)
        Dim g As frmMoveset = Show(New frmMoveset)
        Assert.Equal(at, g.Location)
        Close(g)
    End Sub
End Class
