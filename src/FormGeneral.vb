Imports System.Text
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
    ''' Turns the text of a RichTextBox into the simple HTML the classic quiz page shows: line
    ''' breaks become "br" tags, bold and italic runs become "b" and "i" tags, and &amp;, &lt; and
    ''' &gt; are escaped. There is no raw line break in the result, because it is written into a
    ''' JavaScript string (clsMCQuiz.14.vb).
    ''' </summary>
    Public Function ConvertToHTML(ByVal Box As RichTextBox) As String
        Dim HTML As New StringBuilder
        Dim Text As String = Box.Text
        Dim IsBold As Boolean = False
        Dim IsItalic As Boolean = False
        Dim Bold, Italic As Boolean

        For Position As Integer = 0 To Text.Length - 1
            Box.Select(Position, 1)
            Bold = Box.SelectionFont IsNot Nothing AndAlso Box.SelectionFont.Bold
            Italic = Box.SelectionFont IsNot Nothing AndAlso Box.SelectionFont.Italic
            ' The italic tag sits inside the bold one, so it is closed first.
            If IsItalic And (Not Italic Or (IsBold And Not Bold)) Then
                HTML.Append("</i>")
                IsItalic = False
            End If
            If IsBold And Not Bold Then
                HTML.Append("</b>")
                IsBold = False
            End If
            If Bold And Not IsBold Then
                HTML.Append("<b>")
                IsBold = True
            End If
            If Italic And Not IsItalic Then
                HTML.Append("<i>")
                IsItalic = True
            End If
            Select Case Text.Chars(Position)
                Case ControlChars.Lf : HTML.Append("<br>")
                Case ControlChars.Cr
                Case "&"c : HTML.Append("&amp;")
                Case "<"c : HTML.Append("&lt;")
                Case ">"c : HTML.Append("&gt;")
                Case Else : HTML.Append(Text.Chars(Position))
            End Select
        Next
        If IsItalic Then HTML.Append("</i>")
        If IsBold Then HTML.Append("</b>")
        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Puts HTML made by ConvertToHTML back into RichTextBox1 for editing.
    ''' </summary>
    Private Sub ShowHTML(ByVal HTML As String)
        Dim Style As FontStyle = FontStyle.Regular
        RichTextBox1.Clear()
        For Each Part As String In Regex.Split(HTML, "(<[^>]*>)")
            Select Case LCase(Part)
                Case "" : Continue For
                Case "<b>" : Style = Style Or FontStyle.Bold
                Case "</b>" : Style = Style And Not FontStyle.Bold
                Case "<i>" : Style = Style Or FontStyle.Italic
                Case "</i>" : Style = Style And Not FontStyle.Italic
                Case "<br>" : RichTextBox1.AppendText(vbLf)
                Case Else
                    If Part.StartsWith("<") Then Continue For
                    RichTextBox1.SelectionStart = RichTextBox1.TextLength
                    RichTextBox1.SelectionFont = New Font(RichTextBox1.Font, Style)
                    RichTextBox1.SelectedText = Replace(Replace(Replace(Part, "&lt;", "<"), "&gt;", ">"), "&amp;", "&")
            End Select
        Next
    End Sub

    Private Sub ToggleStyle(ByVal Style As FontStyle)
        If RichTextBox1.SelectionFont Is Nothing Then Exit Sub
        RichTextBox1.SelectionFont = New Font(RichTextBox1.SelectionFont, RichTextBox1.SelectionFont.Style Xor Style)
        RichTextBox1.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ToggleStyle(FontStyle.Bold)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ToggleStyle(FontStyle.Italic)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The conversion runs on the hidden copy so the selection in the visible box stays put.
        Box.Rtf = RichTextBox1.Rtf
        If Trim(Box.Text) = "" Then
            Instructions = ""
        Else
            ' The text goes into a double-quoted JavaScript string, as in clsMCQuiz.14.vb.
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
