''' <summary>
''' Large Yes/No question for longer texts. The caller puts the question into Label1 and reads
''' the global FeedBack after ShowDialog: True = Yes, False = No.
''' </summary>
Partial Public Class BigMessageForm
    Inherits System.Windows.Forms.Form

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        FeedBack = False
        Me.Close()
    End Sub
End Class
