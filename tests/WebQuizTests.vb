''' <summary>
''' The web quiz: makeHTML and makeSinglePageHTML fill the templates the first-run set-up wrote,
''' and Save as HTML copies the page beside the chosen path.
''' </summary>
Public Class WebQuizTests

    ''' <summary>
    ''' Builds one structAnswer per text, sized by UBound so the length equals the number of texts.
    ''' With no texts UBound is -1 and the array is empty.
    ''' </summary>
    Private Shared Function Answers(ParamArray Texts() As String) As clsMCQuiz.structAnswer()
        Dim list(UBound(Texts)) As clsMCQuiz.structAnswer
        For i As Integer = 0 To UBound(Texts)
            list(i).Answer = Texts(i)
        Next
        Return list
    End Function

    ''' <summary>Three questions: one choice, two correct choices ("*C*" tip), a written answer.</summary>
    Private Function ThreeQuestions() As clsMCQuiz
        NewProjectsFolder()
        MCQuizObj = New clsMCQuiz()
        CurrentQuizObject = MCQuizObj
        With MCQuizObj
            .QuizTitle = "Capitals"
            .m_Question = {"Capital of France?", "Which are prime?", "Capital of Italy?"}
            .m_Answers = {Answers("Lyon", "Paris", "Nice"), Answers("2", "3", "4"), Answers("Rome")}
            ' Correct answers are 1-based: 2 names Paris, the second answer, which the page writes
            ' as right[0]="b".
            .m_CorrectAnswer = {2, 1, 1}
            .m_WrittenAnswer = {False, False, True}
            .m_Critical = {0, 0, 0}
            .m_Hints = {"", "Think small", ""}
        End With
        MultiAnswers = {False, True, False}
        ' Eight answer slots (0–7) for each of the three questions. The *C* tip in AnsTips(1, 1),
        ' the second answer of the second question, marks it correct too, so right[1] becomes
        ' "ab": a comes from m_CorrectAnswer 1 and b from the tip.
        ReDim AnsTips(7, 2)
        AnsTips(1, 1) = "*C*"
        QuestionExplanation = {"Since 987.", "", ""}
        PropertiesImages = Nothing
        ' These program globals carry over from other tests, so each is set here before a page is
        ' built.
        SQClassic = False : SCORM = False : ReleaseMe = True : BackGroundWorkerSuccess = True
        SaveOption = 1
        Return MCQuizObj
    End Function

    <Fact>
    Public Sub MultiQuestionPageHoldsEveryQuestionAndTheAnswersItScoresWith()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        m_ProgramType = 1
        Dim page As String = quiz.makeHTML("hallo")

        Assert.True(ReleaseMe)
        ' makeHTML also writes temp.html in the projects folder, and that file is expected to
        ' begin with the returned page.
        Assert.StartsWith(page, File.ReadAllText(UserProjectsFolder & "\temp.html"))
        Assert.Contains("<TITLE>Capitals</TITLE>", page)
        ' The numeric answers are matched together with their surrounding > and space-< so stray
        ' digits elsewhere in the page cannot satisfy the check.
        For Each text As String In {"Capital of France?", "Which are prime?", "Capital of Italy?", "Lyon", "Paris", "Nice", ">2 <", ">3 <", ">4 <"}
            Assert.Contains(text, page)
        Next
        Assert.Contains("right[0]=""b"";", page)
        Assert.Contains("right[1]=""ab"";", page)
        Assert.Contains("written[2]=""Rome"";", page)
        Assert.Contains("expl[0]=""Since 987."";", page)
        Assert.Contains("var question=3;", page)
        ' Every marker is filled or removed.
        Assert.DoesNotContain("ANCHOR#", page.Replace("<!--ANCHOR-SCORM-->", "").Replace("<!--ANCHOR#46-->", ""))
        Assert.DoesNotContain("TEXT#", page)
        Assert.DoesNotContain("BROWSERCHECK", page)
        Assert.DoesNotContain("//**Red", page)
    End Sub

    <Fact>
    Public Sub SingleQuestionPageCarriesEveryQuestionAsData()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        m_ProgramType = 2
        Dim page As String = quiz.makeSinglePageHTML("hallo")

        Assert.True(ReleaseMe)
        Assert.Contains("var SIZE=3;", page)
        Assert.Contains("Q[0]=""Capital of France? """, page)
        Assert.Contains("right[1]=""ab"";", page)
        Assert.Contains("written[2]=""Rome"";", page)
        ' All three answers of question 0 appear as one JavaScript array, in their stored order.
        Assert.Contains("atext[0]=new Array(""Lyon"",""Paris"",""Nice"");", page)
        Assert.DoesNotContain("TEXT#", page)
    End Sub

    <Fact>
    Public Sub SaveResultsButtonFollowsTheSaveToFileSwitch()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        m_ProgramType = 1
        SaveToFileOption = True
        Dim page As String = quiz.makeHTML("hallo")
        ' Switched back before the second call, which covers the off case.
        SaveToFileOption = False
        Assert.Contains("r+="" <input type='button' value='Save Results' onClick='saveResults();'>"";", page)
        Assert.DoesNotContain("onClick='saveResults();'", quiz.makeHTML("hallo"))
    End Sub

    <Fact>
    Public Sub ScormCallsAreInThePageOnlyWithScorm()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        m_ProgramType = 2
        Assert.DoesNotContain("LMSInitialize", quiz.makeSinglePageHTML("hallo"))
        SCORM = True
        Dim page As String = quiz.makeSinglePageHTML("hallo")
        ' Reset before the asserts so a failure cannot leave SCORM on for other tests.
        SCORM = False
        Assert.Contains("scormAPI.LMSInitialize('');", page)
        Assert.Contains("scormAPI.LMSSetValue('cmi.core.score.raw',''+per);", page)
        Assert.Contains("scormAPI.LMSFinish('');", page)
    End Sub

    <Fact>
    Public Sub BrowserCheckNeedsAllTwelveMarkers()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        Dim page As String = ""
        ' Builds the six pairs 1–2, 3–4 … 11–12, each enclosing the line full plus its odd number.
        ' Removing #7 below breaks one pair, and BrowserConfig then returns failure.
        For n As Integer = 1 To 11 Step 2
            page &= "//<!--BROWSERCHECK#" & n & "-->" & vbCrLf & "full" & n & vbCrLf & "//<!--BROWSERCHECK#" & (n + 1) & "-->" & vbCrLf
        Next
        Assert.Equal("failure", quiz.BrowserConfig(page.Replace("//<!--BROWSERCHECK#7-->", "")))

        ' Without Timeout every block is replaced and only the empty doit stub is left. With
        ' Timeout the block text stays and only the markers go.
        quiz.Timeout = False
        Dim plain As String = quiz.BrowserConfig(page)
        Assert.Contains("function doit(){return;}", plain)
        Assert.DoesNotContain("full", plain)
        quiz.Timeout = True
        Dim timed As String = quiz.BrowserConfig(page)
        Assert.Contains("full11", timed)
        Assert.DoesNotContain("BROWSERCHECK", timed)
    End Sub

    <Fact>
    Public Sub SecurityScriptGetsPasswordsAndTries()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        quiz.AllowedTries = 2
        PasswordUser = "secret" : PasswordAdmin = "admin"
        Dim page As String = "<head><!--ANCHOR#100--></head>"
        ' Restrictor changes the string passed to it, so it must take it ByRef. AllowedTries 2
        ' comes out as var Amber= 2;.
        quiz.Restrictor(page)
        ' Cleared before the asserts so a failure cannot leave the passwords set for other tests.
        PasswordUser = "" : PasswordAdmin = ""
        Assert.Contains("var Red=""secret"";", page)
        Assert.Contains("var Yellow=""admin"";", page)
        Assert.Contains("var Amber= 2;", page)
        Assert.Matches("var checkup='MCQM\d+';", page)
    End Sub

    <Fact>
    Public Sub SaveAsHtmlWritesThePageWithItsImagesBesideTheChosenPath()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        m_ProgramType = 2
        Dim folder As String = UserProjectsFolder & "/export"
        Directory.CreateDirectory(folder)
        ' SaveAsHTML writes the page at the chosen path and copies the Resources images and sounds
        ' into the folder beside it.
        Assert.True(quiz.SaveAsHTML(folder & "/Capitals.html"))
        Assert.True(BackGroundWorkerSuccess)
        Assert.Contains("var SIZE=3;", File.ReadAllText(folder & "/Capitals.html"))
        Assert.True(File.Exists(folder & "/Resources/Images/correct.gif"))
        Assert.True(File.Exists(folder & "/Resources/Sounds/tt.wav"))
    End Sub
End Class
