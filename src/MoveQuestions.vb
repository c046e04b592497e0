''' <summary>
''' Lets the user reorder the questions of the current quiz and writes that order back into the
''' shared quiz arrays. On load it lists one row per question from a temporary text file and
''' snapshots each live question array into the X fields. The up and down buttons swap row texts in
''' the list view. Confirming walks the list in display order, copies each snapshot row into its new
''' position through PutRow, then trims the live arrays to the listed count. PutRow reads only from
''' the snapshot, so the snapshot must be taken on load before any PutRow call, and cancelling
''' simply discards it.
''' </summary>
Public Class MoveQuestions

    Dim ds As System.Data.DataSet
    Dim dc As System.Data.DataColumn
    Dim dr As System.Data.DataRow
    ''' <summary>
    ''' Snapshot copies of the live question arrays, filled on load and read by PutRow; each holds
    ''' indices 0 to 500.
    ''' </summary>
    Dim XQuestion(500) As String
    Dim XAnswers(500) As Object
    Dim XCorrectAnswer(500) As Integer
    Dim XWrittenAnswer(500) As Boolean
    Dim XHints(500) As String
    Dim XImages(500) As clsMCQuiz.structPicture
    Dim XQuestionExplanation(500) As String
    Dim XCritical(500) As Integer
    ''' <summary>
    ''' First index is the tip slot 0 to 7, second is the question, matching the AnsTips layout it
    ''' is copied from.
    ''' </summary>
    Dim XAnsTips(7, 500) As String
    Dim XMultiAnswers(500) As Boolean


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TotalQuestions As Integer
        Dim SelectedAnswer As Integer

        Dim FileName As String = ""
        FileName = mdlGlobals.UserProjectsFolder & "\tempques.txt"

        Dim ItemNum() As String
        Dim ReadFile As System.IO.StreamReader = New System.IO.StreamReader(FileName)
        Dim Complete As String
        Dim Tokens() As String
        Dim Score As Integer
        Dim Temp As String
        Dim TempHeader As String
        Dim nextListViewItem As ListViewItem
        Dim HeaderNum As String
        Dim HeaderQuestion As String
        Dim AllItems() As String
        Dim NumItems As Integer


        Complete = ""
        If LangChoiceInterface = "de" Then
            Label1.Text = "Frage mit einem Mausklick hervorheben und dann mit den Pfeiltasten verschieben."
        End If

        'read in the question data
        Do While ReadFile.Peek() >= 0
            ' Lines are rejoined with CRLF so the whole file becomes one string that is split into
            ' records below.
            Complete = Complete + ReadFile.ReadLine & vbCrLf
        Loop

        TempHeader = ""
        TempHeader = InterfaceChange("HeaderSelectQuestion.Text", TempHeader)
        HeaderQuestion = ""
        HeaderQuestion = InterfaceChange("HeaderQuestion.Text", HeaderQuestion)


        HeaderNum = "Nr."


        With lsv
            .Clear() 'clear the table of any previous entries 
            .View = View.Details 'we want to see all columns for all rows 
            .FullRowSelect = True 'select the whole row 
            .GridLines = True 'makes it look nice!! 
            .CheckBoxes = False 'no checkboxes on our listview items 
            .SmallImageList = iml 'allows us to see the items icon if we have one 
            'create the headers on our columns
            .Columns.Add(HeaderNum, 45, HorizontalAlignment.Left)
            .Columns.Add(HeaderQuestion, 500, HorizontalAlignment.Left)
        End With

        ' Records end with *|*, so the piece after the last separator is left over and the loop
        ' stops one short of UBound. Fields inside a record are split on |; and become the item's
        ' column texts, the first being the question number read back on confirm.
        AllItems = Split(Complete, "*|*")
        For I As Integer = 0 To UBound(AllItems) - 1
            ItemNum = Split(AllItems(I), "|;")
            nextListViewItem = New ListViewItem(ItemNum, 2)
            ' Odd positions get a lavender background for alternating stripes, e.g. I = 3 gives
            ' 1.5 against Int 1, so it is odd.
            If I / 2 <> Int(I / 2) Then
                nextListViewItem.BackColor = Color.Lavender
            Else
                nextListViewItem.BackColor = Color.White
            End If
            lsv.Items.Add(nextListViewItem)
        Next

        lsv.Sort()

        ReadFile.Close()

        NumItems = UBound(AllItems) - 1

        For I As Integer = 0 To (UBound(AllItems) - 1)
            XQuestion(I) = MCQuizObj.m_Question(I)
            XAnswers(I) = MCQuizObj.m_Answers(I)
            XCorrectAnswer(I) = MCQuizObj.m_CorrectAnswer(I)
            XWrittenAnswer(I) = MCQuizObj.m_WrittenAnswer(I)
            XHints(I) = MCQuizObj.m_Hints(I)
            XImages(I) = MCQuizObj.m_Images(I)
            XQuestionExplanation(I) = QuestionExplanation(I)
            XCritical(I) = MCQuizObj.m_Critical(I)
            XMultiAnswers(I) = MultiAnswers(I)
            For J As Integer = 0 To 7
                XAnsTips(J, I) = AnsTips(J, I)
            Next
        Next

    End Sub

    Private Sub btnSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelected.Click

        Dim SelectedListQuestions As String
        Dim SelectedIndex As Integer
        Dim ContinueSub As Integer = 0
        Dim Temp As String = ""

        SelectedListQuestions = ""
        Temp = InterfaceChange("NoSelectionMess.Text", Temp)

        FeedBack = True

        Dim NewCount As Integer = 0
        'use the listview order to get the desired question
        Try
            ' Example: a list showing 3, 1, 2 gives PutRow(0, 2), PutRow(1, 0), PutRow(2, 1), so
            ' live row 0 receives snapshot question 3, and so on.
            For Each nextLVI As ListViewItem In lsv.Items
                SelectedListQuestions = SelectedListQuestions & "# " & nextLVI.Text & vbCrLf
                SelectedIndex = CInt(nextLVI.Text) - 1
                ' Rows already in place are skipped. PutRow reads only from the snapshot, so
                ' overwriting earlier live rows never loses a question that is needed later.
                If SelectedIndex <> NewCount Then
                    PutRow(NewCount, SelectedIndex)
                End If
                NewCount = NewCount + 1
            Next
        Catch ex As Exception
            ' Reached when a first column is not a number or points outside the snapshot; NewCount
            ' is then the position that failed.
            MsgBox("There was an error importing question " & Str(NewCount) & _
                vbCrLf & "Please check the entries in the original quiz." & vbCrLf & vbCrLf & _
                "The error description is:" & vbCrLf & ex.Message, vbOKOnly, "Error importing questions")
            ' Put back the rows already written so the quiz keeps its original order and length.
            For K As Integer = 0 To NewCount
                PutRow(K, K)
            Next
            Exit Sub
        End Try

        ContinueSub = 0

        ' After the loop NewCount is the item count, so one less is the new upper bound, e.g. 12
        ' items give bound 11; an empty list is clamped to bound 0, which keeps one row.
        NewCount = NewCount - 1
        If NewCount < 0 Then NewCount = 0


        ReDim Preserve MCQuizObj.m_Question(NewCount)
        ReDim Preserve MCQuizObj.m_Hints(NewCount)
        ReDim Preserve MCQuizObj.m_WrittenAnswer(NewCount)
        ReDim Preserve MCQuizObj.m_Answers(NewCount)
        ReDim Preserve MCQuizObj.m_CorrectAnswer(NewCount)
        ReDim Preserve MCQuizObj.m_Images(NewCount)
        ReDim Preserve QuestionExplanation(NewCount)
        ReDim Preserve AnsTips(7, NewCount)
        ReDim Preserve MultiAnswers(NewCount)

        For Each nextLVI As ListViewItem In lsv.CheckedItems

            SelectedQuestion = nextLVI.Index
            SelectedListQuestions = SelectedListQuestions & nextLVI.Index & "# " & nextLVI.Text & _
                Space(4) & nextLVI.SubItems(1).Text & vbCrLf

        Next


        ' The snapshots are released once the copy is done, and the form closes right after.
        XQuestion = Nothing
        XAnswers = Nothing
        XCorrectAnswer = Nothing
        XWrittenAnswer = Nothing
        XHints = Nothing
        XImages = Nothing
        XQuestionExplanation = Nothing
        XCritical = Nothing
        XAnsTips = Nothing
        XMultiAnswers = Nothing

        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes the snapshot of question Original into row Row of the live quiz arrays.
    ''' </summary>
    Private Sub PutRow(ByVal Row As Integer, ByVal Original As Integer)
        ' Row and Original are zero-based. Any per-question array that must follow a move needs a
        ' line here and a matching copy in the load snapshot.
        MCQuizObj.m_Question(Row) = XQuestion(Original)
        MCQuizObj.m_Answers(Row) = XAnswers(Original)
        MCQuizObj.m_CorrectAnswer(Row) = XCorrectAnswer(Original)
        MCQuizObj.m_WrittenAnswer(Row) = XWrittenAnswer(Original)
        MCQuizObj.m_Hints(Row) = XHints(Original)
        MCQuizObj.m_Images(Row) = XImages(Original)
        QuestionExplanation(Row) = XQuestionExplanation(Original)
        MCQuizObj.m_Critical(Row) = XCritical(Original)
        MultiAnswers(Row) = XMultiAnswers(Original)
        For J As Integer = 0 To 7
            AnsTips(J, Row) = XAnsTips(J, Original)
        Next
    End Sub

    ''' <summary>
    ''' Only the snapshots are cleared, so the live arrays keep their original order;
    ''' SelectedQuestion is reset to 0.
    ''' </summary>
    Private Sub btnLoadTextfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        SelectedQuestion = 0
        XQuestion = Nothing
        XAnswers = Nothing
        XCorrectAnswer = Nothing
        XWrittenAnswer = Nothing
        XHints = Nothing
        XImages = Nothing
        XQuestionExplanation = Nothing
        XCritical = Nothing
        XAnsTips = Nothing
        XMultiAnswers = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Button2 moves the selected row down one place.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MoveListViewItem(lsv, False)
    End Sub
    ''' <summary>
    ''' Moves the selected row by swapping the text of each column with its neighbour instead of
    ''' moving the item object, so the striped back colours stay tied to positions. Index 0 cannot
    ''' move up and the last index cannot move down. With nothing selected, SelectedItems(0) throws
    ''' and the empty handler turns the click into no action.
    ''' </summary>
    Private Sub MoveListViewItem(ByRef lv As ListView, ByVal moveUp As Boolean)
        Try
            With lv
                Dim Index As Integer = .SelectedItems(0).Index
                If moveUp Then
                    If Index = 0 Then Exit Sub
                    For i As Integer = 0 To lsv.Items(Index).SubItems.Count - 1
                        Dim nextText As String = .Items(Index - 1).SubItems(i).Text
                        .Items(Index - 1).SubItems(i).Text = .Items(Index).SubItems(i).Text
                        .Items(Index).SubItems(i).Text = nextText
                    Next
                    .Items(Index - 1).Selected = True
                    .Refresh()
                    .Focus()
                Else
                    If Index = .Items.Count - 1 Then Exit Sub
                    For i As Integer = 0 To lsv.Items(Index).SubItems.Count - 1
                        Dim nextText As String = .Items(Index + 1).SubItems(i).Text
                        .Items(Index + 1).SubItems(i).Text = .Items(Index).SubItems(i).Text
                        .Items(Index).SubItems(i).Text = nextText
                    Next
                    .Items(Index + 1).Selected = True
                    .Refresh()
                    .Focus()
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Button1 moves the selected row up one place.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MoveListViewItem(lsv, True)
    End Sub
End Class
