Imports mdlIQuiz.IMCQuiz
Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    'public variable which holds the export path.
    Public ExportPath As String
    Dim totalFiles As Integer
    Dim Cancel As Boolean
    Dim FilesCopied As Integer
    Dim totalSize As Long
    Dim m_TargetAssembly As System.Reflection.Assembly
    'Progress Object controls
    'Splash form
    'Background workers
    Private WithEvents phpWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Background worker for exporting a quiz to a E Book
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents EBookWorker As System.ComponentModel.BackgroundWorker
    'Background worker for exporting a quiz to HTML
    Private WithEvents htmlWorker As System.ComponentModel.BackgroundWorker
    Private WithEvents mhtWorker As System.ComponentModel.BackgroundWorker
    Private WithEvents EBookCollectionWorker As System.ComponentModel.BackgroundWorker
    'Used to generate random numbers for the question / answers

    'question array
    Public m_Question() As String
    'answers array of object things
    Public m_Answers() As Object
    'answer object structure
    Public m_AnswerObj() As structAnswer
    'hints array
    Public m_Hints() As String
    'Records the location of the image(s) that forms part of the question
    Public m_Images() As structPicture
    'Records what the corrrect answer is for each question / answer set
    Public m_CorrectAnswer() As Integer
    ''' <summary>
    ''' This holds the written-answer flag for each question, parallel to m_Question and appended by
    ''' Add.
    ''' </summary>
    Public m_WrittenAnswer() As Boolean
    ''' <summary>
    ''' This is parallel to m_Question, and Add appends a 0 for each new question.
    ''' </summary>
    Public m_Critical() As Integer

    'Template version of the VelbeNor Multiple choice maker

    Private Const m_Type As String = "MCQMQuiz"
    Private Const m_QuizFileExtension As String = "MCQuiz"

    Private m_QuizFileFilters As String

    Private Const m_XMLPathSeperator As String = "/"
    Private Const m_XMLQuizComment As String = "MELSALIN-Soft Multiple Choice Quiz File. Version "
    Private Const m_XMLQuizStartElement As String = "Quiz"
    Private Const m_XMLQuizAttributeString As String = "SavedOn"
    Private Const m_XMLQuizElementQuizProperties As String = "QuizProperties"
    Private Const m_XMLQuizElementQuizElemets As String = "QuizElements"
    Private Const m_XMLQuizElementQuestionElement As String = "Question"
    Private Const m_XMLQuizElementHintElement As String = "Hint"
    Private Const m_XMLQuizElementImageElement As String = "ImageElement"
    Private Const m_XMLQuizElementImagePropertyElement As String = "ImageProperty"
    Private Const m_XMLQuizElementCorrectAnswerElement As String = "CorrectAnswer"
    Private Const m_XMLQuizElementAnswerElement As String = "Answer"
    Private Const m_XMLQuizElementWrittenAnswerElement As String = "WrittenAnswer"
    Private Const m_XMLQuizElementCriticalElement As String = "Critical"

    Private Const m_XMLType As String = "Type"
    Private Const m_XMLTemplateVersion As String = "TemplateVersion"
    Private Const m_XMLFeedbackChoices As String = "FeedbackChoices"
    Private Const m_XMLAdminpassword As String = "AdminPassword"
    Private Const m_XMLAllowedTries As String = "AllowedTries"
    Private Const m_XMLBackgroundColour As String = "BackgroundColour"
    Private Const m_XMLBackgroundImage As String = "BackgroundImage"
    Private Const m_XMLBrowserWindow As String = "BrowserWindow"
    Private Const m_XMLFeedback As String = "Feedback"
    Private Const m_XMLQuizFeedback As String = "QuizFeedback"
    Private Const m_XMLFilename As String = "Filename"
    Private Const m_XMLFloatingMenu As String = "FloatingMenu"
    Private Const m_XMLFontColour As String = "FontColour"
    Private Const m_XMLFontType As String = "FontType"
    Private Const m_XMLFontSize As String = "FontSize"
    Private Const m_XMLFontStyle As String = "FontStyle"
    Private Const m_XMLIsEncrypted As String = "IsEncrypted"
    Private Const m_XMLLanguage As String = "Language"
    Private Const m_XMLPartialMatching As String = "PartialMatching"
    Private Const m_XMLQuizTitle As String = "QuizTitle"
    Private Const m_XMLQuizType As String = "QuizType"
    Private Const m_XMLImageBorder As String = "ImageBorder"
    Private Const m_XMLImageAlignment As String = "ImageAlignment"
    Private Const m_XMLRestrictAccess As String = "RestrictAccess"
    Private Const m_XMLRelocateLocation As String = "RelocateLocation"
    Private Const m_XMLRelocate As String = "Relocate"
    Private Const m_XMLShowCorrectAnswer As String = "ShowCorrectAnswer"
    Private Const m_XMLSoundOne As String = "SoundOne"
    Private Const m_XMLSoundTwo As String = "SoundTwo"
    Private Const m_XMLSubmitResults As String = "SubmitResults"
    Private Const m_XMLSubmitResultsEMailAddress As String = "SubmitResultsEMailAddress"
    Private Const m_XMLTimeAllowed As String = "TimeAllowed"
    Private Const m_XMLTimeout As String = "Timeout"
    Private Const m_XMLUserPassword As String = "UserPassword"
    Private Const m_XMLColourChangeOption As String = "ColourChangeOption"
    Private Const m_XMLMelsalinMailer As String = "MelsalinMailer"
    Private Const m_XMLTaskManager As String = "TaskManager"
    Private Const m_XMLCGILocationAddress As String = "CGILocationAddress"
    Public SavedFileToLocation As String
    Public ErrorObject As structError

    'Holds the value of the Admin password
    'Font colour of the question / answers
    Private m_ImageAlignment As Integer 'used to determine the images alignment (centered left centered right centered 
    Private m_QuizType As Integer 'used to determine what type of quiz to output to e.g html or GRSWS exam
    'Holds the value of the quiz title
    'this property determines what users can access the quiz and display the answers
    'determine if the quiz is to display the correct answer - or determine if the quiz is assigned by critical feedback

    'boolean to determine if the quiz shoudl submit the results or not
    'holds the email address that resuults are to be submitted to
    'holds the value of how much time (minutes) the filename submittner has to complete the quiz
    'boolean determines if the time allowed for the quiz is ticking

    'Holds the value of the user password

    ''' <summary>
    ''' Add a new question10 answers and selected correct answer to the quiz object
    ''' </summary>
    ''' <param name="Question">Text of the question</param>
    ''' <param name="Answers">The string array of answers</param>
    ''' <param name="CorrectAnswer">This is a zero based index which points to the correct answer in the Answers array.</param>
    ''' <returns>When failed returns false.  If successful returns true</returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal Question As String, ByVal Answers() As String, ByVal CorrectAnswer As Integer, _
    ByVal ImageProperty As structPicture, Optional ByVal WrittenAnswer As Boolean = False) As Boolean Implements IMCQuiz.Add
        ' Any runtime error in the steps below, such as Answers being Nothing, jumps to
        ' Err_Handler, so callers get False instead of an exception.
        On Error GoTo Err_Handler
        Dim i As Integer
        Dim obj() As structAnswer

        'Do some basic error checking/
        If Answers Is Nothing Then
            Add = False
            Exit Function
        End If
        If IsNothing(m_Question) Then
            ' m_Question, m_Answers, m_CorrectAnswer, m_WrittenAnswer and m_Critical are parallel
            ' arrays, where index i in each belongs to question i. Every Add grows all five by one
            ' slot, in this order.
            ReDim m_Question(0)
        Else
            ' ReDim Preserve copies the contents into a new array one element longer, so adding n
            ' questions copies about n squared over two elements in total.
            ReDim Preserve m_Question(UBound(m_Question) + 1)
        End If
        m_Question(UBound(m_Question)) = Question
        If IsNothing(m_Answers) Then
            ReDim m_Answers(0)
        Else
            ReDim Preserve m_Answers(UBound(m_Answers) + 1)
        End If
        ' The upper bound is Length - 1, so four answers give obj(0 To 3) and an empty Answers
        ' array gives a zero-length obj.
        ReDim obj(Answers.Length - 1)
        For i = 0 To Answers.Length - 1
            obj(i).Answer = Answers(i)
        Next
        ' Each m_Answers slot holds a structAnswer array typed as Object, and the Answers and
        ' AnswerCount properties read it back as structAnswer().
        m_Answers(UBound(m_Answers)) = obj
        ' This clears only the local reference; the array stays reachable through m_Answers.
        obj = Nothing
        If IsNothing(m_CorrectAnswer) Then
            ReDim m_CorrectAnswer(0)
        Else
            ReDim Preserve m_CorrectAnswer(UBound(m_CorrectAnswer) + 1)
        End If
        ' The value is stored as given. It is a zero-based index into this question's answers and
        ' is not checked against Answers.Length.
        m_CorrectAnswer(UBound(m_CorrectAnswer)) = CorrectAnswer
        If IsNothing(m_WrittenAnswer) Then
            ReDim m_WrittenAnswer(0)
        Else
            ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) + 1)
        End If
        m_WrittenAnswer(UBound(m_WrittenAnswer)) = WrittenAnswer
        'Assign space to the critical array
        If IsNothing(m_Critical) Then
            ReDim m_Critical(0)
        Else
            ' The new critical slot keeps its default of 0, since nothing in Add assigns it.
            ReDim Preserve m_Critical(UBound(m_Critical) + 1)
        End If
        If ImageProperty.Path IsNot Nothing Then
            If IsNothing(m_Images) OrElse UBound(m_Images) < UBound(m_Question) Then
                ReDim Preserve m_Images(UBound(m_Question))
            End If
            m_Images(UBound(m_Question)) = ImageProperty
        End If
        ' This line is reached only when every step above ran without error.
        Add = True
