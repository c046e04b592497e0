Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The import paths of the Quiz Import Wizards menu, each driven through its own form as the user
''' does it, without the file dialogs: a text picked line by line (ImportWizard), a table of
''' questions hosted in another form (Import2), another quiz file (MELSALINQuizMaker), a formatted
''' RTF converted into a new quiz file (ImportWizard2), and the checklist of questions (Dbase).
''' </summary>
Public Class ImportTests

    ''' <summary>A fresh projects folder and an empty quiz, as after the start of the program.</summary>
    Private Sub NewEmptyQuiz()
        NewProjectsFolder()
        ResourcesManager = New System.Resources.ResourceManager("MC_Exam_Maker_Suite.Resources", GetType(mdlGlobals).Assembly)
        MCQuizObj = New clsMCQuiz()
        QuestionExplanation = Nothing : MultiAnswers = Nothing : AnsTips = Nothing
        Catcher = 0 : Catcher2 = 0 : FeedBack = False : QuizRestoreName = ""
    End Sub

    Private Sub Pick(ByVal Box As RichTextBox, ByVal Text As String)
        Box.Select(Box.Text.IndexOf(Text), Text.Length)
    End Sub

    <Fact>
    Public Sub TextWizardStartsANewQuizFromTheSelectedLines()
        NewEmptyQuiz()
        Catcher = 1
        Dim wizard As New ImportWizard()
        wizard.Show()
        wizard.QuizTextBox.Text = "Capital of France?" & vbLf & "Lyon" & vbLf & "Paris"
        Pick(wizard.QuizTextBox, "Capital of France?") : wizard.QuestionAddedButton.PerformClick()
        Pick(wizard.QuizTextBox, "Lyon") : wizard.AnswerAddedButton.PerformClick()
        Pick(wizard.QuizTextBox, "Paris") : wizard.CorrectAnswerButton.PerformClick()
        ' The wizard's converter marks each change of bold, turns line breaks into spaces and
        ' closes the tag that a bold first letter opens.
        wizard.QuizTextBox.Rtf = "{\rtf1\ansi Capital of {\b France}?\par Paris}"
        Assert.Equal("Capital of <b>France</b>? Paris", wizard.ConvertToHTML(wizard.QuizTextBox))
        wizard.QuizTextBox.Rtf = "{\rtf1\ansi {\b Largest planet?}}"
        Assert.Equal("<Question>Largest planet?</Question>", wizard.ConvertToHTML(wizard.QuizTextBox))
        wizard.Dispose()

        Assert.Equal(1, Catcher2)
        Assert.Equal({"Capital of France?"}, MCQuizObj.m_Question)
        Assert.Equal({"Lyon", "Paris"}, {MCQuizObj.Answers(0, 0), MCQuizObj.Answers(0, 1)})
        Assert.Equal({2}, MCQuizObj.m_CorrectAnswer)
        ' Every per-question array reaches the new question.
        Assert.True(UBound(MultiAnswers) >= 0 And UBound(AnsTips, 2) >= 0 And UBound(QuestionExplanation) >= 0)
    End Sub

    <Fact>
    Public Sub QuestionTableAddsItsRowsToTheQuizAndClosesItsHost()
        NewEmptyQuiz()
        Dim host As New Form()
        Dim table As New Import2()
        table.TopLevel = False
        host.Controls.Add(table)
        host.Show()
        table.Show()
        ImportText = "Largest planet?" : table.btnAddQuestion.PerformClick()
        ImportText = "Mars" : table.btnAddAnswer.PerformClick()
        ImportText = "Jupiter" : table.btnAddCorrectAnswer.PerformClick()
        table.NextQuestionButton.PerformClick()
        ImportText = "Smallest planet?" : table.btnAddQuestion.PerformClick()
        ImportText = "Mercury" : table.btnAddAnswer.PerformClick()
        ' A correct answer typed as a word in the row's edit form stops the import with a
        ' message; no row is kept, so the next press imports each row once.
        table.DataGridView1.Rows(1).Cells("Correct Answer").Value = "first"
        AnswerNextMessageBox("OK")
        table.ReturnToQuizButton.PerformClick()
        Assert.Null(MCQuizObj.m_Question)
        table.DataGridView1.Rows(1).Cells("Correct Answer").Value = "1"
        table.ReturnToQuizButton.PerformClick()

        Assert.Equal({"Largest planet?", "Smallest planet?"}, MCQuizObj.m_Question)
        Assert.Equal({"Mars", "Jupiter"}, {MCQuizObj.Answers(0, 0), MCQuizObj.Answers(0, 1)})
        Assert.Equal({2, 1}, MCQuizObj.m_CorrectAnswer)
        Assert.False(host.Visible)
    End Sub

    <Fact>
    Public Sub QuestionsOfAnotherQuizFileFollowTheOpenOnes()
        NewEmptyQuiz()
        Dim list As New MELSALINQuizMaker()
        list.AddQuizFile(UserProjectsFolder & "/Days of the Week.MCQUIZ")
        list.AddQuizFile(UserProjectsFolder & "/Flags of the World.MCQUIZ")

        Assert.Equal(6, MCQuizObj.Count)
        Assert.Equal("Which day comes after Monday?", MCQuizObj.m_Question(0))
        Assert.Equal("Which day is named after the Sun?", MCQuizObj.m_Question(2))
        Assert.StartsWith("Sunday comes from", QuestionExplanation(2))
        Assert.Equal("Tuesday", MCQuizObj.Answers(0, 1))
        Assert.Equal({2, 3, 2}, MCQuizObj.m_CorrectAnswer.Take(3))
        Assert.StartsWith("Which country has a white and red flag", MCQuizObj.m_Question(3))
        Assert.Equal(6, MultiAnswers.Length)
    End Sub

    ''' <summary>The RTF of the format sample: bold question, italic answers, "+" for the correct one.</summary>
    Private Const PlanetsRtf As String = "{\rtf1\ansi {\b Largest planet?}\par\par {\i Mars}\par\par {\i Jupiter+}\par\par " &
        "{\b Gas that plants take in?}\par\par {\i Carbon dioxide+}\par\par {\i Oxygen}\par\par }"

    <Fact>
    Public Sub FormattedRtfBecomesAQuizFileThatOpens()
        NewEmptyQuiz()
        Dim wizard As New ImportWizard2()
        wizard.Show()
        wizard.QuizTextBox.Rtf = PlanetsRtf
        ' As "Convert" and "Save converted MC quiz file" do it, past their dialogs.
        Dim file As String = UserProjectsFolder & "/Planets.MCQuiz"
        SaveNewXMLFile("<Quiz><QuizProperties><QuizTitle>Planets</QuizTitle></QuizProperties><QuizElements>" &
                       wizard.GetHtml(wizard.QuizTextBox.Text) & "</QuizElements></Quiz>", file)
        Dim opened = GetType(ImportWizard2).GetMethod("OpenQuiz", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wizard, {file})
        wizard.Hide()

        Assert.True(opened)
        Assert.Equal("Planets", MCQuizObj.QuizTitle)
        Assert.Equal({"Largest planet?", "Gas that plants take in?"}, MCQuizObj.m_Question)
        Assert.Equal({"Mars", "Jupiter"}, {MCQuizObj.Answers(0, 0), MCQuizObj.Answers(0, 1)})
        Assert.Equal("Oxygen", MCQuizObj.Answers(1, 1))
        Assert.Equal({2, 1}, MCQuizObj.m_CorrectAnswer)
    End Sub

    <Fact>
    Public Sub ConverterKeepsOnlyBoldAndItalicRunsSplitAtEmptyLines()
        NewEmptyQuiz()
        Dim wizard As New ImportWizard2()
        wizard.Show()
        ' Plain text is dropped, markup characters are escaped, an answer may run over several
        ' lines until the empty line, a question takes at most six answers, and an answer may
        ' start on the line after its question.
        wizard.QuizTextBox.Rtf = "{\rtf1\ansi {\b Is 1 < 2 & 3?}\par\par {\i a}\par\par {\i b}\par\par {\i c}\par\par " &
            "{\i d}\par\par {\i e}\par\par {\i f}\par\par {\i g}\par\par A plain remark\par\par " &
            "{\b Next?}\par\par {\i one}\par {\i line+}\par\par {\b Last?}\par {\i yes}\par\par }"
        Dim html As String = wizard.GetHtml(wizard.QuizTextBox.Text)
        wizard.Hide()

        Assert.Equal("<Question>Is 1 &lt; 2 &amp; 3?</Question>" &
                     "<Answer0>a</Answer0><Answer0>b</Answer0><Answer0>c</Answer0><Answer0>d</Answer0><Answer0>e</Answer0><Answer0>f</Answer0>" &
                     "<Question>Next?</Question><Answer1>oneline+</Answer1>" &
                     "<Question>Last?</Question><Answer2>yes</Answer2>", html)
    End Sub

    <Fact>
    Public Sub ChecklistMarksTheCheckedQuestions()
        NewEmptyQuiz()
        File.WriteAllText(UserProjectsFolder & "/tempques.txt", " 1|;One?*|* 2|;Two?*|* 3|;Three?*|*")
        Dim list As New Dbase()
        list.Show()
        list.lsv.Items(0).Checked = True
        list.lsv.Items(2).Checked = True
        list.btnSelected.PerformClick()

        Assert.True(FeedBack)
        Assert.Equal({True, False, True}, ItemSelected.Take(3))
        Assert.Equal(2, SelectedQuestion)
    End Sub
End Class
