' Loads question records from tempques.txt in the user projects folder into a checkbox list view
' so the user can pick which to use. Load splits the file into records on "*|*" and each record
' into columns on "|;", then sizes the shared ItemSelected array. Continue flags each checked row
' in ItemSelected, sets FeedBack and SelectedQuestion, then closes, while Cancel sets
' SelectedQuestion to 0 and closes.
Imports System.IO

Public Class Dbase

    Dim ds As DataSet
    Dim dc As DataColumn
    Dim dr As DataRow

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Read from the text file
        Dim s As String = ""


        Dim A As Integer


        s = UserProjectsFolder & "\tempques.txt"

        Dim sr As New StreamReader(s)

        Dim strLine As String = ""


        Dim q As String = ""


        ' header stuff...
        q = InterfaceChange("ButtonCancelSelectQuestion.Text", q)
        btnCancel.Text = q
        q = InterfaceChange("ButtonMakeQuiz.Text", q)
        btnSelected.Text = q

        ' Joins every line with CRLF restored, so a record can span several lines before the split
        ' below.
        Do While sr.Peek() >= 0

            strLine = strLine & sr.ReadLine() & vbCrLf


        Loop

        Dim strReturn As String = ""

        strReturn = InterfaceChange("HeaderSelectQuestion.Text", strReturn)

        Dim strReturn1 As String = ""
        strReturn1 = InterfaceChange("HeaderQuestion.Text", strReturn1)

        ' These labels replace the btnSelected text set above and depend only on whether the
        ' interface language is "de".
        If LangChoiceInterface = "de" Then
            Button1.Text = "Alle auswählen"
            btnSelected.Text = "Weiter"
        Else
            Button1.Text = "Select all"
            btnSelected.Text = "Continue"
        End If

        ' TextBox1 holds Button1's toggle state; "select" means the next click checks every row.
        TextBox1.Text = "select"

        Dim q1() As String
        Dim q2() As String

        With lsv
            ' create , and set properties for, a list view
            .Clear()

            .View = View.Details
            .FullRowSelect = True
            .GridLines = True
            .CheckBoxes = True
            .SmallImageList = iml

            ' add columns
            .Columns.Add(strReturn, 75, HorizontalAlignment.Left)


            .Columns.Add(strReturn1, 500, HorizontalAlignment.Left)

        End With

        ' split the string into individual data chunks...


        q1 = Split(strLine, "*|*")

        ' begin to construct data to fit  listview columns...

        For A = 0 To UBound(q1) - 1
            ' The loop skips the last chunk, the text after the final "*|*"; for example
            ' "a|;b*|*c|;d*|*" plus CRLF gives three chunks and two rows.
            q2 = Split(q1(A), "|;")


            ' The first field becomes the row text in the first column, later fields become
            ' subitems, and image index 2 of iml is shown.
            Dim oLvwItem As New ListViewItem(q2, 2)
            ' add listview items...

            If A / 2 <> Int(A / 2) Then
                ' Odd A gives Lavender and even A gives White, alternating row colour in file
                ' order.
                oLvwItem.BackColor = Color.Lavender
            Else
                oLvwItem.BackColor = Color.White
            End If


            lsv.Items.Add(oLvwItem)
        Next A


        ' After the loop A equals UBound(q1), so with three chunks ItemSelected holds indices 0 to
        ' 2.
        ReDim ItemSelected(A)

        For A = 0 To UBound(ItemSelected)
            ItemSelected(A) = False
        Next A

        lsv.Sort()

        sr.Close()

    End Sub

    Private Sub btnSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelected.Click
        Dim strLine As String = ""

        Dim q1 As String = ""

        Dim i As Integer = 0

        Dim msg As String = ""

        msg = InterfaceChange("NoSelectionMess.Text", msg)

        ' With nothing checked, the message is shown and the form stays open.
        If lsv.CheckedItems.Count = 0 Then
            MessageBox.Show(msg)
            Exit Sub
        Else
            FeedBack = True
            Dim X As Integer = 0

            Try

                ' X is the number of rows already flagged when an exception is raised, so it gives
                ' the failing row's zero-based position among the checked rows.
                For Each lvwItem As ListViewItem In lsv.CheckedItems

                    strLine = strLine & "# " & lvwItem.Text & vbCrLf
                    ItemSelected(lvwItem.Index) = True
                    X += 1

                Next

            Catch ex As Exception

                MsgBox("There was an error importing question " & Str(X) & vbCrLf & "Please check the entries in the original quiz." & vbCrLf & vbCrLf & "The error description is:" & vbCrLf & ex.Message, , "Error importing questions")

            End Try

            For Each lvwItem As ListViewItem In lsv.CheckedItems
                ' Overwritten on each pass, so it ends as the index of the last checked row.
                SelectedQuestion = lvwItem.Index
                strLine = strLine & lvwItem.Index & "# " & lvwItem.Text & Space(4) & lvwItem.SubItems(1).Text & vbCrLf

            Next

            Me.Close()
        End If
    End Sub

    Private Sub btnLoadTextfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel leaves ItemSelected all False.
        SelectedQuestion = 0
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim lst As ListViewItem
        For j As Integer = 0 To lsv.Items.Count - 1
            lsv.Items.Item(j).Selected = False
        Next
        If TextBox1.Text = "select" Then
            For Each lst In lsv.Items
                lst.Checked = True

            Next
            If LangChoiceInterface = "de" Then
                Button1.Text = "Auswahl ändern"
            Else
                Button1.Text = "Unselect all"
            End If
            TextBox1.Text = "unselect"
        ElseIf TextBox1.Text = "unselect" Then
            For Each lst In lsv.Items
                lst.Checked = False

            Next
            TextBox1.Text = "select"
            If LangChoiceInterface = "de" Then
                Button1.Text = "Alle auswählen"
            Else
                Button1.Text = "Select all"
            End If
        End If
    End Sub

    Private Sub Button1_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Button1.ControlAdded

    End Sub
End Class
