Imports System.IO

Partial Public Class Import1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Import2 runs inside this form. It sizes its grid from TextBox1, takes the text selected in
    ''' TextBox1 from the global ImportText, and closes this form when it closes itself.
    ''' </summary>
    Private Sub Import1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ImportText = ""
        Dim Grid As New Import2
        Grid.TopLevel = False
        Panel1.Controls.Add(Grid)
        Grid.Show()
    End Sub

    Private Sub TextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseUp
        ImportText = Trim(TextBox1.SelectedText)
    End Sub

    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        ImportText = Trim(TextBox1.SelectedText)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim openFileDlg As New OpenFileDialog
        openFileDlg.Filter = "Text files (*.txt;*.rtf)|*.txt;*.rtf"
        If My.Computer.FileSystem.DirectoryExists(My.Settings.QuizImportInitialDir) Then
            openFileDlg.InitialDirectory = My.Settings.QuizImportInitialDir
        Else
            openFileDlg.InitialDirectory = UserProjectsFolder
        End If
        If openFileDlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        Try
            ' A RichTextBox reads both kinds of file; only its plain text is used here.
            Dim Reader As New RichTextBox
            If LCase(Path.GetExtension(openFileDlg.FileName)) = ".rtf" Then
                Reader.LoadFile(openFileDlg.FileName, RichTextBoxStreamType.RichText)
            Else
                Reader.LoadFile(openFileDlg.FileName, RichTextBoxStreamType.PlainText)
            End If
            TextBox1.Lines = Reader.Lines
            Reader.Dispose()
            ImportText = ""
            My.Settings.QuizImportInitialDir = Path.GetDirectoryName(openFileDlg.FileName)
            My.Settings.Save()
        Catch ex As Exception
            MsgBox("There was an error opening the selected file. " & vbCrLf & vbCrLf & "The error description is:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error opening file")
        End Try
    End Sub
End Class
