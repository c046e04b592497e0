Imports System.IO

''' <summary>
''' Shows the HTML quiz template built by the main window in TextBox1, where it can be edited.
''' Save writes the text to the file chosen in SaveFile1; the caller presets its FileName
''' (EXAMTemplate.html) and InitialDirectory (the Templates folder).
''' </summary>
Partial Public Class frmViewTemplate
    Inherits System.Windows.Forms.Form

    Private Sub frmViewTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = My.Settings.frmViewTemplateSize
        ' A saved position outside the screen falls back to the top left corner.
        If My.Settings.frmViewTemplateLocation.X > Screen.PrimaryScreen.Bounds.Width Or My.Settings.frmViewTemplateLocation.Y > Screen.PrimaryScreen.Bounds.Height Or My.Settings.frmViewTemplateLocation.X < 0 Or My.Settings.frmViewTemplateLocation.Y < 0 Then
            Me.Location = New Point(10, 10)
        Else
            Me.Location = My.Settings.frmViewTemplateLocation
        End If
    End Sub

    Private Sub frmViewTemplate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Minimized or maximized bounds are not kept; the last normal bounds stay saved.
        If Me.WindowState <> FormWindowState.Normal Then Exit Sub
        My.Settings.frmViewTemplateSize = Me.Size
        My.Settings.frmViewTemplateLocation = Me.Location
        My.Settings.Save()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If SaveFile1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim file As New StreamWriter(SaveFile1.FileName)
        file.Write(TextBox1.Text)
        file.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
