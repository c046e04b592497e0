Partial Public Class ImportEdit
    Inherits System.Windows.Forms.Form

    ' Import2.showEdit fills RichTextBox1 (question), RichTextBox2 to 8 (answers 1 to 7) and
    ' TextBox1 (correct answer) before ShowDialog, and afterwards copies ImporterText(1) to (9)
    ' back into the row, in the same order. ImporterText(10) = "Yes" deletes the row.

    Private Function Boxes() As RichTextBox()
        Return New RichTextBox() {RichTextBox1, RichTextBox2, RichTextBox3, RichTextBox4, RichTextBox5, RichTextBox6, RichTextBox7, RichTextBox8}
    End Function

    Private Sub StoreTexts()
        Dim AllBoxes() As RichTextBox = Boxes()
        For Index As Integer = 0 To 7
            ImporterText(Index + 1) = AllBoxes(Index).Text
        Next
        ImporterText(9) = TextBox1.Text
    End Sub

    Private Sub ImportEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The row is copied back whichever way the dialog closes, so it starts with the row's own
        ' values; Cancel then leaves the row as it was.
        ReDim ImporterText(10)
        StoreTexts()
        ImporterText(10) = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        StoreTexts()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If MsgBox("Remove this question from the import?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ImporterText(10) = "Yes"
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
