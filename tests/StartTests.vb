''' <summary>
''' Checks the window's start: a full list, the first move shown, editing disabled until a ROM
''' opens, and centring when no location is stored.
''' </summary>
Public Class StartTests
    Inherits WindowTest

    <Fact>
    Public Sub StartsWithListsFilledAndCentred()
        Assert.Equal(251, f.lstPk.Items.Count)
        Assert.Equal("Pound", f.cboList.Text)
        Assert.False(f.pnlEdit.Enabled)
        Close(f)
        ' With the stored location deleted, the next window is centred in the working area.
        DeleteSetting(f.ProductName, "Location")
        Dim g As frmMoveset = Show(New frmMoveset)
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Assert.Equal(New Point((area.Width - g.Width) \ 2, (area.Height - g.Height) \ 2), g.Location)
        Close(g)
    End Sub
End Class
