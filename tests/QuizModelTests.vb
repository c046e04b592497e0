Public Class QuizModelTests
    <Fact>
    Public Sub AddedQuestionReadsBack()
        Dim quiz As New clsMCQuiz()
        Assert.True(quiz.Add("Capital of France?", {"Paris", "Rome", "Oslo"}, 0, New clsMCQuiz.structPicture))
        Assert.Equal(1, quiz.Count)
        Assert.Equal("Rome", quiz.Answers(0, 1))
        Assert.Equal(3, quiz.AnswerCount(0))
    End Sub
End Class
