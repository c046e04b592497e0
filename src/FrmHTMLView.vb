''' <summary>
''' Internal HTML viewer of the import wizard (ImportWizard2). The global LauncherImport picks the
''' page the wizard has written to UserProjectsFolder: 1 the format sample (Sample.html), 2 the
''' validity check (XMLValidation.html). Without a browser engine (Mono) the page stays blank.
''' </summary>
Partial Public Class FrmHTMLView
    Inherits System.Windows.Forms.Form

    Private Sub FrmHTMLView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = My.Settings.FrmHTMLViewSize
        ' A saved position outside the screen falls back to the top left corner.
        If My.Settings.FmrHTMLViewLocation.X > Screen.PrimaryScreen.Bounds.Width Or My.Settings.FmrHTMLViewLocation.Y > Screen.PrimaryScreen.Bounds.Height Or My.Settings.FmrHTMLViewLocation.X < 0 Or My.Settings.FmrHTMLViewLocation.Y < 0 Then
            Me.Location = New Point(10, 10)
        Else
            Me.Location = My.Settings.FmrHTMLViewLocation
        End If
        If LauncherImport = 2 Then
            Me.Text = "Import Wizard - Check Quiz Validity"
            WebBrowser1.Navigate(UserProjectsFolder & "\XMLValidation.html")
        Else
            Me.Text = "Import Wizard - Format Sample"
            WebBrowser1.Navigate(UserProjectsFolder & "\Sample.html")
        End If
    End Sub

    Private Sub FrmHTMLView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Minimized or maximized bounds are not kept; the last normal bounds stay saved.
        If Me.WindowState <> FormWindowState.Normal Then Exit Sub
        My.Settings.FrmHTMLViewSize = Me.Size
        My.Settings.FmrHTMLViewLocation = Me.Location
        My.Settings.Save()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
