''' <summary>
''' "Save as" format chooser. OK sets the global SaveOption (0 quiz file and web page, 1 web page,
''' 2 encrypted web page, 3 web archive, 4 and 5 PHP pages, 8 e-book), SCORM from CheckBox1 and
''' FeedBack = True. Cancel sets FeedBack = False and the caller saves nothing.
''' </summary>
Partial Public Class ClassicSaver
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If RadioButton1.Checked Then SaveOption = 0
        If RadioButton2.Checked Then SaveOption = 1
        If RadioButton3.Checked Then SaveOption = 2
        If RadioButton4.Checked Then SaveOption = 3
        If RadioButton5.Checked Then SaveOption = 4
        If RadioButton6.Checked Then SaveOption = 5
        If RadioButton7.Checked Then SaveOption = 8
        SCORM = CheckBox1.Checked
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        FeedBack = False
        Me.Close()
    End Sub
End Class
