Imports System.IO

''' <summary>
''' The program's shared state and its start. Main sets the folders, the language and the string
''' resources before any form opens, runs the first-run set-up and hands on to ControlForm.
''' </summary>
Public Module mdlGlobals

    ' Page generator of the quiz: the codes m_ProgramType holds. Classic is the one-question page
    ' (makeSinglePageHTML): SQClassic, the classic captions and the template editor all serve it.
    Public Enum ProgramType
        Classic = 2
    End Enum

    ' The quiz being edited; CurrentQuizObject is the same quiz when it is saved or viewed.
    Public MCQuizObj As clsMCQuiz
    Public CurrentQuizObject As clsMCQuiz

    ' Per-question data beside MCQuizObj.m_Question: AnsTips(answer 0-7, question).
    Public QuestionExplanation() As String
    Public MultiAnswers() As Boolean
    Public AnsTips(,) As String
    ' Question and answer text as written to / read from the quiz file.
    Public QuestionForFile As String
    Public AnswerForFile As String

    ' Folders
    Public UserProjectsFolder As String
    Public UserTempFolder As String
    Public CommonApplicationFolder As String

    Public ResourcesManager As System.Resources.ResourceManager

    ' Languages of the authoring forms (culture name), their messages and the quiz page.
    Public LangChoice As String = "en"
    Public LangChoiceInterface As String
    Public LangChoiceQuiz As String

    Public RegisteredUser As Boolean
    Public ShowAutoUpdateReminder As Boolean = True

    ' 1 = the main window closes only because a fresh one has been opened (Starter2).
    Public NewQuizStart As Integer
    Public mymainform As Form

    ' Answer of the last dialog (True = OK/Yes).
    Public FeedBack As Boolean
    ' False = CatchAll said no: the toolbar action stops.
    Public ReleaseMe As Boolean = True
    Public BackGroundWorkerSuccess As Boolean = True
    Public RandomisationSuccess As Boolean = True
    ' Export running: 0 none, 1 PHP, 2 e-book, 3, 4.
    Public WhichBackgroundWorker As Integer
    Public EBookReturnValue As Integer

    ' Save/export mode (see mdlFileAccess.SaveQuizCommonDialog) and view mode (1 classic view, 2 save).
    Public SaveOption As Integer
    Public ViewType As Integer
    Public m_ProgramType As Integer = ProgramType.Classic
    Public SQClassic As Boolean
    Public SCORM As Boolean
    Public SCORMPath As String
    Public MHTViewOnline As Boolean
    Public MHTSavePath As String
    Public FTPQuizFileName As String
    Public FTPQuizFilePath As String
    Public ShowEBook As Boolean
    Public QuizRestoreName As String
    Public SaveToFileOption As Boolean
    Public SaveBeforeImport As Boolean

    ' Quiz page options
    Public MultipleAnswers As Boolean
    Public RemoveCalculateResultsButton As Boolean
    Public HideQuestionHints As Boolean
    Public QuizCloseButton As Boolean = True
    Public scoreEnd As Boolean
    Public UnicodeEnabled As Boolean
    Public customImage As Boolean
    Public Instructions As String
    Public AllowBrowserRefresh As Boolean
    Public EmailWarningHide As Boolean

    ' Passwords of the quiz
    Public UserPasswordBackup As String
    Public AdminPasswordBackup As String
    Public PasswordUser As String
    Public PasswordAdmin As String

    ' Results submission
    Public CGIMailerSet As Boolean
    Public DataBaseSaveOption As Boolean
    Public DataBaseUserName As String
    Public LocalHostLocation As String
    Public LocalHostUserName As String
    Public SubmitQuizResults As Boolean
    Public SubmitQuizResultsCGI As Boolean

    ' Browsers (program paths) and the page shown in them
    Public DefaultBrowser As String
    Public DefaultViewer As String
    Public IEBrowser As String
    Public Netscape4xBrowser As String
    Public Netscape67xBrowser As String
    Public Netscape9Browser As String
    Public FireFoxBrowser As String
    Public MozillaBrowser As String
    Public OperaBrowser As String
    Public ChromeBrowser As String
    Public SafariBrowser As String
    Public HTMLEditor As String
    Public TempHTMLFile As String
    Public MyBrowserIE As Boolean
    Public ViewerSelected As Boolean
    ' True = no index.hta page for viewing.
    Public HTABlocker As Boolean

    ' Images and media of the current question
    Public ImageMaxWidth As Integer
    Public ImageMaxHeight As Integer
    Public DpiSetting As Single
    Public PropertiesImages() As String
    Public MEDFileName As String
    Public MEDIncluded As Boolean
    Public MediaViewerChoice As Boolean

    ' Editor and import hand-overs
    Public ActiveCont As String
    Public PresQuestNumber As Integer
    Public SelectedQuestion As Integer
    Public ItemSelected() As Boolean
    ' Catcher: 1 = no quiz was open before the import wizard; Catcher2: 1 = questions imported, 2 = cancelled.
    Public Catcher As Integer
    Public Catcher2 As Integer
    Public ImportText As String
    Public ImporterText() As String
    ' Sample FrmHTMLView shows: 1 format sample, 2 validation result.
    Public LauncherImport As Integer

    Private RandomNumbers As New Random

    Public Sub Main()
        ' Main runs again from the language menu while the program is running: then only the
        ' set-up is done again and a new window opened.
        Dim FirstStart As Boolean = Not Application.MessageLoop

        If FirstStart Then
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
        End If

        LangChoiceInterface = LangChoice
        UserProjectsFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/My Quizzes"
        UserTempFolder = UserProjectsFolder & "/Resources/Temp"
        CommonApplicationFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        ResourcesManager = New System.Resources.ResourceManager("MC_Exam_Maker_Suite.Resources", GetType(mdlGlobals).Assembly)

        FirstorNewRun()
        mustBeThereFiles()
        FindDefaultBrowser()

        ControlForm.FunctionTwo()

        If FirstStart Then Application.Run(New WindowsContext)
    End Sub

    ''' <summary>
    ''' Opens a fresh main window; the caller closes its own window afterwards.
    ''' </summary>
    Public Sub Starter2()
        Dim MyForm As New MultipleChoiceQuizMaker
        MyForm.Show()
    End Sub

    Public Sub CatchIt(ByVal ex As Exception)
        MsgBox("An error has occurred." & vbCrLf & vbCrLf & "The error message is as follows:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Error")
    End Sub

    ''' <summary>
    ''' The resource string for Key in the interface language, or Current when there is none.
    ''' </summary>
    Public Function InterfaceChange(ByVal Key As String, ByVal Current As String) As String
        Dim Text As String = ResourcesManager.GetString(Key)
        If Text Is Nothing Then Return Current
        Return Text
    End Function

    Public Function GetRandomNumber2(Optional ByVal Low As Integer = 1, Optional ByVal High As Integer = 100) As Integer
        Return RandomNumbers.Next(Low, High + 1)
    End Function

    Public Function URLPathEncode2(ByVal Path As String) As String
        Return System.Web.HttpUtility.UrlPathEncode(Path)
    End Function

    ''' <summary>
    ''' The program that opens lpFile, found like the shell does it: the file type of its extension
    ''' and that type's open command. Returns more than 32 when found (lpResult = program path), 31
    ''' when no program is registered for the file.
    ''' </summary>
    Public Function FindExecutable(ByVal lpFile As String, ByVal lpDirectory As String, ByRef lpResult As String) As Integer
        Try
            Dim FileType As String, Command As String

            FileType = My.Computer.Registry.ClassesRoot.OpenSubKey(Path.GetExtension(lpFile), False).GetValue(Nothing)
            Command = LCase(My.Computer.Registry.ClassesRoot.OpenSubKey(FileType & "\shell\open\command", False).GetValue(Nothing))
            lpResult = Replace(Left(Command, (InStrRev(Command, ".exe") + 3)), Chr(34), "")
            Return 33
        Catch
            Return 31
        End Try
    End Function

    ''' <summary>
    ''' Keeps the program running while any window is open: when the window it follows closes it
    ''' follows another visible one (e.g. the fresh main window of Starter2), and ends the message
    ''' loop when none is left.
    ''' </summary>
    Private Class WindowsContext
        Inherits ApplicationContext

        Public Sub New()
            MainForm = OpenWindow(Nothing)
        End Sub

        Protected Overrides Sub OnMainFormClosed(ByVal sender As Object, ByVal e As EventArgs)
            MainForm = OpenWindow(sender)
            If MainForm Is Nothing Then ExitThreadCore()
        End Sub

        Private Function OpenWindow(ByVal Closed As Object) As Form
            For Each f As Form In Application.OpenForms
                If f IsNot Closed AndAlso f.Visible Then Return f
            Next
            Return Nothing
        End Function
    End Class

End Module