Exit_Err_Handler:
        Exit Function
Err_Handler:
        Add = False
        Resume Exit_Err_Handler
    End Function
    ''' <summary>
    ''' Adds the specified question in the question banck into the current active quiz
    ''' </summary>
    ''' <param name="QuestionIndex">The question index which is to be added from the question bank</param>
    ''' <returns>Returns true if the question is added successfully to the question bank.  Return false if the function failed</returns>
    ''' <remarks></remarks>
    Public Function AddQuestionBankToQuiz(ByVal QuestionIndex As Integer) As Boolean
    End Function
    ''' <summary>
    ''' Adds the current question to the EBook collection.  Doesn't modify the rest of the EBook collection
    ''' </summary>
    ''' <returns>Returns true if the question is added successfully to the EBook collection.  Returns false if the function failed</returns>
    ''' <remarks></remarks>
    Public Function AddToEBookCollection() As Boolean
    End Function
    ''' <summary>
    ''' Adds the current question to the current loaded question bank.  Doesn't modify the rest of the question bank
    ''' </summary>
    ''' <returns>Returns true on a successful add, returns false if failed.</returns>
    ''' <remarks></remarks>
    Public Function AddToQuestionBank() As Boolean
    End Function
    Public Property AdminPassword() As String Implements IMCQuiz.AdminPassword
        Get
            Return m_AdminPassword
        End Get
        Set(ByVal value As String)
            m_AdminPassword = value
        End Set
    End Property
    Public Property AllowedTries() As Integer Implements IMCQuiz.AllowedTries
        Get
            Return m_AllowedTries
        End Get
        Set(ByVal value As Integer)
            m_AllowedTries = value
        End Set
    End Property
    ''' <summary>
    ''' This returns the number of answer choices stored for QuestionIndex, which must lie within
    ''' m_Answers.
    ''' </summary>
    Public ReadOnly Property AnswerCount(ByVal QuestionIndex As Integer) As Integer Implements IMCQuiz.AnswerCount
        Get
            Dim obj() As structAnswer
            ReDim obj(0)
            Try
                obj = Nothing
                obj = m_Answers(QuestionIndex)
            Catch ex As Exception
                Exit Try
            End Try
            Return obj.Length
        End Get
    End Property
    ''' <summary>
    ''' Returns or changes the answer in the answer array
    ''' </summary>
    ''' <param name="QuestionIndex">The question index to modify</param>
    ''' <param name="AnswerIndex">The answer index to modify</param>
    ''' <value>The value that you want to change the answer to</value>
    ''' <remarks></remarks>
    Public Property Answers(ByVal QuestionIndex As Integer, ByVal AnswerIndex As Integer) As String Implements IMCQuiz.Answers
        Get
            Dim obj() As structAnswer
            ' The Object slot must hold the structAnswer array that Add or the setter stored
            ' there, and AnswerIndex is not range-checked before it is read.
            obj = m_Answers(QuestionIndex)
            Return obj(AnswerIndex).Answer
        End Get
        Set(ByVal Value As String)
            Dim obj() As structAnswer
            obj = m_Answers(QuestionIndex)
            Console.WriteLine("myAnswers.Length: " & CStr(obj.Length))
            ' This grows the array by one slot only, so AnswerIndex may be at most the current
            ' answer count. For example, with four answers (0 to 3), index 4 appends a fifth,
            ' while index 5 or beyond raises an out-of-range error.
            If AnswerIndex > obj.Length - 1 Then
                ReDim Preserve obj(UBound(obj) + 1)
            End If
            obj(AnswerIndex).Answer = Value
            ' ReDim Preserve builds a new array, so obj must be written back or an appended answer
            ' is lost. When no growth happens, obj is the same array already held in m_Answers,
            ' and writing it back changes nothing.
            m_Answers(QuestionIndex) = obj
            obj = Nothing
        End Set
    End Property
    Public Property BackgroundColour() As String Implements IMCQuiz.BackgroundColour
        Get
            Return m_BackgroundColour
        End Get
        Set(ByVal value As String)
            m_BackgroundColour = value
        End Set
    End Property
    ''' <summary>
    ''' Location of a background image the quiz is to use
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property BackgroundImage() As String Implements IMCQuiz.BackgroundImage
        Get
            Return m_BackgroundImage
        End Get
        Set(ByVal value As String)
            m_BackgroundImage = value
        End Set
    End Property

    Public Property BrowserWindow() As BrowserWindowSize Implements IMCQuiz.BrowserWindow
        Get
            ' The backing field is an Integer, so the enum is stored by its underlying value. Any
            ' stored integer comes back converted to BrowserWindowSize, whether or not it matches
            ' a named member.
            Return m_BrowserWindow
        End Get
        Set(ByVal value As BrowserWindowSize)
            m_BrowserWindow = value
        End Set
    End Property
    ''' <summary>
    ''' Return the index of the correct answer
    ''' </summary>
    ''' <param name="QuestionIndex"></param>
    ''' <value></value>
    ''' <remarks>When the value is set the function alters the stored value</remarks>
    Public Property CorrectAnswer(ByVal QuestionIndex As Integer) As Integer Implements IMCQuiz.CorrectAnswer
        Get
            ' There is no bounds check here: QuestionIndex must be below Count. The setter never
            ' grows m_CorrectAnswer, so a new question must come through Add first.
            Return m_CorrectAnswer(QuestionIndex)
        End Get
        Set(ByVal Value As Integer)
            m_CorrectAnswer(QuestionIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns or set the quiz properties
    ''' </summary>
    ''' <param name="QuestionIndex">the question index we want to modifiy</param>
    ''' <value>a structure containing the properties for the quiz property</value>
    ''' <returns>a structure containing the properties for the quiz property</returns>
    ''' <remarks></remarks>
    Public Property Image(ByVal QuestionIndex As Integer) As structPicture Implements IMCQuiz.Images
        Get
            ' A question with no image, or any index when m_Images is Nothing or too
            ' short, reads back as a default structPicture instead of raising an error.
            Dim NullObject As New structPicture
            If m_Images Is Nothing Then
                Return NullObject
            End If
            If UBound(m_Images) < QuestionIndex Then
                Return NullObject
            End If
            Return m_Images(QuestionIndex)
        End Get
        Set(ByVal Value As structPicture)
            ' This grows the array by at most one slot. When m_Images is Nothing only index 0 can
            ' be set, and with two images (0 to 1) index 2 extends it to three while index 3
            ' raises an out-of-range error. Add grows m_Images only for a question with an image,
            ' so its length can be shorter than the question count.
            If IsNothing(m_Images) Then
                ReDim m_Images(0)
            ElseIf QuestionIndex > m_Images.Length - 1 Then
                ReDim Preserve m_Images(UBound(m_Images) + 1)
            End If
            m_Images(QuestionIndex) = Value
        End Set
    End Property
    Public ReadOnly Property Count() As Integer Implements IMCQuiz.Count
        Get
            ' An empty quiz reports -1, not 0, so callers must treat any value below 1 as having
            ' no questions.
            If m_Question Is Nothing Then
                Return -1
            End If
            Return m_Question.Length
        End Get
    End Property
    Public ReadOnly Property Count_NullBased() As Integer Implements IMCQuiz.Count_NullBased
        Get
            ' This is also -1 for an empty quiz, which is the only case where it equals Count.
            ' Otherwise it is Count - 1: three questions give Count 3 and 2 here, so For i = 0 To
            ' Count_NullBased visits each question once and skips the loop when empty.
            If m_Question Is Nothing Then
                Return -1
            End If
            Return m_Question.Length - 1
        End Get
    End Property
    ''' <summary>
    ''' Deletes the question based off the passed index
    ''' </summary>
    ''' <param name="Index">The index to remove from the array</param>
    ''' <returns>Returns true if the delete is successful or false if failed</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal Index As Integer) As Boolean Implements IMCQuiz.Delete
    End Function
    ''' <summary>
    ''' Displays the e book collection 
    ''' </summary>
    ''' <param name="ListviewControl">Required currentlly.  When more than one quiz type is introduced this variable is to be removed</param>
    ''' <remarks></remarks>
    Public Sub DisplayEBookCollection(ByVal ListviewControl As ListView) Implements IMCQuiz.DisplayEBookCollection
        ' The collection is the files in Resources\MyEBook, which SaveAsEBookCollection packs.
        ListviewControl.Items.Clear()
        For Each FileName As String In System.IO.Directory.GetFiles(UserProjectsFolder & "\Resources\MyEBook")
            ListviewControl.Items.Add(System.IO.Path.GetFileName(FileName))
        Next
    End Sub
    ''' <summary>
    ''' Displays the question bank
    ''' </summary>
    ''' <param name="ListviewControl">Required currentlly.  When more than one quiz type is introduced this variable is to be removed</param>
    ''' <remarks></remarks>
    Public Sub DisplayQuestionBank(ByVal ListviewControl As ListView) Implements IMCQuiz.DisplayQuestionBank
    End Sub
    Public Property Feedback() As Boolean Implements IMCQuiz.Feedback
        Get
            Return m_Feedback
        End Get
        Set(ByVal value As Boolean)
            m_Feedback = value
        End Set
    End Property
    Public Property QuizFeedback() As Boolean Implements IMCQuiz.QuizFeedback
        Get
            Return m_QuizFeedback
        End Get
        Set(ByVal value As Boolean)
            m_QuizFeedback = value
        End Set
    End Property
    Public Property MelsalinMailer() As Boolean Implements IMCQuiz.MelsalinMailer
        Get
            Return m_MelsalinMailer
        End Get
        Set(ByVal value As Boolean)
            m_MelsalinMailer = value
        End Set
    End Property
    Public Property TaskManager() As Boolean Implements IMCQuiz.TaskManager
        Get
            Return m_TaskManager
        End Get
        Set(ByVal value As Boolean)
            m_TaskManager = value
        End Set
    End Property
    Public Property ImageBorder() As Boolean Implements IMCQuiz.ImageBorder
        Get
            Return m_ImageBorder
        End Get
        Set(ByVal value As Boolean)
            m_ImageBorder = value
        End Set
    End Property
    Public Property ImageAlignment() As Integer Implements IMCQuiz.ImageAlignment
        Get
            Return m_ImageAlignment
        End Get
        Set(ByVal value As Integer)
            m_ImageAlignment = value
        End Set
    End Property
    Public Property Relocate() As Boolean Implements IMCQuiz.Relocate
        Get
            Return m_Relocate
        End Get
        Set(ByVal value As Boolean)
            m_Relocate = value
        End Set
    End Property
    Public Property RelocateLocation() As String Implements IMCQuiz.RelocateLocation
        Get
            Return m_RelocateLocation
        End Get
        Set(ByVal value As String)
            m_RelocateLocation = value
        End Set
    End Property
    Public Property CGILocation() As String Implements IMCQuiz.CGILocation
        Get
            Return m_CGILocation
        End Get
        Set(ByVal value As String)
            m_CGILocation = value
        End Set
    End Property
    Public Property Filename() As String Implements IMCQuiz.Filename
        Get
            Return m_Filename
        End Get
        Set(ByVal value As String)
            m_Filename = value
        End Set
    End Property
    Public Property FloatingMenu() As Boolean Implements IMCQuiz.FloatingMenu
        Get
            Return m_FloatingMenu
        End Get
        Set(ByVal value As Boolean)
            m_FloatingMenu = value
        End Set
    End Property
    Public Property FontColour() As String Implements IMCQuiz.FontColour
        Get
            Return m_FontColour
        End Get
        Set(ByVal value As String)
            m_FontColour = value
        End Set
    End Property
    Public Property FontType() As String Implements IMCQuiz.FontType
        Get
            Return m_FontType
        End Get
        Set(ByVal value As String)
            m_FontType = value
        End Set
    End Property
    Public Property FontSize() As Integer Implements IMCQuiz.FontSize
        Get
            Return m_FontSize
        End Get
        Set(ByVal value As Integer)
            m_FontSize = value
        End Set
    End Property
    Public Property FontStyle() As Boolean Implements IMCQuiz.FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal value As Boolean)
            m_FontStyle = value
        End Set
    End Property
    Public Property QuizType() As Integer Implements IMCQuiz.QuizType
        Get
            Return m_QuizType
        End Get
        Set(ByVal value As Integer)
            m_QuizType = value
        End Set
    End Property
    Public Property ColourChangeOption() As Boolean Implements IMCQuiz.ColourChangeOption
        Get
            Return m_ColourChangeOption
        End Get
        Set(ByVal value As Boolean)
            m_ColourChangeOption = value
        End Set
    End Property
    Public Property IsEncrypted() As Integer Implements IMCQuiz.IsEncrypted
        Get
            Return m_IsEncrypted
        End Get
        Set(ByVal value As Integer)
            m_IsEncrypted = value
        End Set
    End Property
    Public Property Language() As String Implements IMCQuiz.Language
        Get
            Return m_Language
        End Get
        Set(ByVal value As String)
            m_Language = value
        End Set
    End Property
End Class
