''' <summary>
''' Lists the questions of the quiz from tempques.txt (written by the caller in the format
''' " n|;question text*|*", as read by MoveQuestions) and lets the user pick one. "Go to" sets the
''' global SelectedQuestion to the 0-based row and FeedBack to True; Cancel leaves FeedBack False.
''' </summary>
Partial Public Class QuestionFinder
    Inherits System.Windows.Forms.Form

    Private Sub QuestionFinder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ReadFile As New System.IO.StreamReader(UserProjectsFolder & "\tempques.txt")
        Dim Complete As String = ""
        Dim AllItems() As String
        Dim nextListViewItem As ListViewItem

        Do While ReadFile.Peek() >= 0
            Complete = Complete + ReadFile.ReadLine & vbCrLf
        Loop
        ReadFile.Close()

        With lsv
            .Clear()
            .View = View.Details
            .FullRowSelect = True
            .GridLines = True
            .Columns.Add("Nr.", 45, HorizontalAlignment.Left)
            .Columns.Add("Question", 500, HorizontalAlignment.Left)
        End With

        ' Questions are separated by "*|*" and the number from the text by "|;". The text after
        ' the last separator is only the line break, so the loop stops one short of UBound.
        AllItems = Split(Complete, "*|*")
        For I As Integer = 0 To UBound(AllItems) - 1
            nextListViewItem = New ListViewItem(Split(AllItems(I), "|;"))
            If I Mod 2 = 1 Then
                nextListViewItem.BackColor = Color.Lavender
            End If
            lsv.Items.Add(nextListViewItem)
        Next
    End Sub

    Private Sub btnGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoTo.Click
        If lsv.SelectedItems.Count = 0 Then Exit Sub
        SelectedQuestion = lsv.SelectedItems(0).Index
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        FeedBack = False
        Me.Close()
    End Sub
End Class
