''' <summary>
''' A form for building a list of multiple-choice questions in a nine-column grid before appending
''' them to MCQuizObj and the related arrays ImportText, ImporterText, QuestionExplanation, AnsTips
''' and MultiAnswers. Cells are filled from ImportText by the add buttons, or through a modal
''' ImportEdit dialog whose results come back in ImporterText. m_SelectedRow and m_SelectedStyle are
''' shared by the handlers: each one clears the old row's style before taking the grid's current
''' row, and SelectionChanged applies the highlight. The Load handler must build the named columns
''' before any other handler looks cells up by name. ReturnToQuizButton copies every row into the
''' quiz arrays, restores them from a snapshot if the copy fails, and closes the form, which also
''' closes its parent.
''' </summary>
Public Class Import2

    Dim dt As DataTable = New DataTable("Purchases")
    Dim QuestionImport(0) As Object
    Dim AnswerImport(7, 0) As Object
    Dim CorrectImport(0) As Object
    Dim prevWidth As Integer = 0

    ''' <summary>
    ''' Adds a blank row only after the last row has a question and a first answer, so the rows
    ''' before the new one are never left without those two cells.
    ''' </summary>
    Private Sub NextQuestionButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NextQuestionButton.Click
        'add a row to datagridview1
        Dim row As String()
        Dim lastRow As Integer = DataGridView1.RowCount - 1
        Try
            ' A cell whose Value is Nothing makes ToString throw here, which ends in the Catch and
            ' the error box rather than in a new row.
            If DataGridView1.Rows(lastRow).Cells("Question").Value.ToString = "" Then
                MsgBox("There is no question for the present entry!")
                Exit Sub
            End If
            If DataGridView1.Rows(lastRow).Cells("Answer 1").Value.ToString = "" Then
                MsgBox("Please give at least one possible answer for the present entry!")
                Exit Sub
            End If
            ' One empty string per column (nine in all), so every cell of the new row has a value
            ' for the later ToString calls.
            row = New String() {"", "", "", "", "", "", "", "", ""}
            DataGridView1.Rows.Add(row)
            ' Moving the current cell raises SelectionChanged, which moves the highlight onto the
            ' new row.
            DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0)
        Catch ex As Exception
            MsgBox("Unable to add a new row." + vbCrLf + _
                                "Please check the present entries and try again." + vbCrLf + vbCrLf + _
                                "The error message is as follows:" & vbCrLf & ex.Message, _
                                , _
                                "Error importing")
        End Try
    End Sub

    Private Sub Import2_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing this form also closes the form that contains it, so the Me.Close in
        ' ReturnToQuizButton ends both.
        Me.ParentForm.Close()
    End Sub

    Private Sub Import2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeDataGridView()
    End Sub

    Private Sub test(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridView1.RowHeaderMouseClick
        Dim test As Integer = 0
        ' Clicking a row header opens the editor for that row through showEdit.
        showEdit()
    End Sub

    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        Try
            Dim drawFormat As New StringFormat()
            drawFormat.Alignment = StringAlignment.Center
            ' ColumnIndex below zero selects the row header cells, and RowIndex at zero or above
            ' leaves out the column header row.
            If e.ColumnIndex < 0 AndAlso e.RowIndex >= 0 AndAlso e.RowIndex < _
                DataGridView1.Rows.Count Then
                e.PaintBackground(e.ClipBounds, True)
                ' Draws the row number counting from one, so the row at index 0 shows 1 and
                ' matches the question number in the editor title.
                e.Graphics.DrawString((e.RowIndex + 1).ToString(), MyBase.Font, _
                    Brushes.Black, e.CellBounds, drawFormat)
                ' Marking the event handled stops the grid from painting its own header content
                ' over the number.
                e.Handled = True
            End If
        Catch
        End Try
    End Sub

    Private Sub DataGridView1_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim test As Integer = 0
        ' A double-click on any cell opens the same editor as a row header click.
        showEdit()
    End Sub

    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        ' When the selection is changed, set the appearance of the
        ' old selected row back to the DataGridView default and
        ' change the appearance of the new selected row.
        Try
            ' The bounds check covers a stored index left behind after showEdit removed a row.
            If m_SelectedRow >= 0 AndAlso m_SelectedRow < DataGridView1.RowCount Then
                DataGridView1.Rows(m_SelectedRow).DefaultCellStyle = Nothing
            End If

            ' When there is no current row, CurrentRow is Nothing and the exception is swallowed,
            ' leaving the old index in m_SelectedRow.
            m_SelectedRow = DataGridView1.CurrentRow.Index
            DataGridView1.CurrentRow.DefaultCellStyle = m_SelectedStyle
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The light blue style applied to the highlighted row, built in InitializeDataGridView.
    ''' </summary>
    Private m_SelectedStyle As DataGridViewCellStyle
    ''' <summary>
    ''' Index of the highlighted row, or -1 when none has been highlighted yet.
    ''' </summary>
    Private m_SelectedRow As Integer = -1

    Private Sub InitializeDataGridView()
        DataGridView1.Top = 160
        DataGridView1.Left = 20
        ' The grid width follows Import1.TextBox1, plus 60 pixels.
        DataGridView1.Width = Import1.TextBox1.Width + 60
        DataGridView1.ColumnCount = 9
        DataGridView1.ColumnHeadersVisible = True

        ' Set the selection background color for all the cells.
        m_SelectedStyle = New DataGridViewCellStyle()
        m_SelectedStyle.BackColor = Color.LightBlue

        ' Set the column header style.
        Dim headerstyle As New DataGridViewCellStyle()
        Try
            headerstyle.BackColor = Color.Beige
            headerstyle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
            DataGridView1.ColumnHeadersDefaultCellStyle = headerstyle
            '' Set the column names.
            DataGridView1.Columns(0).Name = "Question"
            DataGridView1.Columns(1).Name = "Answer 1"
            DataGridView1.Columns(2).Name = "Answer 2"
            DataGridView1.Columns(3).Name = "Answer 3"
            DataGridView1.Columns(4).Name = "Answer 4"
            DataGridView1.Columns(5).Name = "Answer 5"
            DataGridView1.Columns(6).Name = "Answer 6"
            DataGridView1.Columns(7).Name = "Answer 7"
            DataGridView1.Columns(8).Name = "Correct Answer"

            ' Add the data
            Dim row As String()
            ' The grid starts with one blank row, so Rows(0) exists when ReturnToQuizButton first
            ' reads it.
            row = New String() {"", "", "", "", "", "", "", "", ""}
            Dim rows As Object() = New Object() {row}
            For Each rowArray As String() In rows
                DataGridView1.Rows.Add(rowArray)
            Next
            '' Disable sorting
            For Each column As DataGridViewColumn In DataGridView1.Columns
                ' With sorting off, row order stays the order in which questions were entered,
                ' which is the order they are appended to the quiz.
                column.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            '' Disable adding rows
            DataGridView1.AllowUserToAddRows = False
            ' Set property values appropriate for read-only display and 
            ' limited interactivity. 
            With Me.DataGridView1
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .BackgroundColor = Color.Honeydew
            End With
        Catch ex As Exception
            MsgBox("There has been an error during the import initialisation routine." + vbCrLf + _
                                "Please notify VelbeNor Support if it persists." + vbCrLf + vbCrLf + _
                                "The error message is as follows:" & vbCrLf & ex.Message, _
                                , _
                                "Import initialisation error")
        End Try

    End Sub

    Private Sub btnAddQuestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddQuestion.Click
        Try
            ' With no text to import, nothing in the grid changes.
            If ImportText = "" Then
                Exit Sub
            End If
            ' This clears the old row's highlight without setting a new one; the highlight comes
            ' back the next time SelectionChanged fires.
            If m_SelectedRow >= 0 Then
                DataGridView1.Rows(m_SelectedRow).DefaultCellStyle = Nothing
            End If
            m_SelectedRow = DataGridView1.CurrentRow.Index
            ' In this late-bound comparison a cell whose Value is Nothing counts as equal to "",
            ' so an untouched cell is written without asking.
            If DataGridView1.Rows(m_SelectedRow).Cells(0).Value <> "" Then
                Dim result
                result = MsgBox("Overwrite?", MsgBoxStyle.YesNo)
                ' No keeps the existing question.
                If result = MsgBoxResult.No Then Exit Sub
            End If
            DataGridView1.Rows(m_SelectedRow).Cells(0).Value = ImportText
            DataGridView1.Refresh()
        Catch ex As Exception
            MsgBox("Unable to add this question!" + vbCrLf + _
                                "Please check the selected text and try again." + vbCrLf + vbCrLf + _
                                "The error message is as follows:" & vbCrLf & ex.Message, _
                                , _
                                "Error importing")
        End Try
    End Sub

    Private Sub btnAddAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAnswer.Click
        ' The search takes the first empty slot among Answer 1 to Answer 7 (cells 1 to 7); column
        ' starts at 1 for the case where Answer 1 is empty.
        Dim column As Integer = 1
        If ImportText = "" Then Exit Sub
        Try
            If m_SelectedRow >= 0 Then
                DataGridView1.Rows(m_SelectedRow).DefaultCellStyle = Nothing
            End If
            m_SelectedRow = DataGridView1.CurrentRow.Index
            If DataGridView1.Rows(m_SelectedRow).Cells(1).Value = "" Then GoTo add
            If DataGridView1.Rows(m_SelectedRow).Cells(2).Value = "" Then
                column = 2
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(3).Value = "" Then
                column = 3
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(4).Value = "" Then
                column = 4
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(5).Value = "" Then
                column = 5
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(6).Value = "" Then
                column = 6
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(7).Value = "" Then
                column = 7
                GoTo add
            End If
            ' Reached only when all seven answer cells hold text; nothing is written.
            MsgBox("You already have the maiximum number of answers for this question!")
            Exit Sub
' For example, with Answer 1 and Answer 2 filled, column is 3 and the text lands in Answer 3.
add:        DataGridView1.Rows(m_SelectedRow).Cells(column).Value = ImportText
            DataGridView1.Refresh()
        Catch ex As Exception
            MsgBox("Unable to add this answer!" + vbCrLf + _
                                "Please check the selection and try again." + vbCrLf + vbCrLf + _
                                "The error message is as follows:" & vbCrLf & ex.Message, _
                                , _
                                "Error importing")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the text as a new answer in the first empty slot, like btnAddAnswer_Click, and then
    ''' records that slot's number as the correct answer.
    ''' </summary>
    Private Sub btnAddCorrectAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCorrectAnswer.Click
        Dim column As Integer = 1
        If ImportText = "" Then Exit Sub
        Try
            If m_SelectedRow >= 0 Then
                DataGridView1.Rows(m_SelectedRow).DefaultCellStyle = Nothing
            End If
            m_SelectedRow = DataGridView1.CurrentRow.Index
            If DataGridView1.Rows(m_SelectedRow).Cells(1).Value = "" Then GoTo add
            If DataGridView1.Rows(m_SelectedRow).Cells(2).Value = "" Then
                column = 2
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(3).Value = "" Then
                column = 3
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(4).Value = "" Then
                column = 4
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(5).Value = "" Then
                column = 5
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(6).Value = "" Then
                column = 6
                GoTo add
            End If
            If DataGridView1.Rows(m_SelectedRow).Cells(7).Value = "" Then
                column = 7
                GoTo add
            End If
            MsgBox("You already have the maximum number of answers for this question!")
            Exit Sub
add:        DataGridView1.Rows(m_SelectedRow).Cells(column).Value = ImportText
            ' The Correct Answer cell holds the slot number counting from one. For example, with
            ' two answers present, the text goes into Answer 3 and this cell becomes 3.
            DataGridView1.Rows(m_SelectedRow).Cells(8).Value = column
            DataGridView1.Refresh()
        Catch ex As Exception
            MsgBox("Unable to add this answer!" + vbCrLf + _
                                "Please check the selection and try again." + vbCrLf + vbCrLf + _
                                "The error message is as follows:" & vbCrLf & ex.Message, _
                                , _
                                "Error importing")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the current row in a modal ImportEdit dialog, then writes ImporterText back into the
    ''' row's nine cells, or removes the row. It returns Nothing.
    ''' </summary>
    Public Function showEdit()
        If m_SelectedRow >= 0 AndAlso m_SelectedRow < DataGridView1.RowCount Then
            DataGridView1.Rows(m_SelectedRow).DefaultCellStyle = Nothing
        End If
        Try
            m_SelectedRow = DataGridView1.CurrentRow.Index
            Dim myForm As New ImportEdit
            ' Str puts a leading space before a positive number, so row index 0 gives the title
            ' "Editing question number:  1".
            myForm.Text = "Editing question number: " + Str(m_SelectedRow + 1)
            myForm.RichTextBox1.Text = DataGridView1.Rows(m_SelectedRow).Cells(0).Value
            myForm.RichTextBox2.Text = DataGridView1.Rows(m_SelectedRow).Cells(1).Value
            myForm.RichTextBox3.Text = DataGridView1.Rows(m_SelectedRow).Cells(2).Value
            myForm.RichTextBox4.Text = DataGridView1.Rows(m_SelectedRow).Cells(3).Value
            myForm.RichTextBox5.Text = DataGridView1.Rows(m_SelectedRow).Cells(4).Value
            myForm.RichTextBox6.Text = DataGridView1.Rows(m_SelectedRow).Cells(5).Value
            myForm.RichTextBox7.Text = DataGridView1.Rows(m_SelectedRow).Cells(6).Value
            myForm.RichTextBox8.Text = DataGridView1.Rows(m_SelectedRow).Cells(7).Value
            myForm.TextBox1.Text = DataGridView1.Rows(m_SelectedRow).Cells(8).Value
            ' ShowDialog blocks until the dialog closes, so ImporterText is read only after the
            ' user has finished.
            myForm.ShowDialog()
            myForm.Dispose()
            ' ImporterText(i) goes to cell i - 1, so entries 1 to 9 cover Question through Correct
            ' Answer; entry 0 is not read.
            DataGridView1.Rows(m_SelectedRow).Cells(0).Value = ImporterText(1)
            DataGridView1.Rows(m_SelectedRow).Cells(1).Value = ImporterText(2)
            DataGridView1.Rows(m_SelectedRow).Cells(2).Value = ImporterText(3)
            DataGridView1.Rows(m_SelectedRow).Cells(3).Value = ImporterText(4)
            DataGridView1.Rows(m_SelectedRow).Cells(4).Value = ImporterText(5)
            DataGridView1.Rows(m_SelectedRow).Cells(5).Value = ImporterText(6)
            DataGridView1.Rows(m_SelectedRow).Cells(6).Value = ImporterText(7)
            DataGridView1.Rows(m_SelectedRow).Cells(7).Value = ImporterText(8)
            DataGridView1.Rows(m_SelectedRow).Cells(8).Value = ImporterText(9)
            ' "Yes" in entry 10 removes the row after its cells were written.
            If ImporterText(10) = "Yes" Then
                DataGridView1.Rows.RemoveAt(m_SelectedRow)
                ' An empty grid gets a new blank row, because the other handlers read Rows(0), the
                ' last row or CurrentRow and would fail with no rows.
                If DataGridView1.RowCount = 0 Then
                    Dim row As String()
                    row = New String() {"", "", "", "", "", "", "", "", ""}
                    DataGridView1.Rows.Add(row)
                    DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0)
                End If
                ' SelectionChanged ran during RemoveAt, when the row indexes were not yet moved up.
                m_SelectedRow = DataGridView1.CurrentRow.Index
            End If
            myForm = Nothing
            ' ReDim without Preserve replaces ImporterText with eleven entries set to Nothing, so
            ' old values are not carried into the next edit.
            ReDim ImporterText(10)
        Catch ex As Exception
            ' Any failure while loading, showing or writing back is reported with the full
            ' exception text, and cells written before the failure keep their new values.
            MsgBox(ex.ToString)
        End Try
        Return Nothing
    End Function

    Private Sub ReturnToQuizButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnToQuizButton.Click
        'add to MCQuizObj
        Dim s As String
        Dim j As Integer
        Dim answers As String
        Dim corr As String
        Dim eventrow As DataGridViewRow
        Dim QNumber As Integer
        ' A blank first question closes the form without importing anything.
        If DataGridView1.Rows(0).Cells("Question").Value.ToString = "" Then
            Me.Close()
            Exit Sub
        End If
        ' ReDim Preserve below gives each array a new copy, so these keep the quiz as it was before
        ' the import and are put back if a row fails.
        Dim Before() As Object = {MCQuizObj.m_Question, MCQuizObj.m_Answers, MCQuizObj.m_CorrectAnswer, MCQuizObj.m_Critical, MCQuizObj.m_WrittenAnswer, MCQuizObj.m_Hints, MCQuizObj.m_Images, QuestionExplanation, AnsTips, MultiAnswers}
        Try
            'add to MCQuizObj
            For Each eventrow In DataGridView1.Rows
                s = eventrow.Cells("Question").Value.ToString
                If s = "" Then s = "?"
                QNumber = 0
                If s IsNot Nothing Then
                    ' The question list may not exist yet, so its first entry is created with
                    ' ReDim. Each later row adds one slot, and QNumber is that new slot's index.
                    If IsNothing(MCQuizObj.m_Question) Then
                        ReDim MCQuizObj.m_Question(0)
                    Else
                        ReDim Preserve MCQuizObj.m_Question(UBound(MCQuizObj.m_Question) + 1)
                    End If
                    QNumber = UBound(MCQuizObj.m_Question)
                    MCQuizObj.m_Question(QNumber) = s
                End If
                s = ""
                'Increase the size of MCQuizObj.m_Answers
                If IsNothing(MCQuizObj.m_Answers) Then
                    ReDim MCQuizObj.m_Answers(0)
                Else
                    ReDim Preserve MCQuizObj.m_Answers(UBound(MCQuizObj.m_Answers) + 1)
                End If
                ' Two iterations give each row exactly two answer objects, both "?". m_AnswerObj
                ' is set to Nothing after every row, so the next row starts a fresh two-element
                ' array.
                For j = 0 To 1
                    If IsNothing(MCQuizObj.m_AnswerObj) Then
                        ReDim MCQuizObj.m_AnswerObj(0)
                        MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj)).Answer = "?"
                    Else
                        ReDim Preserve MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj) + 1)
                        MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj)).Answer = "?"
                    End If
                Next
                If IsNothing(MCQuizObj.m_AnswerObj) = False Then
                    MCQuizObj.m_Answers(UBound(MCQuizObj.m_Answers)) = MCQuizObj.m_AnswerObj
                End If
                MCQuizObj.m_AnswerObj = Nothing
                'extend the relevant arrays
                'extend the question explanations array
                ReDim Preserve QuestionExplanation(UBound(MCQuizObj.m_Question) + 1)
                QuestionExplanation(UBound(QuestionExplanation)) = ""
                'extend the answer tips array
                If MCQuizObj.m_Question.Length = 1 Then
                    ReDim AnsTips(7, 0)
                    AnsTips(1, 0) = ""
                    AnsTips(2, 0) = ""
                    AnsTips(3, 0) = ""
                    AnsTips(4, 0) = ""
                    AnsTips(5, 0) = ""
                    AnsTips(6, 0) = ""
                End If
                ' ReDim Preserve can only change the last dimension, so the question index is the
                ' second dimension of AnsTips and grows to m_Question.Length.
                ReDim Preserve AnsTips(7, MCQuizObj.m_Question.Length)
                AnsTips(0, UBound(MCQuizObj.m_Question)) = ""
                AnsTips(1, UBound(MCQuizObj.m_Question)) = ""
                AnsTips(2, UBound(MCQuizObj.m_Question)) = ""
                AnsTips(3, UBound(MCQuizObj.m_Question)) = ""
                AnsTips(4, UBound(MCQuizObj.m_Question)) = ""
                AnsTips(5, UBound(MCQuizObj.m_Question)) = ""
                AnsTips(6, UBound(MCQuizObj.m_Question)) = ""
                'Increase the size of MCQuizObj.m_CorrectAnswer
                If IsNothing(MCQuizObj.m_CorrectAnswer) Then
                    ReDim MCQuizObj.m_CorrectAnswer(0)
                    MCQuizObj.m_CorrectAnswer(0) = 1
                Else
                    ReDim Preserve MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_CorrectAnswer) + 1)
                    MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_CorrectAnswer)) = 1
                End If
                'Increase the size of MCQuizObj.m_Critical
                If IsNothing(MCQuizObj.m_Critical) Then
                    ReDim MCQuizObj.m_Critical(0)
                    MCQuizObj.m_Critical(0) = 0
                Else
                    ReDim Preserve MCQuizObj.m_Critical(UBound(MCQuizObj.m_Critical) + 1)
                    MCQuizObj.m_Critical(UBound(MCQuizObj.m_Critical)) = 0
                End If
                'Increase the size of MCQuizObj.m_WrittenAnswer
                If IsNothing(MCQuizObj.m_WrittenAnswer) Then
                    ReDim MCQuizObj.m_WrittenAnswer(0)
                    MCQuizObj.m_WrittenAnswer(0) = False
                Else
                    ReDim Preserve MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_WrittenAnswer) + 1)
                    MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_WrittenAnswer)) = False
                End If
                'Increase the size of MultiAnswers
                If IsNothing(MultiAnswers) Then
                    ReDim MultiAnswers(0)
                    MultiAnswers(0) = False
                Else
                    ReDim Preserve MultiAnswers(UBound(MultiAnswers) + 1)
                    MultiAnswers(UBound(MultiAnswers)) = False
                End If
                'Increase the size of MCQuizObj.m_Hints
                If IsNothing(MCQuizObj.m_Hints) Then
                    ReDim MCQuizObj.m_Hints(0)
                    MCQuizObj.m_Hints(0) = ""
                Else
                    ReDim Preserve MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints) + 1)
                    MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints)) = ""
                End If
                'Increase the size of MCQuizObj.m_Images
                If IsNothing(MCQuizObj.m_Images) Then
                    ReDim MCQuizObj.m_Images(0)
                    ' The image path "none" is the default for an imported question.
                    MCQuizObj.m_Images(0).Path = "none"
                Else
                    ReDim Preserve MCQuizObj.m_Images(UBound(MCQuizObj.m_Images) + 1)
                    MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Path = "none"
                End If
                'now sort out the answers!
                Try
                    answers = eventrow.Cells("Answer 1").Value.ToString
                    If answers = "" Then answers = "?"
                    ' Blank first and second answers become "?", while answers 3 to 7 are copied
                    ' as they are, empty or not.
                    MCQuizObj.Answers(UBound(MCQuizObj.m_Answers, 1), 0) = answers
                    answers = eventrow.Cells("Answer 2").Value.ToString
                    If answers = "" Then answers = "?"
                    MCQuizObj.Answers(UBound(MCQuizObj.m_Answers, 1), 1) = answers
                    answers = eventrow.Cells("Answer 3").Value.ToString
                    MCQuizObj.Answers(UBound(MCQuizObj.m_Answers, 1), 2) = answers
                    answers = eventrow.Cells("Answer 4").Value.ToString
                    MCQuizObj.Answers(UBound(MCQuizObj.m_Answers, 1), 3) = answers
                    answers = eventrow.Cells("Answer 5").Value.ToString
                    MCQuizObj.Answers(UBound(MCQuizObj.m_Answers, 1), 4) = answers
                    answers = eventrow.Cells("Answer 6").Value.ToString
                    MCQuizObj.Answers(UBound(MCQuizObj.m_Answers, 1), 5) = answers
                    answers = eventrow.Cells("Answer 7").Value.ToString
                    MCQuizObj.Answers(UBound(MCQuizObj.m_Answers, 1), 6) = answers
                    answers = ""
                Catch
                End Try
                corr = ""
                corr = eventrow.Cells("Correct Answer").Value.ToString
                ' A blank Correct Answer becomes 1, the first answer; otherwise the slot number
                ' stored by btnAddCorrectAnswer_Click is used, for example "3".
                If corr = "" Then corr = 1
                MCQuizObj.m_CorrectAnswer(QNumber) = corr
            Next
            ' Reached only when every row was appended; closing here also closes the parent form
            ' through the FormClosed handler.
            Me.Close()
        Catch ex As Exception
            ' No row is kept and the form stays open, so pressing the button again imports each
            ' row once.
            MCQuizObj.m_Question = Before(0) : MCQuizObj.m_Answers = Before(1) : MCQuizObj.m_CorrectAnswer = Before(2) : MCQuizObj.m_Critical = Before(3)
            MCQuizObj.m_WrittenAnswer = Before(4) : MCQuizObj.m_Hints = Before(5) : MCQuizObj.m_Images = Before(6)
            QuestionExplanation = Before(7) : AnsTips = Before(8) : MultiAnswers = Before(9) : MCQuizObj.m_AnswerObj = Nothing
            MsgBox("Unable to import." + vbCrLf + _
                                "Please check the entries and try again." + vbCrLf + vbCrLf + _
                                "The error message is as follows:" & vbCrLf & ex.Message, _
                                , _
                                "Error importing")
        End Try
    End Sub

End Class
