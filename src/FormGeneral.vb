Imports System.Text.RegularExpressions

Partial Public Class FormGeneral
    Inherits System.Windows.Forms.Form

    Private Sub FormGeneral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Closing with the window's close box counts as Cancel.
        FeedBack = False
        ' An empty InstructionsHTML makes clsMCQuiz.14 use its built-in instructions.
        If My.Settings.InstructionsHTML <> "" Then ShowHTML(My.Settings.InstructionsHTML)
        CheckBox1.Checked = My.Settings.InstructionsNecessary
    End Sub

    ''' <summary>
    ''' Turns the text of a RichTextBox into the simple HTML the classic quiz page shows: &amp;,
    ''' &lt; and &gt; are escaped and every line break becomes a "br" tag, so an empty line
    ''' separates paragraphs. There is no raw line break in the result, because it is written
    ''' into a JavaScript string (clsMCQuiz.DataGatherTwo.vb).
    ''' </summary>
    Public Function ConvertToHTML(ByVal Box As RichTextBox) As String
        ' Line breaks at the very end are left out, so repeated editing does not add more.
        Dim HTML As String = Box.Text.TrimEnd(ControlChars.Cr, ControlChars.Lf)
        HTML = Replace(HTML, "&", "&amp;")
        HTML = Replace(HTML, "<", "&lt;")
        HTML = Replace(HTML, ">", "&gt;")
        HTML = Replace(HTML, vbCr, "")
        Return Replace(HTML, vbLf, "<br>")
    End Function

    ''' <summary>
    ''' Puts HTML made by ConvertToHTML back into RichTextBox1 as text for editing.
    ''' </summary>
    Private Sub ShowHTML(ByVal HTML As String)
        HTML = Regex.Replace(HTML, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase)
        HTML = Regex.Replace(HTML, "<[^>]*>", "")
        RichTextBox1.Text = Replace(Replace(Replace(HTML, "&lt;", "<"), "&gt;", ">"), "&amp;", "&")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Box.Text = RichTextBox1.Text
        If Trim(Box.Text) = "" Then
            Instructions = ""
        Else
            ' The text goes into a double-quoted JavaScript string, as in clsMCQuiz.DataGatherTwo.vb.
            Instructions = Replace(ConvertToHTML(Box), Chr(34), "'")
        End If
        My.Settings.InstructionsHTML = Instructions
        My.Settings.InstructionsNecessary = CheckBox1.Checked
        My.Settings.Save()
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
