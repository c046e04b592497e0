' Shows temp.html from UserProjectsFolder in the browser control, with buttons for print preview,
' printing and closing. Load restores the saved size and position, and closing stores them again.
' Button captions come from InterfaceChange lookups, and the window title follows the loaded
' page's title.
Imports System.IO

Partial Public Class FrmHTMLShow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FrmHTMLShow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The browser is disposed before the early exits below, so this runs on every close.
        brWeb.Dispose()
        ' Only normal-state bounds are stored, so a maximized or minimized window never overwrites
        ' the last normal size and position.
        If Me.WindowState = FormWindowState.Maximized Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Try
            'Save the window settings
            My.Settings.FrmPrintHTMLShowSize = Me.Size
            My.Settings.FrmPrintHTMLShowLocation = Me.Location
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is only reported, and the form still closes.
            MessageBox.Show("Your settings could not be saved sucessfully." & vbCrLf & "Error message:" & vbCrLf & ex.Message, "xxxxx", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-- Change the window size back
        Me.Size = My.Settings.FrmPrintHTMLShowSize
        '-- Change the window position at last
        If My.Settings.FrmPrintHTMLShowLocation.X > Screen.PrimaryScreen.Bounds.Width Or My.Settings.FrmPrintHTMLShowLocation.Y > Screen.PrimaryScreen.Bounds.Height Or My.Settings.FrmPrintHTMLShowLocation.X < 0 Or My.Settings.FrmPrintHTMLShowLocation.Y < 0 Then
            Me.Location = New Point(10, 10)
        Else
            Me.Location = My.Settings.FrmPrintHTMLShowLocation
        End If

        Dim line As String = ""
        ' Navigate only starts the load, so the captions below are set while the page is still
        ' arriving.
        brWeb.Navigate(UserProjectsFolder & "\temp.html")
        ' Each call gets the previous caption as its second argument, and its result becomes the
        ' next button's text.
        line = InterfaceChange("MnuPrintPreview.Text", line)
        Button1.Text = line
        line = InterfaceChange("mnuIExit.Text", line)
        Button3.Text = line
        line = InterfaceChange("mnuIPrint.Text", line)
        Button2.Text = line
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        brWeb.ShowPrintPreviewDialog()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim TempFileName As String = Path.GetTempFileName()
        Dim TempHTMLContentFile As String = Path.ChangeExtension(TempFileName, "htm")
        File.Delete(TempFileName)

        brWeb.ShowPrintDialog()

    End Sub

    ''' <summary>
    ''' Returns False instead of throwing when the writer cannot be opened or written. Finally
    ''' closes the writer on both paths, and Append = False overwrites the file.
    ''' </summary>
    Public Function SaveTextFile(ByVal FilePath As String, ByVal FileContent As String, Optional ByVal Append As Boolean = False) As Boolean
        Dim stmWriter As StreamWriter = Nothing
        Try
            stmWriter = New StreamWriter(FilePath, Append)
            stmWriter.Write(FileContent)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not stmWriter Is Nothing Then
                stmWriter.Close()
            End If
        End Try
    End Function

    Private Sub brWeb_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim line As String = ""
        Try
            line = InterfaceChange("frmPrintHTML.Text", line)
            Text = line

            line = InterfaceChange("mnuIExit.Text", line)
            Button3.Text = line
        Catch

        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub brWeb_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles brWeb.StatusTextChanged
        ' The window title is refreshed from the page's title each time the browser's status text
        ' changes.
        Me.Text = brWeb.DocumentTitle
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
End Class
