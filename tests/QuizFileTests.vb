''' <summary>
''' Save and Open of the .MCQuiz project file, driven without dialogs the way the program offers:
''' SaveOption 12 saves under the quiz title in the projects folder (SaveAsTemporaryHTML), and Open
''' with RandomisationSuccess False reads back UserProjectsFolder\temp.MCQuiz, the file Save writes
''' first (the reload after a failed randomise).
''' </summary>
Public Class QuizFileTests

    ''' <summary>A new quiz in a fresh projects folder, with the globals Save and Open use reset.</summary>
    Private Function NewQuiz(ByVal Title As String) As clsMCQuiz
        NewProjectsFolder()
        QuestionExplanation = Nothing : MultiAnswers = Nothing : AnsTips = Nothing : PropertiesImages = Nothing
        CGIMailerSet = False : DataBaseSaveOption = False : UnicodeEnabled = False
        m_ProgramType = ProgramType.Classic : ViewType = 2 : SaveOption = 12 : BackGroundWorkerSuccess = True
        MCQuizObj = New clsMCQuiz()
        MCQuizObj.QuizTitle = Title
        Return MCQuizObj
    End Function

    ''' <summary>Opens temp.MCQuiz into a new quiz object, as after a restart.</summary>
    Private Function Reopen() As clsMCQuiz
        MCQuizObj = New clsMCQuiz()
        RandomisationSuccess = False
        Assert.True(MCQuizObj.Open())
        Return MCQuizObj
    End Function

    <Fact>
    Public Sub SavedQuizOpensAsTyped()
        Dim quiz As clsMCQuiz = NewQuiz("Capitals")
        ' As the editor stores them: every answer row, blanks included; the correct mark 1-based.
        quiz.SetQuizStatus(1, "Capital of France?", {"Lyon", "Paris", "Nice", "", ""}, 2, False, Nothing, 0, 0, 1, "0", 0)
        quiz.SetQuizStatus(2, "Capital of Spain?", {"Madrid", "Rome", "Oslo", "Bern", "Porto"}, 5, False, Nothing, 0, 0, 1, "0", 0)
        quiz.SetQuizStatus(3, "Capital of Italy?", {"Rome", "", "", "", ""}, 1, True, Nothing, 0, 0, 1, "0", 0)
        quiz.m_Hints(1) = "Think of Real"
        AnsTips(0, 0) = "Not the capital"
        QuestionExplanation(0) = "Since 987."
        quiz.CGILocation = "http://www.example.org/cgi-bin/mail.pl"
        quiz.QuizModified = True
        Assert.True(quiz.Save())
        Assert.False(quiz.QuizModified)
        Assert.True(File.Exists(UserProjectsFolder & "/Capitals.MCQuiz"))

        quiz = Reopen()
        Assert.Equal("Capitals", quiz.QuizTitle)
        Assert.Equal(3, quiz.Count)
        Assert.Equal({"Capital of France?", "Capital of Spain?", "Capital of Italy?"}, quiz.m_Question)
        Assert.Equal({"Lyon", "Paris", "Nice"}, Enumerable.Range(0, quiz.AnswerCount(0)).Select(Function(j) quiz.Answers(0, j)))
        Assert.Equal(5, quiz.AnswerCount(1))
        Assert.Equal("Porto", quiz.Answers(1, 4))
        Assert.Equal(1, quiz.AnswerCount(2))
        Assert.Equal({2, 5, 1}, quiz.m_CorrectAnswer)
        Assert.Equal({False, False, True}, quiz.m_WrittenAnswer)
        Assert.Equal({"", "Think of Real", ""}, quiz.m_Hints)
        Assert.Equal("Not the capital", AnsTips(0, 0))
        Assert.Equal("Since 987.", QuestionExplanation(0))
        Assert.Equal("http://www.example.org/cgi-bin/mail.pl", quiz.CGILocation)
    End Sub

    <Fact>
    Public Sub BlankLastQuestionIsDroppedAndTheRestSaved()
        Dim quiz As clsMCQuiz = NewQuiz("Blank")
        quiz.SetQuizStatus(1, "One?", {"a", "b", "c", "", ""}, 1, False, Nothing, 0, 0, 1, "0", 0)
        quiz.SetQuizStatus(2, "Two?", {"d", "e", "f", "", ""}, 3, False, Nothing, 0, 0, 1, "0", 0)
        quiz.SetQuizStatus(3, "", {"x", "y", "", "", ""}, 1, False, Nothing, 0, 0, 1, "0", 0)
        Assert.True(quiz.Save())
        Assert.Equal({"One?", "Two?"}, Reopen().m_Question)
        Assert.Equal({1, 3}, MCQuizObj.m_CorrectAnswer)

        ' The autosave writer that the reload after a failed randomise reads has the same trim.
        MCQuizObj.SetQuizStatus(3, "question", {"x", "y", "", "", ""}, 1, False, Nothing, 0, 0, 1, "0", 0)
        Assert.True(MCQuizObj.EmergencySave())
        Assert.Equal({"One?", "Two?"}, Reopen().m_Question)
    End Sub

    <Fact>
    Public Sub FailedSaveKeepsTheChangesMarkedAndReleasesTheFile()
        Dim quiz As clsMCQuiz = NewQuiz("Planets")
        ' A ninth answer has no answer-tip slot, so both writers stop part-way.
        quiz.SetQuizStatus(1, "Largest planet?", {"Jupiter", "b", "c", "d", "e", "f", "g", "h", "i"}, 1, False, Nothing, 0, 0, 1, "0", 0)
        quiz.QuizModified = True
        AnswerNextMessageBox("OK")
        Assert.False(quiz.Save())
        Assert.True(quiz.QuizModified)
        File.Open(UserProjectsFolder & "/temp.MCQuiz", FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
        AnswerNextMessageBox("OK")
        Assert.False(quiz.EmergencySave())
        Assert.True(quiz.QuizModified)
        File.Open(UserProjectsFolder & "/temp.MCQuiz", FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

    <Fact>
    Public Sub HandMadeFileInTheDocumentedLayoutOpens()
        NewQuiz("Untitled")
        File.WriteAllText(UserProjectsFolder & "/temp.MCQuiz",
            "<?xml version=""1.0"" encoding=""utf-16""?>" &
            "<Quiz SavedOn=""01/31/2024 14:05:00""><QuizProperties>" &
            "<TemplateVersion>1.2</TemplateVersion><FeedbackChoices>0.0.0</FeedbackChoices><QuizTitle>Capitals</QuizTitle>" &
            "<ShowCorrectAnswer>False</ShowCorrectAnswer><SubmitResults>False</SubmitResults>" &
            "</QuizProperties><QuizElements>" &
            "<Question>What is the capital of France?*x*Paris has been the capital since 987.</Question>" &
            "<Question>Which of these are prime?*y*</Question>" &
            "<Hint>no</Hint><Hint>Think small</Hint>" &
            "<CorrectAnswer>2</CorrectAnswer><CorrectAnswer>1</CorrectAnswer>" &
            "<Answer0>Lyon*x*Not the capital</Answer0><Answer0>Paris</Answer0><Answer0>Marseille</Answer0>" &
            "<Answer1> 2+ </Answer1><Answer1>3</Answer1><Answer1>4</Answer1>" &
            "<WrittenAnswer>False</WrittenAnswer><WrittenAnswer>False</WrittenAnswer>" &
            "<Critical>0</Critical><Critical>0</Critical>" &
            "<ImageElement><ImageProperty>none</ImageProperty><ImageProperty>0</ImageProperty><ImageProperty>0</ImageProperty>" &
            "<ImageProperty>0</ImageProperty><ImageProperty>1</ImageProperty></ImageElement>" &
            "<ImageElement><ImageProperty>eiffel.jpg</ImageProperty><ImageProperty>200</ImageProperty><ImageProperty>150</ImageProperty>" &
            "<ImageProperty>0</ImageProperty><ImageProperty>1</ImageProperty></ImageElement>" &
            "</QuizElements></Quiz>", System.Text.Encoding.Unicode)

        Dim quiz As clsMCQuiz = Reopen()
        Assert.Equal("Capitals", quiz.QuizTitle)
        Assert.False(quiz.ShowCorrectAnswer)
        Assert.Equal({"What is the capital of France?", "Which of these are prime?"}, quiz.m_Question)
        Assert.Equal("Paris has been the capital since 987.", QuestionExplanation(0))
        Assert.Equal({False, True}, MultiAnswers.Take(2))
        Assert.Equal({"", "Think small"}, quiz.m_Hints)
        Assert.Equal({2, 1}, quiz.m_CorrectAnswer)
        Assert.Equal("Lyon", quiz.Answers(0, 0))
        Assert.Equal("Not the capital", AnsTips(0, 0))
        Assert.Equal("4", quiz.Answers(1, 2))
        ' The "+" that marks a correct answer is dropped with the spaces around it.
        Assert.Equal("2", quiz.Answers(1, 0))
        ' A picture missing from Resources/Images is dropped.
        Assert.Equal("none", quiz.Image(1).Path)
    End Sub
End Class
