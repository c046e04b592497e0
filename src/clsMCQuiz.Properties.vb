Imports MC_Exam_Maker_Suite.mdlIQuiz


Partial Public Class clsMCQuiz
    'Member Variables

    Public Property PartialMatching() As Boolean
        Get                         'Partial Matching
            PartialMatching = m_PartialMatching
        End Get
        Set(ByVal NewValue As Boolean)
            m_PartialMatching = NewValue
        End Set
    End Property

    ''' <summary>
    ''' This returns the Boolean default of False.
    ''' </summary>
    Public Function [Print]() As Boolean
        'It should be noted that this function will not print under any circumstance
    End Function

    Public Property Question(ByVal QuestionIndex As Integer) As String
        Get                         'Questions
            Question = m_Question(QuestionIndex)
        End Get
        Set(ByVal NewValue As String)
            m_Question(QuestionIndex) = NewValue
        End Set
    End Property

    Public Property Hints(ByVal QuestionIndex As Integer) As String
        Get                     'Answer Tips
            Hints = m_Hints(QuestionIndex)
        End Get
        Set(ByVal NewValue As String)
            m_Hints(QuestionIndex) = NewValue
        End Set
    End Property

    Public Property QuizTitle() As String
        Get                         'Quizs Title
            QuizTitle = m_QuizTitle
        End Get
        Set(ByVal NewValue As String)
            m_QuizTitle = NewValue
        End Set
    End Property

    Public Sub RandomiseAnswers(Optional ByVal Method As Integer = 0)
        'This function Randomises the answers
        Dim CycleMax As Integer
        Dim QuestionLoop, AnswerLoop, NumAnswers As Integer
        Dim TempAnswer, CorrectAnswer As String
        Try                                 'Attempt the Randomisation
            For QuestionLoop = 0 To Count - 1
                'before randomising the answers check and store the correct answer's contents
                NumAnswers = AnswerCount(QuestionLoop)
                ' Correct answers are stored 1-based, so a stored value of 3 reads slot 2. The
                ' text is captured before shuffling so its new slot can be found afterwards.
                CorrectAnswer = Answers(QuestionLoop, Me.CorrectAnswer(QuestionLoop) - 1)
                'randomise the answers to a question
                For CycleMax = 0 To NumAnswers - 1
                    'Select a Random Answer to Swap with the Current Answer
                    AnswerLoop = GetRandomNumber(0, NumAnswers - 1)
                    TempAnswer = Answers(QuestionLoop, CycleMax)
                    'Move Answers
                    Answers(QuestionLoop, CycleMax) = Answers(QuestionLoop, AnswerLoop)
                    Answers(QuestionLoop, AnswerLoop) = TempAnswer
                    'Move their Explanations
                    TempAnswer = AnsTips(CycleMax, QuestionLoop)
                    AnsTips(CycleMax, QuestionLoop) = AnsTips(AnswerLoop, QuestionLoop)
                    AnsTips(AnswerLoop, QuestionLoop) = TempAnswer
                Next
                'after randomising all of the answers for a question
                'check the position of the old correct answer and
                'store its new index in the correct answer array
                For CycleMax = 0 To NumAnswers - 1
                    ' Answers are matched by their text, so if two options in one question share
                    ' the same text, the correct answer moves to the last matching slot.
                    If Answers(QuestionLoop, CycleMax) = CorrectAnswer Then
                        ' This converts the 0-based slot back to the 1-based value, so slot 0 is
                        ' stored as 1.
                        Me.CorrectAnswer(QuestionLoop) = CycleMax + 1
                    End If
                Next
            Next
            RandomisationSuccess = True
        Catch
            ' Swaps made before the exception are not undone, so the questions already shuffled
            ' keep their new order.
            RandomisationSuccess = False
        End Try
    End Sub

    Public Sub RandomiseQuestions(Optional ByVal Method As Integer = 0)
        'This function Randomises the questions
        Dim LBound, UBound As Integer
        Dim CycleMax As Integer
        Dim SwapTarget As Integer
        Dim RandGen As New System.Random()
        Dim TempString As Object
        Dim TempVariant As Object
        Dim TempBoolean As Boolean
        Dim TempPicture As New structPicture
        Dim AnsCycle As Integer
        Dim HighQuestionConst As Integer
        HighQuestionConst = 7
        'Set the Lower and Upper bounds
        LBound = m_Question.GetLowerBound(0)
        UBound = m_Question.GetUpperBound(0)

        Try
            'Jump into Random Number Generation Algorithum
            For CycleMax = UBound To (LBound + 1) Step -1
                ' With a lower bound of 0 and CycleMax 4, the target falls between 0 and 4
                ' inclusive, so an element can stay where it is.
                SwapTarget = (LBound + RandGen.Next(CycleMax + 1))

                'Swap Questions
                TempString = m_Question(CycleMax)
                m_Question(CycleMax) = m_Question(SwapTarget)
                m_Question(SwapTarget) = TempString
                'Swap Explanations
                TempString = QuestionExplanation(CycleMax)
                QuestionExplanation(CycleMax) = QuestionExplanation(SwapTarget)
                QuestionExplanation(SwapTarget) = TempString
                'Swap Answers
                TempVariant = m_Answers(CycleMax)
                m_Answers(CycleMax) = m_Answers(SwapTarget)
                m_Answers(SwapTarget) = TempVariant
                'Swap Answer Explanations
                For AnsCycle = 0 To HighQuestionConst
                    TempString = AnsTips(AnsCycle, CycleMax)
                    AnsTips(AnsCycle, CycleMax) = AnsTips(AnsCycle, SwapTarget)
                    AnsTips(AnsCycle, SwapTarget) = TempString
                Next
                'Swap Multi Answer Status
                TempBoolean = MultiAnswers(CycleMax)
                MultiAnswers(CycleMax) = MultiAnswers(SwapTarget)
                MultiAnswers(SwapTarget) = TempBoolean
                'Swap Correct Answer
                TempVariant = m_CorrectAnswer(CycleMax)
                m_CorrectAnswer(CycleMax) = m_CorrectAnswer(SwapTarget)
                m_CorrectAnswer(SwapTarget) = TempVariant
                'Swap Written Answer Status
                TempVariant = m_WrittenAnswer(CycleMax)
                m_WrittenAnswer(CycleMax) = m_WrittenAnswer(SwapTarget)
                m_WrittenAnswer(SwapTarget) = TempVariant
                'Swap Image Data
                TempVariant = m_Images(CycleMax)
                m_Images(CycleMax) = m_Images(SwapTarget)
                m_Images(SwapTarget) = TempVariant
                'Swap IRB (Hints)
                TempString = m_Hints(CycleMax)
                m_Hints(CycleMax) = m_Hints(SwapTarget)
                m_Hints(SwapTarget) = TempString
                'Swap Critical Status
                TempVariant = m_Critical(CycleMax)
                m_Critical(CycleMax) = m_Critical(SwapTarget)
                m_Critical(SwapTarget) = TempVariant
            Next
            RandomisationSuccess = True
        Catch
            RandomisationSuccess = False
        End Try
    End Sub

    ''' <summary>
    ''' This returns False, the Boolean default.
    ''' </summary>
    Public Function RemoveFromEBookCollection(ByVal QuizIndex As Integer) As Boolean
        'This quiz cannot be removed from the eBook collection
    End Function

    Public Function RemoveFromQuestionBank(ByVal QuizIndex As Integer) As Boolean
        'This quiz cannot be removed from the question bank
    End Function

    Public Function ReOrder(ByVal OldIndex As Integer, ByVal NewIndex As Integer) As Boolean
        'This quiz cannot be re-ordered in the question bank
    End Function

    Public Sub RestoreDefaultValues()
        'can't restore nothing can it!
    End Sub

    Public Property RestrictAccess() As Boolean
        Get                         'Access Restriction
            RestrictAccess = m_RestrictAccess
        End Get
        Set(ByVal NewValue As Boolean)
            m_RestrictAccess = NewValue
        End Set
    End Property

End Class
