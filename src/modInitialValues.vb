''' <summary>
''' Resets the input controls found anywhere inside a container: it clears text boxes, sets date
''' pickers to now and selects the first item of combo boxes.
''' </summary>
Module modInitialValues

    Public Sub ClearTextBoxes(ByVal cp As Control, Optional ByVal resetColor As Boolean = False, Optional ByVal focusCtrl As Control = Nothing)
        For Each ctrl As Control In cp.Controls
            If TypeOf ctrl Is NumericUpDown Then
                ' Skipping it also keeps the recursion out of its child controls.
                Continue For
            End If
            ' focusCtrl is not passed down, so focus is set once, after the whole tree is done.
            If ctrl.HasChildren Then ClearTextBoxes(ctrl, resetColor)
            If TypeOf ctrl Is TextBox Then
                ctrl.Text = String.Empty
                If resetColor Then ctrl.BackColor = Color.White
            End If
        Next
        If focusCtrl IsNot Nothing Then focusCtrl.Focus()
    End Sub

    Public Sub Date_Today(cp As Control)
        For Each ctrl As Control In cp.Controls
            If ctrl.HasChildren Then Date_Today(ctrl)
            If TypeOf ctrl Is DateTimePicker Then CType(ctrl, DateTimePicker).Value = Now
        Next
    End Sub

    Public Sub FirstItem(cp As Control)
        For Each ctrl As Control In cp.Controls
            If ctrl.HasChildren Then FirstItem(ctrl)
            Try
                ' An empty combo box throws here; the Catch ignores it and moves on.
                If TypeOf ctrl Is ComboBox Then CType(ctrl, ComboBox).SelectedIndex = 0
            Catch ex As Exception
            End Try
        Next
    End Sub

End Module
