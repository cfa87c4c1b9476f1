''' <summary>
''' Options dialog that closes with OK or Cancel as its DialogResult, and keeps the chosen
''' error-line colour as the BackColor of its label.
''' </summary>
Public Class OptionDlg

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lblClr_ErrorLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblClr_ErrorLine.Click
        Dim dlg As New ColorDialog
        ' The picker opens on the label's current colour.
        dlg.Color = lblClr_ErrorLine.BackColor
        ' If the picker is cancelled, the label keeps its old colour.
        If dlg.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Return
        lblClr_ErrorLine.BackColor = dlg.Color
    End Sub

End Class
