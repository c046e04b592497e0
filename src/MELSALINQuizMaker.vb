Imports System.Xml

Partial Public Class MELSALINQuizMaker
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the questions of the open quiz from tempques.txt (" n|;question*|*", written by the
    ''' caller, the same format MoveQuestions reads) and adds the questions of other .MCQuiz files
    ''' to MCQuizObj and the per-question globals.
    ''' </summary>
    Private Sub MELSALINQuizMaker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list is rebuilt on each Load. Its two columns match the number and question fields
        ' of each tempques.txt item.
        With lsv
            .Clear()
            .View = View.Details
            .FullRowSelect = True
            .GridLines = True
            .Columns.Add("Nr.", 45, HorizontalAlignment.Left)
            .Columns.Add("Question", 500, HorizontalAlignment.Left)
        End With

        Dim Complete As String = ""
        ' A missing or unreadable file leaves Complete empty; Split then returns one element,
        ' UBound is 0, and no row is added.
        Try
            Complete = My.Computer.FileSystem.ReadAllText(UserProjectsFolder & "\tempques.txt")
        Catch
        End Try
        ' As in MoveQuestions, the text after the last "*|*" is not a question.
        Dim AllItems() As String = Split(Complete, "*|*")
        For I As Integer = 0 To UBound(AllItems) - 1
            ' Each item has its CRLFs removed and is trimmed, then split on "|;". For example, "
            ' 3|;Capital of France?" gives the columns "3" and "Capital of France?".
            AddRow(Split(Trim(Replace(AllItems(I), vbCrLf, "")), "|;"))
        Next
    End Sub

    Private Sub AddRow(ByVal Columns() As String)
        Dim nextListViewItem As New ListViewItem(Columns)
        ' Items.Count is read before the add, so rows 0, 2, 4 are white and rows 1, 3, 5 are
        ' lavender.
        If lsv.Items.Count Mod 2 = 1 Then
            nextListViewItem.BackColor = Color.Lavender
        Else
            nextListViewItem.BackColor = Color.White
        End If
        lsv.Items.Add(nextListViewItem)
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim openFileDlg As New OpenFileDialog
        openFileDlg.Filter = "MC Quiz files (*.MCQuiz)|*.MCQuiz"
        openFileDlg.InitialDirectory = UserProjectsFolder
        If openFileDlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' First is the index the first imported question will take; a negative Count is clamped to
        ' 0, as AddQuizFile does for each question.
        Dim First As Integer = MCQuizObj.Count
        If First < 0 Then First = 0
        AddQuizFile(openFileDlg.FileName)
        For Question As Integer = First To MCQuizObj.Count - 1
            ' Str puts a leading space before a positive number, which Trim removes. The shown
            ' number is 1-based, and line feeds become spaces so the question fits one row.
            AddRow(New String() {Trim(Str(Question + 1)), Replace(MCQuizObj.m_Question(Question), vbLf, " ")})
        Next
    End Sub

    ''' <summary>
    ''' Appends every question of a .MCQuiz file, read with the rules of clsMCQuiz.Open: "*x*" or
    ''' "*y*" (several correct answers) separates the explanation, a hint "no" is empty, a
    ''' trailing "+" marks the correct answer, "*x*" in an answer separates its tip, and an image
    ''' is kept only if it is in UserProjectsFolder\Resources\Images.
    ''' </summary>
    Friend Sub AddQuizFile(ByVal QuizFile As String)
        Const Elements As String = "/Quiz/QuizElements/"
        Dim xmlQuiz As New XmlDocument
        ' With no resolver, external DTDs and entities named in the file are not fetched while
        ' loading.
        xmlQuiz.XmlResolver = Nothing
        Try
            xmlQuiz.Load(QuizFile)
        Catch ex As Exception
            MsgBox("Error loading quiz file." & vbNewLine & vbNewLine & "Error message is: " & ex.Message)
            Exit Sub
        End Try

        ' These lists are indexed by FileIndex, the position of a question among the non-empty
        ' Question elements, so the n-th Hint, CorrectAnswer, WrittenAnswer, Critical and
        ' ImageElement belong to the n-th counted question.
        Dim Hints As XmlNodeList = xmlQuiz.SelectNodes(Elements & "Hint")
        Dim Corrects As XmlNodeList = xmlQuiz.SelectNodes(Elements & "CorrectAnswer")
        Dim Written As XmlNodeList = xmlQuiz.SelectNodes(Elements & "WrittenAnswer")
        Dim Criticals As XmlNodeList = xmlQuiz.SelectNodes(Elements & "Critical")
        Dim Pictures As XmlNodeList = xmlQuiz.SelectNodes(Elements & "ImageElement")
        Dim FileIndex As Integer = 0
        Dim q As Integer
        Dim Text As String
        Dim Marker As Integer

        Try
            For Each QuestionNode As XmlNode In xmlQuiz.SelectNodes(Elements & "Question")
                ' Question elements without text are skipped and not counted, as in Open.
                If QuestionNode.FirstChild Is Nothing Then Continue For

                q = MCQuizObj.Count
                If q < 0 Then q = 0
                ' Every parallel array is grown to hold index q while keeping earlier entries;
                ' AnsTips can be grown with Preserve only because q is its last dimension.
                ReDim Preserve MCQuizObj.m_Question(q)
                ReDim Preserve MCQuizObj.m_Answers(q)
                ReDim Preserve MCQuizObj.m_CorrectAnswer(q)
                ReDim Preserve MCQuizObj.m_WrittenAnswer(q)
                ReDim Preserve MCQuizObj.m_Critical(q)
                ReDim Preserve MCQuizObj.m_Hints(q)
                ReDim Preserve MCQuizObj.m_Images(q)
                ReDim Preserve QuestionExplanation(q)
                ReDim Preserve MultiAnswers(q)
                ReDim Preserve AnsTips(7, q)

                Text = QuestionNode.FirstChild.Value
                QuestionExplanation(q) = ""
                MultiAnswers(q) = False
                ' For example, "Q*x*E" gives Marker 2, so the explanation is Mid(Text, 5) = "E"
                ' and the question is Mid(Text, 1, 1) = "Q". "*y*" counts only when there is no
                ' "*x*".
                Marker = InStr(Text, "*x*")
                If Marker = 0 Then
                    Marker = InStr(Text, "*y*")
                    If Marker <> 0 Then MultiAnswers(q) = True
                End If
                If Marker <> 0 Then
                    QuestionExplanation(q) = Mid(Text, Marker + 3)
                    Text = Mid(Text, 1, Marker - 1)
                End If
                MCQuizObj.m_Question(q) = Trim(Text)

                ' A list shorter than the questions leaves these defaults: no hint, answer 1
                ' correct, not written, critical 0.
                MCQuizObj.m_Hints(q) = ""
                If FileIndex < Hints.Count Then
                    If Hints(FileIndex).InnerText <> "no" Then MCQuizObj.m_Hints(q) = Hints(FileIndex).InnerText
                End If
                MCQuizObj.m_CorrectAnswer(q) = 1
                ' Text that CInt or CBool cannot convert raises an exception, which ends the
                ' import at this question.
                If FileIndex < Corrects.Count Then MCQuizObj.m_CorrectAnswer(q) = CInt(Corrects(FileIndex).InnerText)
                MCQuizObj.m_WrittenAnswer(q) = False
                If FileIndex < Written.Count Then MCQuizObj.m_WrittenAnswer(q) = CBool(Written(FileIndex).InnerText)
                MCQuizObj.m_Critical(q) = 0
                If FileIndex < Criticals.Count Then MCQuizObj.m_Critical(q) = CInt(Criticals(FileIndex).InnerText)

                Dim Answers As New List(Of clsMCQuiz.structAnswer)
                Dim Answer As clsMCQuiz.structAnswer
                For Tip As Integer = 0 To 7
                    AnsTips(Tip, q) = ""
                Next
                ' Answers sit in elements named "Answer" plus FileIndex, e.g. Answer0 for the
                ' first counted question; empty ones are skipped and take no position.
                For Each AnswerNode As XmlNode In xmlQuiz.SelectNodes(Elements & "Answer" & FileIndex)
                    If AnswerNode.FirstChild Is Nothing Then Continue For
                    Text = Trim(AnswerNode.FirstChild.Value)
                    If Text.EndsWith("+") Then
                        ' This is the 1-based position among kept answers, so "Paris+" as the
                        ' second kept answer sets 2; with several "+" marks, the last one wins.
                        MCQuizObj.m_CorrectAnswer(q) = Answers.Count + 1
                        Text = Mid(Text, 1, Len(Text) - 1)
                    End If
                    Marker = InStr(Text, "*x*")
                    If Marker <> 0 Then
                        ' The tip goes to the answer's 0-based position, the same position the
                        ' answer takes in the list.
                        AnsTips(Answers.Count, q) = Mid(Text, Marker + 3)
                        Text = Mid(Text, 1, Marker - 1)
                    End If
                    Answer.Answer = Text
                    Answers.Add(Answer)
                Next
                If Answers.Count > 0 Then MCQuizObj.m_Answers(q) = Answers.ToArray

                MCQuizObj.m_Images(q).Path = "none"
                If FileIndex < Pictures.Count Then
                    Dim Nodes As XmlNodeList = Pictures(FileIndex).ChildNodes
                    ' The ImageElement children are read by position: path, width, height, border
                    ' and alignment.
                    Text = Nodes(0).InnerXml
                    ' A name becomes a full path only if the file exists in Resources\Images,
                    ' otherwise it becomes "none"; an empty value or "none" is stored as read.
                    If Text <> "" And LCase(Text) <> "none" Then
                        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\" & Text) Then
                            Text = UserProjectsFolder & "\Resources\Images\" & Text
                        Else
                            Text = "none"
                        End If
                    End If
                    MCQuizObj.m_Images(q).Path = Text
                    MCQuizObj.m_Images(q).Width = CInt(Nodes(1).InnerXml)
                    MCQuizObj.m_Images(q).Height = CInt(Nodes(2).InnerXml)
                    MCQuizObj.m_Images(q).Border = CInt(Nodes(3).InnerXml)
                    MCQuizObj.m_Images(q).Alignment = CInt(Nodes(4).InnerXml)
                End If
                ' FileIndex advances only for counted questions, which keeps it aligned with the
                ' per-question lists above.
                FileIndex += 1
            Next
        Catch ex As Exception
            ' Questions appended before the failing one stay in MCQuizObj; the message numbers the
            ' failing question from 1.
            MsgBox("There was an error importing question " & Str(FileIndex + 1) & _
                vbCrLf & "Please check the entries in the original quiz." & vbCrLf & vbCrLf & _
                "The error description is:" & vbCrLf & ex.Message, vbOKOnly, "Error importing questions")
        End Try
    End Sub

    Private Sub btnSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelected.Click
        ' Imported questions are already in MCQuizObj whichever button closes the form; Cancel
        ' leaves FeedBack untouched, while this button sets it to True.
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
