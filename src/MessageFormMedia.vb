''' <summary>
''' Warning shown before a media file is imported. The caller sets the global FeedBack to True
''' first; Cancel sets it to False and the import stops. A ticked CheckBox1 turns the warning off
''' (My.Settings.ShowMediaWarning).
''' </summary>
Partial Public Class MessageFormMedia
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        FeedBack = False
        Me.Close()
    End Sub

    Private Sub MessageFormMedia_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.ShowMediaWarning = Not CheckBox1.Checked
        My.Settings.Save()
    End Sub
End Class
