''' <summary>
''' Yes/No question. The caller puts the question into Label1 and reads the global FeedBack after
''' ShowDialog: True = Yes, False = No. The answer is also kept in the global ShowEBook, which the
''' e-book export (clsMCQuiz.SaveAsEBook) reads after its "open it now?" question.
''' </summary>
Partial Public Class MessageForm
    Inherits System.Windows.Forms.Form

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        FeedBack = True
        ShowEBook = True
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        FeedBack = False
        ShowEBook = False
        Me.Close()
    End Sub
End Class
