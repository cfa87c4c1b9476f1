''' <summary>
''' Modal dialog gathering a name, a UID and a color; OK closes it with DialogResult.OK only once
''' the name is non-empty and the UID passes the mask and hex check, so a caller can read the fields
''' after ShowDialog, while Cancel closes without checks.
''' </summary>
Public Class AddItemDlg
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If tbName.Text.Length = 0 Then
            MsgBox("Name is invalid")
            Exit Sub
        End If

        ' The UID must fill the mask with three hex bytes, as UpdateLogListColumn reads them.
        If Not mtbUid.MaskCompleted OrElse Not IsNumeric("&H" & Replace(mtbUid.Text, " ", "")) Then
            MsgBox("UID is invalid")
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lblColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblColor.Click
        Dim dlg As New ColorDialog
        dlg.Color = lblColor.BackColor

        ' Cancelling the picker keeps the label's previous color, which was also the picker's
        ' starting color.
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

        lblColor.BackColor = dlg.Color
    End Sub
End Class
