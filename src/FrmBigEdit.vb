''' <summary>
''' Larger editor for a question or an answer. The caller sets the caption (Text), TextBox1.Text
''' and TextBox1.Font. OK sets the global FeedBack to True and the caller copies TextBox1.Text
''' back; the caller applies TextBox1.Font to all fields in any case. TextBox1 is a RichTextBox
''' like the fields it edits, so their line breaks come back unchanged. The symbol list inserts a
''' math or special sign at the cursor.
''' </summary>
Partial Public Class FrmBigEdit
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        FeedBack = False
        Me.Close()
    End Sub

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        FontDialog1.Font = TextBox1.Font
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            TextBox1.Font = FontDialog1.Font
        End If
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        TextBox1.SelectedText = SymbolBox.Text
        TextBox1.Focus()
    End Sub
End Class
