''' <summary>
''' Registration key entry, opened from the reminder screen (FormSecurity12). This build has no
''' valid key: every entry is refused and RegisteredUser is left as it is.
''' </summary>
Partial Public Class Form56
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        MsgBox("The registration key you entered is not valid.", MsgBoxStyle.Exclamation, "Registration")
        TextBox1.Focus()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
