''' <summary>
''' Help > About: program name and the version shown on the main window.
''' </summary>
Partial Public Class frmAboutBox
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
