''' <summary>
''' Shows print.rtf, which the main window writes to UserProjectsFolder before opening this form,
''' and prints it. The text of RichTextBox1 is printed in its font, page by page.
''' </summary>
Partial Public Class frmPrinter
    Inherits System.Windows.Forms.Form

    ' The text being printed and the position of the first character not yet printed.
    Private m_PrintText As String
    Private m_PrintPos As Integer

    Private Sub frmPrinter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = My.Settings.FrmPrinterSize
        ' A saved position outside the screen falls back to the top left corner.
        If My.Settings.FrmPrinterLocation.X > Screen.PrimaryScreen.Bounds.Width Or My.Settings.FrmPrinterLocation.Y > Screen.PrimaryScreen.Bounds.Height Or My.Settings.FrmPrinterLocation.X < 0 Or My.Settings.FrmPrinterLocation.Y < 0 Then
            Me.Location = New Point(10, 10)
        Else
            Me.Location = My.Settings.FrmPrinterLocation
        End If
        RichTextBox1.LoadFile(UserProjectsFolder & "\" & "print.rtf")
    End Sub

    Private Sub frmPrinter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Minimized or maximized bounds are not kept; the last normal bounds stay saved.
        If Me.WindowState <> FormWindowState.Normal Then Exit Sub
        My.Settings.FrmPrinterSize = Me.Size
        My.Settings.FrmPrinterLocation = Me.Location
        My.Settings.Save()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Without an installed printer both print paths throw; the reason is shown instead.
        ' Mono's print dialog and preview keep their controller in the shared document, so a print
        ' after a preview went to the preview and a preview after a print went to the printer:
        ' each starts from a plain controller.
        PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
        Try
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Print")
        End Try
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ' Mono's preview stops responding when no printer is installed, so it is not opened then.
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("No printers are installed.", MsgBoxStyle.Exclamation, "Print Preview")
            Exit Sub
        End If
        PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
        Try
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Print Preview")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        m_PrintText = RichTextBox1.Text
        m_PrintPos = 0
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim charsFitted, linesFilled As Integer
        Dim pageText As String = m_PrintText.Substring(m_PrintPos)
        ' MeasureString reports how many characters fit inside the margins; those are drawn on
        ' this page and the rest goes on the next.
        e.Graphics.MeasureString(pageText, RichTextBox1.Font, e.MarginBounds.Size, StringFormat.GenericTypographic, charsFitted, linesFilled)
        e.Graphics.DrawString(pageText.Substring(0, charsFitted), RichTextBox1.Font, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
        m_PrintPos += charsFitted
        e.HasMorePages = m_PrintPos < m_PrintText.Length
    End Sub
End Class
