''' <summary>
''' Update notice. The caller puts the notice into Label1 and reads the global FeedBack after
''' ShowDialog: True = download the update now. A ticked CheckBox1 turns the automatic notice off
''' (My.Settings.ShowUpdateMessage).
''' </summary>
Partial Public Class MessageUpdateForm
    Inherits System.Windows.Forms.Form

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        FeedBack = False
        Me.Close()
    End Sub

    Private Sub MessageUpdateForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.ShowUpdateMessage = Not CheckBox1.Checked
        My.Settings.Save()
    End Sub
End Class
