''' <summary>
''' Restores each form's saved screen position from application settings and saves it again when the
''' form closes, keyed by product name and form Name, so forms sharing a Name share a position.
''' </summary>
Module modLocation

#Region "Interface"

    Public Sub LoadLocation(ByVal frm As Form)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        AddHandler frm.FormClosing, AddressOf FormClose

        ' An empty default marks a form with no saved position, and such a form is centred on the
        ' primary screen's working area.
        Dim left As String = GetSetting(frm.ProductName, "Location", frm.Name & "Left", "")
        If left = String.Empty Then
            ' The / operator yields a Double that is rounded on assignment; for example, width
            ' 1920 with a form 801 wide gives 559.5, stored as 560.
            frm.Left = (Screen.PrimaryScreen.WorkingArea.Width - frm.Width) / 2
            frm.Top = (Screen.PrimaryScreen.WorkingArea.Height - frm.Height) / 2
        Else
            frm.Left = Integer.Parse(left)
            frm.Top = Integer.Parse(GetSetting(frm.ProductName, "Location", frm.Name & "Top", ""))
        End If
    End Sub

#End Region

#Region "Event"

    Private Sub FormClose(ByVal sender As System.Windows.Forms.Form, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' RestoreBounds keeps the on-screen position of a form closed while minimized.
        SaveSetting(sender.ProductName, "Location", sender.Name & "Left", sender.RestoreBounds.Left.ToString)
        SaveSetting(sender.ProductName, "Location", sender.Name & "Top", sender.RestoreBounds.Top.ToString)
    End Sub

#End Region

End Module
