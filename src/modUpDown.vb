''' <summary>
''' Makes the Up and Down arrow keys on NumericUpDown controls step by one and wrap between Minimum
''' and Maximum instead of stopping at the ends; UpDownWrap applies this to every NumericUpDown in a
''' control tree.
''' </summary>
Module modUpDown

#Region "Interface"

    Public Sub SetNumUpDown(ByVal nud As NumericUpDown)
        ' Disabling the built-in arrow handling leaves the KeyDown handler as the only arrow-key
        ' stepping.
        nud.InterceptArrowKeys = False
        nud.TextAlign = HorizontalAlignment.Center
        AddHandler nud.KeyDown, AddressOf UpDownHandlers
    End Sub

#End Region

#Region "Event"

    Private Sub UpDownHandlers(ByVal sender As NumericUpDown, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Up Then
            UpDownValue(sender, e, sender.Maximum, sender.Minimum, sender.Value + 1)
        ElseIf e.KeyCode = Keys.Down Then
            UpDownValue(sender, e, sender.Minimum, sender.Maximum, sender.Value - 1)
        End If
    End Sub

    ''' <summary>
    ''' maxOrMin is the end being approached, newVal the opposite end to wrap to, and elseVal the
    ''' one-step value. For example, Minimum 0, Maximum 10 and Value 10 with Up gives 0. Values pass
    ''' as Integer, so fractional values are rounded.
    ''' </summary>
    Private Sub UpDownValue(ByVal sender As NumericUpDown, ByVal e As KeyEventArgs, ByVal maxOrMin As Integer, ByVal newVal As Integer, ByVal elseVal As Integer)
        If sender.Value = maxOrMin Then
            sender.Value = newVal
            e.Handled = True
        Else
            sender.Value = elseVal
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Helper"

    Public Sub UpDownWrap(ByVal ctrlParent As Control)
        For Each ctrl As Control In ctrlParent.Controls
            If ctrl.HasChildren Then UpDownWrap(ctrl)

            If TypeOf ctrl Is NumericUpDown Then
                SetNumUpDown(DirectCast(ctrl, NumericUpDown))
            End If
        Next
    End Sub

#End Region

End Module
