Imports System.Windows.Forms

''' <summary>
''' File ▸ Print writes the quiz to print.rtf, which frmPrinter shows and prints; Edit the HTML Quiz
''' Template shows the user's template in frmViewTemplate, and the saved template is what the next
''' page is built from. Both menu handlers end in ShowDialog, so the tests take their steps up to it.
''' </summary>
Public Class PrintTests

    Private Shared Sub Write(ByVal Main As MultipleChoiceQuizMaker, ByVal Question As String, ByVal ParamArray Answers() As String)
        Main.txtQuestion.Text = Question
        For i As Integer = 0 To Answers.Length - 1
            CType(Main.panAnswers.Controls("txtAnswer_" & (i + 1)), RichTextBox).Text = Answers(i)
        Next
        CType(Main.panAnswers.Controls("ckbAnswer_1"), CheckBox).Checked = True
    End Sub

    <Fact>
    Public Sub PrintWritesTheTypedQuizToPrintRtfAndThePrinterFormShowsIt()
        NewProjectsFolder()
        ResourcesManager = New System.Resources.ResourceManager("MC_Exam_Maker_Suite.Resources", GetType(mdlGlobals).Assembly)
        AnsTips = Nothing : MultiAnswers = Nothing : QuestionExplanation = Nothing
        Dim Main As New MultipleChoiceQuizMaker
        Main.Show()
        Try
            Main.txtQuizTitle.Text = "Capitals"
            Write(Main, "Capital of France?", "Paris", "Lyon")
            Main.GoToNextQuestionButton()
            ' The second question is still only on the screen when Print is chosen.
            Write(Main, "Capital of Italy?", "Rome", "Milan")

            ' mnuIPrint_Click up to its ShowDialog.
            CurrentQuizObject = MCQuizObj
            Main.GetQuizStatus()
            SaveOption = 50
            Main.RichTextBox1.Text = MCQuizObj.makeHTML("")
            SaveOption = 0
            Assert.True(ReleaseMe)
            Main.RichTextBox1.SaveFile(UserProjectsFolder & "\" & "print.rtf")

            Assert.StartsWith("{\rtf", File.ReadAllText(UserProjectsFolder & "/print.rtf"))
            Dim Printer As New frmPrinter
            Printer.Show()
            For Each Line As String In {"Capitals", "1. Capital of France?", "a) Paris", "b) Lyon", "2. Capital of Italy?", "a) Rome", "b) Milan"}
                Assert.Contains(Line, Printer.RichTextBox1.Text)
            Next
            Printer.Close()
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub TemplateViewHoldsTheMarkersAndTheSavedEditBuildsTheNextPage()
        NewProjectsFolder()
        MCQuizObj = New clsMCQuiz()
        CurrentQuizObject = MCQuizObj
        With MCQuizObj
            .QuizTitle = "Capitals"
            .m_Question = {"Capital of France?"}
            .m_Answers = {New clsMCQuiz.structAnswer() {New clsMCQuiz.structAnswer With {.Answer = "Paris"}}}
            .m_CorrectAnswer = {1}
            .m_WrittenAnswer = {False}
            .m_Critical = {0}
            .m_Hints = {""}
        End With
        MultiAnswers = {False} : AnsTips = Nothing : QuestionExplanation = Nothing : PropertiesImages = Nothing
        SQClassic = False : SCORM = False : SaveOption = 0

        ' mnuIEditHTMLTemplate_Click up to its ShowDialog.
        Dim View As New frmViewTemplate
        View.TextBox1.Text = MCQuizObj.makeSinglePageHTML("Edit2")
        View.Show()
        ' Anchors 21 and 23 become the question count and the question data.
        For Each Marker As String In {"//<!--ANCHOR#21-->", "//<!--ANCHOR#23-->", "var PMatching=1;", "//<!--TEXT#"}
            Assert.Contains(Marker, View.TextBox1.Text)
        Next
        ' Save writes the text to EXAMTemplate.html in the Templates folder its dialog opens on.
        View.TextBox1.Text = View.TextBox1.Text.Replace("<head>", "<head><!--edited-->")
        File.WriteAllText(UserProjectsFolder & "\Templates\EXAMTemplate.html", View.TextBox1.Text)
        View.Close()

        SaveOption = 1
        Dim Page As String = MCQuizObj.makeSinglePageHTML("hallo")
        SaveOption = 0
        Assert.Contains("<head><!--edited-->", Page)
        Assert.Contains("var SIZE=1;", Page)
        Assert.DoesNotContain("ANCHOR#21", Page)
    End Sub
End Class
