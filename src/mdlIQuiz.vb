''' <summary>
''' The quiz interfaces that clsMCQuiz implements: IQuiz holds what any quiz type offers (its
''' exports and page options), IMCQuiz adds the multiple-choice questions, answers and images.
''' </summary>
Public Module mdlIQuiz

    ''' <summary>
    ''' A class implementing IQuiz must supply every member below. Each export returns a Boolean,
    ''' and SaveAsTemporaryHTML is the only one that takes no path, so its implementation chooses
    ''' the target itself.
    ''' </summary>
    Public Interface IQuiz
        ''' <summary>
        ''' This is read-only here, so code that holds the quiz as IQuiz can read Type but cannot
        ''' change it.
        ''' </summary>
        ReadOnly Property Type() As String
        Property ShowCorrectAnswer() As Boolean
        Property SoundOne() As String
        Property SoundTwo() As String
        Property TemplateVersion() As String
        Property TimeAllowed() As String
        Property Timeout() As Boolean
        Property UserPassword() As String
        Function SaveAsEBook(ByVal FilePath As String) As Boolean
        Function SaveAsEBookCollection(ByVal FilePath As String) As Boolean
        Function SaveAsEncryptedHTML(ByVal FilePath As String) As Boolean
        Function SaveAsHTML(ByVal FilePath As String) As Boolean
        Function SaveAsMHT(ByVal FilePath As String) As Boolean
        Function SaveAsPHP(ByVal FilePath As String) As Boolean
        Function SaveAsTemporaryHTML() As Boolean
    End Interface

    ''' <summary>
    ''' Because IMCQuiz inherits IQuiz, a variable typed IMCQuiz also reaches the export members,
    ''' and an implementing class has to provide both sets.
    ''' </summary>
    Public Interface IMCQuiz
        Inherits IQuiz
        ''' <summary>
        ''' The image argument uses the structure nested in clsMCQuiz, so this interface cannot be
        ''' used without that class. A call that leaves out WrittenAnswer passes False.
        ''' </summary>
        Function Add(ByVal Question As String, ByVal Answers() As String, ByVal CorrectAnswer As Integer, _
            ByVal ImageProperty As clsMCQuiz.structPicture, Optional ByVal WrittenAnswer As Boolean = False) As Boolean
        ''' <summary>
        ''' Unlike Add, this takes the answers as an untyped Array and the picture as separate file,
        ''' size, alignment and border values rather than as a structPicture.
        ''' </summary>
        Function SetQuizStatus(ByVal PresentQuestionNumber As Integer, ByVal PresentQuestion As String, ByVal PresentAnswers As Array, ByVal RightAnswer As Integer, _
            ByVal Written As Boolean, ByVal Picture As String, ByVal CurrentWidth As Integer, ByVal CurrentHeight As Integer, ByVal CurrentAlignment As Integer, ByVal CurrentBorder As String, ByVal Critical As Integer) As Boolean
        Function Open() As Boolean
        Function Save() As Boolean
        Function Delete(ByVal Index As Integer) As Boolean
        Function DeleteQuestion(ByVal CurrentQuestion As Integer) As Boolean
        Function SyncArrays(ByVal TotalNumberofQuestions As Integer) As Boolean
        Function RemoveWriteProtection() As Boolean
        Function ImageCharacteristics(ByVal feature As Integer, ByVal what As String) As Boolean
        ''' <summary>
        ''' Binary is passed ByRef, so an implementation can change the caller's variable as well as
        ''' return a string.
        ''' </summary>
        Function BinarytoString(ByRef Binary As String) As String
        Function DealWithQuestionExplanation(ByVal answerpic As String, ByVal type As Integer, ByVal QuestNum As Integer, ByVal Template As Integer) As String
        Function ScreenResolution() As String
        Function URLDecode(ByVal grumpy As Long, ByVal Text As String) As String
        Function makePlaytimeHTML(ByVal PrintPrepare As String) As String
        Function makeRevisionHTML(ByVal PrintPrepare As String) As String
        ''' <summary>
        ''' Both display methods fill a ListView that the caller owns, which ties the interface to
        ''' Windows Forms.
        ''' </summary>
        Sub DisplayEBookCollection(ByVal ListviewControl As ListView)
        Sub DisplayQuestionBank(ByVal ListviewControl As ListView)
        ''' <summary>
        ''' These properties take parameters, so they are read and set per question, as in
        ''' quiz.CorrectAnswer(i) = 2. Answers also takes an answer index.
        ''' </summary>
        Property Images(ByVal QuestionIndex As Integer) As clsMCQuiz.structPicture
        Property Answers(ByVal QuestionIndex As Integer, ByVal AnswerIndex As Integer) As String
        Property CorrectAnswer(ByVal QuestionIndex As Integer) As Integer
        Property Critical(ByVal QuestionIndex As Integer) As Integer
        Property WrittenAnswer(ByVal QuestionIndex As Integer) As Boolean
        ''' <summary>
        ''' AnswerCount and the two Count properties are read-only, so the counts can only change
        ''' through Add, Delete, DeleteQuestion or SyncArrays.
        ''' </summary>
        ReadOnly Property AnswerCount(ByVal QuestionIndex As Integer) As Integer
        ReadOnly Property Count() As Integer
        ReadOnly Property Count_NullBased() As Integer
        Property AdminPassword() As String
        Property AllowedTries() As Integer
        Property BackgroundColour() As String
        Property BackgroundImage() As String
        Property BrowserWindow() As clsMCQuiz.BrowserWindowSize
        Property CGILocation() As String
        Property ColourChangeOption() As Boolean
        Property Feedback() As Boolean
        Property FeedbackChoices() As String
        Property Filename() As String
        Property FloatingMenu() As Boolean
        Property FontColour() As String
        Property FontSize() As Integer
        Property FontStyle() As Boolean
        Property FontType() As String
        Property ImageAlignment() As Integer
        Property ImageBorder() As Boolean
        ''' <summary>
        ''' IsEncrypted is an Integer rather than a Boolean, so callers compare it with numbers.
        ''' </summary>
        Property IsEncrypted() As Integer
        Property Language() As String
        Property MelsalinMailer() As Boolean
        Property ModifiedQuiz() As Boolean
        Property QuizFeedback() As Boolean
        Property QuizType() As Integer
        Property Relocate() As Boolean
        Property RelocateLocation() As String
        Property SubmitResults() As Boolean
        Property SubmitResultsEMailAddress() As String
        Property TaskManager() As Boolean
    End Interface

End Module
