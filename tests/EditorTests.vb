Imports System.Windows.Forms

''' <summary>
''' Writing a quiz in the main window: questions and answers typed into the editor, navigation,
''' go to, reorder, delete, randomise, the big editor and the edit menu. The window is shown (its
''' Load makes the answer rows) and only hidden at the end, never closed.
''' </summary>
Public Class EditorTests

    ''' <summary>A fresh main window on a fresh projects folder, as after the start.</summary>
    Private Shared Function Editor() As MultipleChoiceQuizMaker
        ' Each test gets a new projects folder, so files such as tempques.txt that an earlier test
        ' wrote there are not seen.
        NewProjectsFolder()
        ' The global resource manager is pointed at the program's resources in the assembly that
        ' holds mdlGlobals before the window is created.
        ResourcesManager = New System.Resources.ResourceManager("MC_Exam_Maker_Suite.Resources", GetType(mdlGlobals).Assembly)
        ' These global arrays are set back to Nothing so that no tips, multiple answers or
        ' explanations from an earlier test carry into this quiz.
        AnsTips = Nothing
        MultiAnswers = Nothing
        QuestionExplanation = Nothing
        Dim Main As New MultipleChoiceQuizMaker
        ' Showing the window runs its Load, which builds the answer rows that Box and Mark look up
        ' by name.
        Main.Show()
        Main.txtQuizTitle.Text = "Capitals"
        Return Main
    End Function

    Private Shared Function Box(ByVal Main As MultipleChoiceQuizMaker, ByVal Row As Integer) As RichTextBox
        ' Rows are numbered from 1, and a name with no matching control gives Nothing, which the
        ' answer-removal test checks for a removed row.
        Return CType(Main.panAnswers.Controls("txtAnswer_" & Row), RichTextBox)
    End Function

    Private Shared Function Mark(ByVal Main As MultipleChoiceQuizMaker, ByVal Row As Integer) As CheckBox
        ' Each check box shares its row number with the answer box beside it, so Mark(Main, n)
        ' ticks the answer in Box(Main, n).
        Return CType(Main.panAnswers.Controls("ckbAnswer_" & Row), CheckBox)
    End Function

    ''' <summary>Types a question and its answers, ticks the correct one and clicks Next.</summary>
    Private Shared Sub Write(ByVal Main As MultipleChoiceQuizMaker, ByVal Question As String, ByVal Correct As Integer, ByVal ParamArray Answers() As String)
        Main.txtQuestion.Text = Question
        For i As Integer = 0 To Answers.Length - 1
            ' Answers fill rows 1, 2, 3 and so on in order, so Correct is the 1-based row number
            ' of the right answer.
            Box(Main, i + 1).Text = Answers(i)
        Next
        Mark(Main, Correct).Checked = True
        ' Next stores the typed question and moves to a new empty one, which is why the first test
        ' sees question number 4 and an empty question field.
        Main.GoToNextQuestionButton()
    End Sub

    Private Shared Function MenuItem(ByVal Main As Form, ByVal ParamArray Path() As String) As MenuItem
        Dim Items As Menu.MenuItemCollection = Main.Menu.MenuItems
        Dim Item As MenuItem = Nothing
        For Each Name As String In Path
            ' The "&" access-key marks are removed and the text trimmed, so "&Edit" matches
            ' "Edit"; First throws when no item matches, which fails the test at the missing name.
            Item = Items.Cast(Of MenuItem).First(Function(m) m.Text.Replace("&", "").Trim() = Name)
            Items = Item.MenuItems
        Next
        Return Item
    End Function

    ''' <summary>The quiz France / Italy / Planet, correct answers 1 / 2 / 3.</summary>
    Private Shared Function ThreeQuestions() As MultipleChoiceQuizMaker
        ' After the three Write calls the editor stands on an empty fourth question.
        Dim Main As MultipleChoiceQuizMaker = Editor()
        Write(Main, "Capital of France?", 1, "Paris", "Rome", "Oslo")
        Write(Main, "Capital of Italy?", 2, "Paris", "Rome", "Oslo", "Bern")
        Write(Main, "Largest planet?", 3, "Mars", "Venus", "Jupiter")
        Return Main
    End Function

    <Fact>
    Public Sub TypedQuestionsAreKeptWithTheirAnswersAndCorrectMark()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            Assert.Equal(3, MCQuizObj.Count)
            ' Questions are indexed from 0 in the quiz object, so index 1 is the second question.
            Assert.Equal("Capital of Italy?", MCQuizObj.Question(1))
            ' Blank rows are not kept.
            Assert.Equal(4, MCQuizObj.AnswerCount(1))
            Assert.Equal("Bern", MCQuizObj.Answers(1, 3))
            ' CorrectAnswer keeps the 1-based row passed to Write: 1, 2 and 3.
            Assert.Equal({1, 2, 3}, {0, 1, 2}.Select(Function(q) MCQuizObj.CorrectAnswer(q)))
            Assert.Equal("4", Main.LblQuestionNumber.Text)
            Assert.Equal("", Main.txtQuestion.Text)
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub WrittenAnswerKeepsOnlyTheCorrectAnswerInTheFirstRow()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            ' GoToSelectedQuestion takes a 1-based number, so 3 is the planet question at index 2.
            Main.GoToSelectedQuestion(3)
            ' After the written-answer switch only the correct answer is kept, in row 1: Jupiter
            ' was in row 3, so CorrectAnswer becomes 1 and row 2 is hidden.
            Main.rbYes.PerformClick()
            Assert.True(MCQuizObj.WrittenAnswer(2))
            Assert.Equal("Jupiter", Box(Main, 1).Text)
            Assert.Equal(1, MCQuizObj.CorrectAnswer(2))
            Assert.False(Box(Main, 2).Visible)
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub RemovingTheLastAnswerRowMovesOnlyItsOwnCorrectMark()
        Dim Main As MultipleChoiceQuizMaker = Editor()
        Try
            Main.txtQuestion.Text = "Capital of Austria?"
            ' Only rows 1 to 5 are filled before AddAnswerButton, and row 6 is used only after it,
            ' so a sixth row must be added before it can take text.
            For Each Row As Integer In {1, 2, 3, 4, 5}
                Box(Main, Row).Text = "City " & Row
            Next
            Main.AddAnswerButton()
            Box(Main, 6).Text = "Vienna"
            Mark(Main, 6).Checked = True
            ' AddAnswerButton is called as a method, but RemoveAnswerButton is a control clicked
            ' with PerformClick.
            Main.RemoveAnswerButton.PerformClick()
            ' The removed row was the correct one: the first answer takes its place.
            Assert.Null(Box(Main, 6))
            Assert.Equal(5, MCQuizObj.AnswerCount(0))
            Assert.Equal(1, MCQuizObj.CorrectAnswer(0))
            Assert.True(Mark(Main, 1).Checked)

            ' The row before the removed one keeps its mark.
            Main.AddAnswerButton()
            Box(Main, 6).Text = "Graz"
            Mark(Main, 5).Checked = True
            Main.RemoveAnswerButton.PerformClick()
            ' Row 5 was marked, not the removed row 6, so the correct answer stays 5.
            Assert.Equal(5, MCQuizObj.CorrectAnswer(0))
            Assert.True(Mark(Main, 5).Checked)
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub NavigationShowsEachQuestionWithItsNumberAndKeepsEdits()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            Main.GoToFirstQuestionButton()
            Assert.Equal("Capital of France?", Main.txtQuestion.Text)
            Assert.Equal("1", Main.LblQuestionNumber.Text)
            Main.GoToNextQuestionButton()
            Assert.Equal("Capital of Italy?", Main.txtQuestion.Text)
            Assert.True(Mark(Main, 2).Checked)
            ' An answer of a stored question changed in the editor is kept.
            Box(Main, 4).Text = "Milan"
            ' Milan was typed while on question 2 and is stored when the editor leaves it;
            ' Answers(1, 3) is row 4 of that question.
            Main.GoToLastQuestionButton()
            Assert.Equal("Largest planet?", Main.txtQuestion.Text)
            Assert.Equal("3", Main.LblQuestionNumber.Text)
            Assert.Equal("Milan", MCQuizObj.Answers(1, 3))
            Main.GoToPreviousQuestionButton()
            Assert.Equal("Capital of Italy?", Main.txtQuestion.Text)
            Assert.Equal("2", Main.LblQuestionNumber.Text)
            Assert.Equal("Milan", Box(Main, 4).Text)
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub OpenThatLoadsNothingKeepsTheQuizAndItsChangesMarked()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            ' Yes to "Save your changes...?" returns from the open without loading a file.
            MCQuizObj.m_QuizModifed = True
            ' The next message box is answered with Yes, so the test does not wait for a user.
            AnswerNextMessageBox("Yes")
            Main.OpenQuizButton()
            ' Nothing was loaded or saved, so the modified flag and the three questions are left
            ' as they were.
            Assert.True(MCQuizObj.m_QuizModifed)
            Assert.Equal(3, MCQuizObj.Count)
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub GoToOpensTheQuestionPickedInTheList()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            ' The list file as the Go to button writes it.
            File.WriteAllText(UserProjectsFolder & "/tempques.txt", " 1|;Capital of France?*|* 2|;Capital of Italy?*|* 3|;Largest planet?*|*" & vbCrLf)
            Dim Finder As New QuestionFinder
            Finder.Show()
            Assert.Equal(3, Finder.lsv.Items.Count)
            Assert.Equal("Capital of Italy?", Finder.lsv.Items(1).SubItems(1).Text)
            Finder.lsv.Items(1).Selected = True
            FeedBack = False
            ' OK sets FeedBack to True and leaves the 0-based index of the picked row in
            ' SelectedQuestion: 1 for the second row.
            Finder.btnGoTo.PerformClick()
            Assert.True(FeedBack)
            Assert.Equal(1, SelectedQuestion)
            ' The button handler goes on with the 1-based number.
            Main.GoToSelectedQuestion(SelectedQuestion + 1)
            Assert.Equal("Capital of Italy?", Main.txtQuestion.Text)
            Assert.Equal("Rome", Box(Main, 2).Text)
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub MovingAQuestionUpTakesAllItsAnswerTipsAlong()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            ' AnsTips is indexed as (answer, question): (7, 2) is the tip of the eighth answer of
            ' the third question.
            AnsTips(7, 2) = "eighth tip"
            AnsTips(0, 2) = "first tip"
            File.WriteAllText(UserProjectsFolder & "/tempques.txt", " 1|;Capital of France?*|* 2|;Capital of Italy?*|* 3|;Largest planet?*|*" & vbCrLf)
            Dim Mover As New MoveQuestions
            Mover.Show()
            Mover.lsv.Items(2).Selected = True
            ' Button1 is clicked with the third row selected, then btnSelected; after both the
            ' quiz has the planet question second.
            Mover.Button1.PerformClick()
            Mover.btnSelected.PerformClick()
            Assert.Equal({"Capital of France?", "Largest planet?", "Capital of Italy?"}, MCQuizObj.m_Question)
            ' The correct answer 3 moves with its question from index 2 to index 1.
            Assert.Equal(3, MCQuizObj.CorrectAnswer(1))
            Assert.Equal("first tip", AnsTips(0, 1))
            Assert.Equal("eighth tip", AnsTips(7, 1))
            ' Slot 2 now holds the tips of the Italy question, for which none were set.
            Assert.Null(AnsTips(7, 2))
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub DeletingQuestionsKeepsTheOthers()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            ' From the middle: the next question moves into its place and the last one stays.
            Main.GoToSelectedQuestion(2)
            Main.DeleteQuestionButton()
            Assert.Equal({"Capital of France?", "Largest planet?"}, MCQuizObj.m_Question)
            Assert.Equal(3, MCQuizObj.CorrectAnswer(1))
            ' The editor now shows the question that moved into the deleted one's place, with its
            ' answers.
            Assert.Equal("Largest planet?", Main.txtQuestion.Text)
            Assert.Equal("Jupiter", Box(Main, 3).Text)

            ' The last one: the view goes back to the one before.
            Main.DeleteQuestionButton()
            Assert.Equal(1, MCQuizObj.Count)
            Assert.Equal("Capital of France?", Main.txtQuestion.Text)
            Assert.Equal("1", Main.LblQuestionNumber.Text)

            ' The only one: a new window with an empty quiz takes over.
            Main.DeleteQuestionButton()
            Assert.Equal(-1, MCQuizObj.Count)
            ' Deleting the only question opens a new main window, the last one in OpenForms; it is
            ' hidden like the others rather than closed.
            Dim Fresh As MultipleChoiceQuizMaker = Application.OpenForms.OfType(Of MultipleChoiceQuizMaker).Last()
            Assert.NotSame(Main, Fresh)
            Assert.Equal("", Fresh.txtQuestion.Text)
            Fresh.Hide()
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteQuestionShiftsThePictureWithItsBorder()
        Dim Quiz As New clsMCQuiz
        AnsTips = Nothing
        MultiAnswers = Nothing
        QuestionExplanation = Nothing
        For q As Integer = 1 To 3
            ' The tenth argument gives 1, 11 and 21 for questions 1 to 3; after question 2 is
            ' deleted, the question at index 1 has picture p3.gif and border 21, so both moved
            ' together.
            Quiz.SetQuizStatus(q, "Q" & q, {"a", "b"}, 1, False, "p" & q & ".gif", 100, 80, 1, CStr(q * 10 - 9), 0)
        Next
        ' DeleteQuestion takes a 1-based number here, so Q2 goes and Q1 and Q3 are kept.
        Quiz.DeleteQuestion(2)
        Assert.Equal({"Q1", "Q3"}, Quiz.m_Question)
        Assert.Equal("p3.gif", Quiz.Image(1).Path)
        Assert.Equal(21, Quiz.Image(1).Border)
    End Sub

    <Fact>
    Public Sub ShufflesKeepEachCorrectAnswerAndTipWithItsAnswer()
        Dim Quiz As New clsMCQuiz
        AnsTips = Nothing
        MultiAnswers = Nothing
        QuestionExplanation = Nothing
        Dim Texts As New List(Of String())
        For q As Integer = 0 To 5
            ' Answer texts run from "q0a0" to "q5a7", and the correct answer is q + 1, so the
            ' correct text of question q is Texts(q)(q).
            Dim Answers() As String = Enumerable.Range(0, 8).Select(Function(a) "q" & q & "a" & a).ToArray()
            Texts.Add(Answers)
            Quiz.SetQuizStatus(q + 1, "Q" & q, Answers, q + 1, False, Nothing, 0, 0, 1, "0", 0)
            For a As Integer = 0 To 7
                ' Each tip is built from its answer's text, so after shuffling, the tip beside an
                ' answer can be checked against that answer.
                AnsTips(a, q) = "tip of " & Answers(a)
            Next
        Next

        ' Answers and questions are shuffled in five rounds, and every round is checked.
        For Round As Integer = 1 To 5
            Quiz.RandomiseAnswers(0)
            Quiz.RandomiseQuestions(0)
            Assert.True(RandomisationSuccess)
            For q As Integer = 0 To 5
                ' The question text, such as "Q3", gives the question's first index, even after it
                ' has moved.
                Dim Own As Integer = CInt(Quiz.Question(q).Substring(1))
                ' Both lists are sorted first, so only the set of answers is compared and not
                ' their order.
                Assert.Equal(Texts(Own).OrderBy(Function(t) t), Enumerable.Range(0, 8).Select(Function(a) Quiz.Answers(q, a)).OrderBy(Function(t) t))
                ' CorrectAnswer is 1-based, so 1 is taken away to index the answer.
                Assert.Equal(Texts(Own)(Own), Quiz.Answers(q, Quiz.CorrectAnswer(q) - 1))
                For a As Integer = 0 To 7
                    Assert.Equal("tip of " & Quiz.Answers(q, a), AnsTips(a, q))
                Next
            Next
        Next
    End Sub

    <Fact>
    Public Sub BigEditorInsertsASymbolAndReportsOkOrCancel()
        Dim Big As New FrmBigEdit
        Big.Show()
        Big.TextBox1.Text = "x 2"
        ' The caret goes after "x", so inserting "²" gives "x² 2".
        Big.TextBox1.SelectionStart = 1
        Big.SymbolBox.SelectedItem = "²"
        Big.btnInsert.PerformClick()
        Assert.Equal("x² 2", Big.TextBox1.Text)
        FeedBack = False
        Big.btnOK.PerformClick()
        Assert.True(FeedBack)
        ' A new editor is used for the Cancel case, which must set FeedBack back to False.
        Big = New FrmBigEdit
        Big.Show()
        Big.btnCancel.PerformClick()
        Assert.False(FeedBack)
    End Sub

    <Fact>
    Public Sub EditMenuCutsCopiesPastesAndUndoesInTheFocusedField()
        Dim Main As MultipleChoiceQuizMaker = Editor()
        Try
            Box(Main, 2).Text = "Rome"
            ' The Edit menu acts on the active control, so the test sets it before each command;
            ' Undo brings back the cut text.
            Main.ActiveControl = Box(Main, 2)
            Box(Main, 2).SelectAll()
            MenuItem(Main, "Edit", "Cut").PerformClick()
            Assert.Equal("", Box(Main, 2).Text)
            MenuItem(Main, "Edit", "Undo").PerformClick()
            Assert.Equal("Rome", Box(Main, 2).Text)
            Box(Main, 2).SelectAll()
            MenuItem(Main, "Edit", "Copy").PerformClick()
            ' The copied "Rome" is pasted into the question field once it is the active control.
            Main.ActiveControl = Main.txtQuestion
            MenuItem(Main, "Edit", "Paste").PerformClick()
            Assert.Equal("Rome", Main.txtQuestion.Text)
        Finally
            Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub NewQuizEmptiesTheEditorInTheSameWindow()
        Dim Main As MultipleChoiceQuizMaker = ThreeQuestions()
        Try
            ' An unmodified quiz asks nothing before it is cleared.
            MCQuizObj.m_QuizModifed = False
            ' New clears the quiz in the same window: no new window is opened, the count is -1,
            ' and the question number starts again at 1.
            MenuItem(Main, "File", "New").PerformClick()
            Assert.False(Main.IsDisposed)
            Assert.Same(Main, Application.OpenForms.OfType(Of MultipleChoiceQuizMaker).Last())
            Assert.Equal(-1, MCQuizObj.Count)
            Assert.Equal("", Main.txtQuestion.Text)
            Assert.Equal("", Box(Main, 1).Text)
            Assert.Equal("1", Main.LblQuestionNumber.Text)
        Finally
            Main.Hide()
        End Try
    End Sub

End Class
