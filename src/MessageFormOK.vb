''' <summary>
''' OK-only notice. The caller puts the message into Label1 before ShowDialog; nothing is
''' returned.
''' </summary>
Partial Public Class MessageFormOK
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
