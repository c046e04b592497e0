' Loads a multiple-choice quiz from disk into this class's instance fields, and pushes related
' choices into My.Settings and shared flags. Open first settles unsaved changes and picks a file,
' either a fixed temp file or a dialog choice. It hands .htm paths to OpenOldQuiz; otherwise it
' parses the XML, reading each value under /Quiz/QuizProperties in its own Try with a default,
' then rebuilding the per-question lists under /Quiz/QuizElements. Questions must be read first,
' because their count (x and UBound(m_Question)) sizes the fallbacks and drives the per-question
' answer queries. After loading, the feedback-choice code, template version, passwords and
' background colour are turned into flags and settings. It returns True whenever the code runs to
' its end, including with an empty file name, and False when the user backs out or the file cannot
' be read.
Imports Scripting
Imports System.IO
Imports System.Math
Imports System.Xml

Partial Public Class clsMCQuiz : Implements IMCQuiz

    ''' <summary>
    ''' Exit Function leaves the Boolean result at its default, False, so every early exit below
    ''' reports that nothing was loaded.
    ''' </summary>
    Function Open() As Boolean Implements IMCQuiz.Open
        Dim I As Integer
        ' StringStartPosition and StringEndPosition are reused as 1-based positions from InStr and
        ' Len throughout the marker parsing; InStr gives 0 when a marker is absent.
        Dim StringStartPosition As Integer = 0
        Dim StringEndPosition As Integer = 0
        Dim s As FileSystemObject
        Dim MCNode As XmlNode
        ' x counts only the question elements that actually had content; it, not the node count,
        ' bounds the per-question answer queries later.
        Dim x As Integer = 0
        ' FileSystemObject comes from the Scripting COM library and is used here only for
        ' FileExists when resolving question image paths.
        s = New FileSystemObject
        ' Element names held in the m_XML fields are appended to these two XPath prefixes, so each
        ' lookup is an absolute path under /Quiz/QuizProperties/ or /Quiz/QuizElements/.
        Dim MCPropertyString As String = "/Quiz/QuizProperties/"
        Dim MCElementString As String = "/Quiz/QuizElements/"
        ' The prompt appears only for a modified quiz that has a real title; an untitled or blank
        ' quiz is replaced without asking.
        If m_QuizModifed = True And m_QuizTitle <> "Untitled" And m_QuizTitle <> "" Then
            Dim SaveChanges As MsgBoxResult
            Dim Msg As String = ""
            Msg = "Save your changes...?"
            SaveChanges = MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Save")
            Select Case SaveChanges
                Case MsgBoxResult.Yes
                    ' Answering Yes abandons the open and returns False, so the current quiz stays
                    ' loaded with its unsaved changes intact.
                    Exit Function
                Case MsgBoxResult.No
                Case Else
                    Return False
            End Select
        End If

        ' When RandomisationSuccess is False, the fixed temp.MCQuiz in the projects folder is
        ' loaded without a dialog, and the flag is set back to True so the next call goes through
        ' the dialog instead.
        If RandomisationSuccess = False Then
            RandomisationSuccess = True
            Try
                m_Filename = UserProjectsFolder & "\temp.MCQuiz"
                QuizRestoreName = m_Filename
            Catch
                ' If building the temp path fails, the name falls back to the untitled default and
                ' nothing is loaded.
                m_Filename = "Untitled.MCQuiz"
                QuizRestoreName = m_Filename
                Exit Function
            End Try
        Else
            ' QuizRestoreName mirrors m_Filename on every path, including the cancel and fallback
            ' cases.
            m_Filename = OpenQuizCommonDialog(m_QuizFileExtension, m_QuizFileFilters, 1, m_Filename, UserProjectsFolder)
            QuizRestoreName = m_Filename
            ' The dialog helper signals cancellation with the literal string Cancel rather than an
            ' empty name.
            If m_Filename = "Cancel" Then
                m_Filename = "Untitled.MCQuiz"
                QuizRestoreName = m_Filename
                Exit Function
            End If
        End If

        ' An empty name skips all loading but still falls through to the flag and settings setup
        ' below, which then works from whatever the fields already held.
        If m_Filename <> "" Then
            Try
                ' GetFileNameWithoutExtension can throw on a path with invalid characters, hence
                ' the Unknown fallback; for non-.htm files this title is overwritten a few lines
                ' below.
                My.Settings.QuizTitle = Path.GetFileNameWithoutExtension(m_Filename)
            Catch
                My.Settings.QuizTitle = "Unknown"
            End Try
            My.Settings.Save()
            ' InStr returns a position and any nonzero value counts as True, so a path containing
            ' .htm anywhere, .html included, is parsed by OpenOldQuiz instead of as XML.
            If InStr(m_Filename, ".htm") Then
                OpenOldQuiz(m_Filename)
                ' A True Feedback after OpenOldQuiz makes the open return False; the flag is
                ' cleared first so it does not carry into the next call.
                If Feedback = True Then
                    Feedback = False
                    Return False
                Else
                    Return True
                End If
            End If
            ' Drops the last seven characters, the length of .MCQuiz: Quizzes\Maths.MCQuiz becomes
            ' Quizzes\Maths, so this saved title keeps the folder part of the path.
            My.Settings.QuizTitle = Mid(m_Filename, 1, Len(m_Filename) - 7)
            My.Settings.Save()
            ' Every per-question array is reset because the loaders below grow them with ReDim
            ' Preserve and use IsNothing to decide whether to start at index 0; without the reset,
            ' a new quiz would be appended to the previous one.
            m_Question = Nothing
            m_Answers = Nothing
            m_AnswerObj = Nothing
            m_CorrectAnswer = Nothing
            m_WrittenAnswer = Nothing
            m_Images = Nothing
            m_Hints = Nothing
            m_Critical = Nothing
            QuestionExplanation = Nothing
            AnsTips = Nothing
            MultiAnswers = Nothing

            Dim xmlQuiz As New System.Xml.XmlDocument
            Dim MCNodeList As XmlNodeList
            Dim xmlNode As XmlNode
            ' With no resolver, Load does not fetch external DTDs or entities that the file
            ' references.
            xmlQuiz.XmlResolver = Nothing
            Try
                ' A missing file or one that is not well-formed XML shows the parser's message and
                ' returns False, leaving the per-question arrays empty from the resets above.
                xmlQuiz.Load(m_Filename)
            Catch ex As Exception
                MsgBox("Error loading quiz file." & vbNewLine & vbNewLine & "Error message is: " & ex.Message)
                xmlQuiz = Nothing
                MCNodeList = Nothing
                xmlNode = Nothing
                Exit Function
            End Try
            Try
                ' Each property follows the same pattern: a missing element makes SelectSingleNode
                ' return Nothing, reading InnerText then throws, and the Catch installs the
                ' default. A value the field cannot take from text also ends in the Catch. A
                ' missing version therefore means 1.0, which turns Unicode on further down.
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLTemplateVersion)
                Console.WriteLine(MCNode.InnerText)
                m_TemplateVersion = MCNode.InnerText
            Catch
                m_TemplateVersion = "1.0"
            End Try
            Try
                ' This text is matched against the three- and four-part codes in the
                ' feedback-choice block near the end; the default is one of the four-part codes.
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLFeedbackChoices)
                Console.WriteLine(MCNode.InnerText)
                m_FeedbackChoices = MCNode.InnerText
            Catch
                m_FeedbackChoices = "0.0.0.0"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLAdminpassword)
                Console.WriteLine(MCNode.InnerText)
                m_AdminPassword = MCNode.InnerText
                ' A stored admin password longer than 30 characters is replaced by admin, the same
                ' value used when the element is absent.
                If Len(m_AdminPassword) > 30 Then
                    m_AdminPassword = "admin"
                End If
            Catch
                m_AdminPassword = "admin"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLAllowedTries)
                Console.WriteLine(MCNode.InnerText)
                m_AllowedTries = MCNode.InnerText
            Catch
                m_AllowedTries = 0
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLBackgroundColour)
                Console.WriteLine(MCNode.InnerText)
                m_BackgroundColour = MCNode.InnerText
                ' Double quotes are stripped so the colour can be parsed as hex or used as a name
                ' in the settings block at the end.
                m_BackgroundColour = Replace(m_BackgroundColour, Chr(34), "")
            Catch
                m_BackgroundColour = "silver"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLBackgroundImage)
                Console.WriteLine(MCNode.InnerText)
                m_BackgroundImage = MCNode.InnerText
            Catch
                m_BackgroundImage = ""
            End Try
            ' The image name is kept only if the file exists directly in the projects folder or
            ' the name contains bkground; anything else is cleared, which later switches the
            ' settings to colour mode.
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\" & m_BackgroundImage) Or InStr(m_BackgroundImage, "bkground") <> 0 Then
                m_BackgroundImage = m_BackgroundImage
            Else : m_BackgroundImage = ""
            End If
            Try
                ' Errors from TransferResourceFile, including for an empty name, are ignored so a
                ' missing resource never stops the open.
                TransferResourceFile(m_BackgroundImage)
            Catch
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLBrowserWindow)
                Console.WriteLine(MCNode.InnerText)
                m_BrowserWindow = MCNode.InnerText
            Catch
                m_BrowserWindow = 0
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLQuizFeedback)
                Console.WriteLine(MCNode.InnerText)
                m_QuizFeedback = MCNode.InnerText
            Catch
                m_QuizFeedback = True
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLColourChangeOption)
                Console.WriteLine(MCNode.InnerText)
                m_ColourChangeOption = MCNode.InnerText
            Catch
                m_ColourChangeOption = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLFloatingMenu)
                Console.WriteLine(MCNode.InnerText)
                m_FloatingMenu = MCNode.InnerText
            Catch
                m_FloatingMenu = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLRelocate)
                Console.WriteLine(MCNode.InnerText)
                m_Relocate = MCNode.InnerText
            Catch
                m_Relocate = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLRelocateLocation)
                Console.WriteLine(MCNode.InnerText)
                m_RelocateLocation = MCNode.InnerText
            Catch
                m_RelocateLocation = "about:blank"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLCGILocationAddress)
                Console.WriteLine(MCNode.InnerText)
                m_CGILocation = MCNode.InnerText
            Catch
                m_CGILocation = "http://www.myserver.com/cgi-bin/MyFormMail.pl"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLFontColour)
                Console.WriteLine(MCNode.InnerText)
                m_FontColour = MCNode.InnerText
            Catch
                m_FontColour = "Black"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLFontType)
                Console.WriteLine(MCNode.InnerText)
                m_FontType = MCNode.InnerText
            Catch
                m_FontType = "Arial Unicode MS"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLFontSize)
                Console.WriteLine(MCNode.InnerText)
                m_FontSize = MCNode.InnerText
            Catch
                m_FontSize = 12
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLFontStyle)
                Console.WriteLine(MCNode.InnerText)
                m_FontStyle = MCNode.InnerText
            Catch
                m_FontStyle = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLImageAlignment)
                Console.WriteLine(MCNode.InnerText)
                m_ImageAlignment = MCNode.InnerText
            Catch
                m_ImageAlignment = 1
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLImageBorder)
                Console.WriteLine(MCNode.InnerText)
                m_ImageBorder = MCNode.InnerText
            Catch
                m_ImageBorder = True
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLQuizType)
                Console.WriteLine(MCNode.InnerText)
                m_QuizType = MCNode.InnerText
            Catch
                m_QuizType = 1
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLIsEncrypted)
                Console.WriteLine(MCNode.InnerText)
                m_IsEncrypted = MCNode.InnerText
            Catch
                m_IsEncrypted = 0
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLLanguage)
                Console.WriteLine(MCNode.InnerText)
                m_Language = MCNode.InnerText
            Catch
                m_Language = "GB"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLPartialMatching)
                Console.WriteLine(MCNode.InnerText)
                m_PartialMatching = MCNode.InnerText
            Catch
                m_PartialMatching = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLQuizTitle)
                Console.WriteLine(MCNode.InnerText)
                ' This title is what the unsaved-changes prompt checks on the next call; a missing
                ' element gives Untitled, which suppresses that prompt.
                m_QuizTitle = MCNode.InnerText
            Catch
                m_QuizTitle = "Untitled"
            End Try

            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLRestrictAccess)
                Console.WriteLine(MCNode.InnerText)
                m_RestrictAccess = MCNode.InnerText
            Catch
                m_RestrictAccess = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLShowCorrectAnswer)
                Console.WriteLine(MCNode.InnerText)
                m_ShowCorrectAnswer = MCNode.InnerText
            Catch
                m_ShowCorrectAnswer = True
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLSoundOne)
                Console.WriteLine(MCNode.InnerText)
                m_SoundOne = MCNode.InnerText
            Catch
                m_SoundOne = ""
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLSoundTwo)
                Console.WriteLine(MCNode.InnerText)
                m_SoundTwo = MCNode.InnerText
            Catch
                m_SoundTwo = ""
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLSubmitResults)
                Console.WriteLine(MCNode.InnerText)
                m_SubmitResults = MCNode.InnerText
            Catch
                m_SubmitResults = True
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLSubmitResultsEMailAddress)
                Console.WriteLine(MCNode.InnerText)
                m_SubmitResultsEMailAddress = MCNode.InnerText
            Catch
                m_SubmitResultsEMailAddress = "myaddress@myserver.com"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLTimeAllowed)
                Console.WriteLine(MCNode.InnerText)
                m_TimeAllowed = MCNode.InnerText
                ' Pads a five-character time to the six-character form of the default, e.g. 10:00
                ' becomes 010:00; other lengths are kept as read.
                If Len(m_TimeAllowed) = 5 Then
                    m_TimeAllowed = "0" & m_TimeAllowed
                End If
            Catch
                m_TimeAllowed = "000:00"
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLTimeout)
                Console.WriteLine(MCNode.InnerText)
                m_Timeout = MCNode.InnerText
            Catch
                m_Timeout = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLUserPassword)
                Console.WriteLine(MCNode.InnerText)
                m_UserPassword = MCNode.InnerText
                ' Passwords over 30 characters and the literal user are both treated as no
                ' password.
                If Len(m_UserPassword) > 30 Then
                    m_UserPassword = ""
                End If
                If m_UserPassword = "user" Then
                    m_UserPassword = ""
                End If
            Catch
                m_UserPassword = ""
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLMelsalinMailer)
                Console.WriteLine(MCNode.InnerText)
                m_MelsalinMailer = MCNode.InnerText
            Catch
                m_MelsalinMailer = False
            End Try
            Try
                MCNode = xmlQuiz.SelectSingleNode(MCPropertyString & m_XMLTaskManager)
                Console.WriteLine(MCNode.InnerText)
                m_TaskManager = MCNode.InnerText
            Catch
                m_TaskManager = False
            End Try

            MCNodeList = Nothing
            ' A question's text and its optional explanation share one element: text before a
            ' marker is the question, text after it is the explanation.
            MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementQuestionElement)
            Try
                For Each xmlNode In MCNodeList
                    ' Elements without a child node are skipped entirely, so they neither add a
                    ' question nor advance x, and the answer lookups by index only see
                    ' content-bearing questions.
                    If xmlNode.FirstChild IsNot Nothing Then
                        If IsNothing(m_Question) Then
                            ReDim m_Question(0)
                        Else
                            ' m_Question grows by one per question, so UBound(m_Question) is
                            ' always the index of the question being filled.
                            ReDim Preserve m_Question(UBound(m_Question) + 1)
                        End If
                        ' MultiAnswers and QuestionExplanation are resized from the already-grown
                        ' m_Question bound, which keeps index UBound(m_Question) valid in both.
                        If IsNothing(MultiAnswers) Then
                            ReDim MultiAnswers(0)
                        Else : ReDim Preserve MultiAnswers(UBound(m_Question) + 1)
                        End If

                        Console.WriteLine(xmlNode.FirstChild.Value)
                        x += 1
                        m_Question(UBound(m_Question)) = xmlNode.FirstChild.Value
                        If IsNothing(QuestionExplanation) Then
                            ReDim QuestionExplanation(0)
                        Else : ReDim Preserve QuestionExplanation(UBound(m_Question) + 1)
                        End If
                        MultiAnswers(UBound(m_Question)) = False
                        QuestionForFile = xmlNode.FirstChild.Value
                        ' *x* is looked for first and leaves MultiAnswers False; *y* is tried only
                        ' when *x* is absent, and finding it marks the question as accepting
                        ' several answers. Comparing an Integer with Nothing compares it with 0,
                        ' meaning the marker was not found.
                        StringStartPosition = InStr(xmlNode.FirstChild.Value, "*x*")
                        If StringStartPosition <> Nothing Then
                            MultiAnswers(UBound(m_Question)) = False
                        End If
                        If StringStartPosition = Nothing Then
                            StringStartPosition = InStr(xmlNode.FirstChild.Value, "*y*")
                            If StringStartPosition <> Nothing Then
                                MultiAnswers(UBound(m_Question)) = True
                            End If
                        End If
                        If StringStartPosition = Nothing Then
                        Else
                            ' Example: for Q? *y*Expl the marker is at 4, so the question is
                            ' Mid(value, 1, 3) trimmed to Q?, and the explanation starts at 4 + 3
                            ' = 7, giving Expl.
                            QuestionForFile = Mid(xmlNode.FirstChild.Value, 1, StringStartPosition - 1)
                        End If
                        QuestionForFile = Trim(QuestionForFile)
                        m_Question(UBound(m_Question)) = QuestionForFile
                        If StringStartPosition <> Nothing Then
                            ' The explanation is not trimmed; a length longer than the remainder
                            ' just takes everything to the end.
                            QuestionExplanation(UBound(m_Question)) = Mid(xmlNode.FirstChild.Value, StringStartPosition + 3, Len(xmlNode.FirstChild.Value))
                        Else : QuestionExplanation(UBound(m_Question)) = ""
                        End If
                    End If
                Next
            Catch
                ' Any failure while reading questions aborts the open, leaving the arrays partly
                ' filled.
                MsgBox("Error opening the Quiz File")
                Return False
            End Try
            ' A file with no content-bearing question element is rejected, since every fallback
            ' below sizes itself from UBound(m_Question).
            If IsNothing(m_Question) Then
                MsgBox("Error opening the Quiz File")
                Return False
            End If
            MCNodeList = Nothing
            Try
                MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementHintElement)
                For Each xmlNode In MCNodeList
                    If xmlNode.FirstChild IsNot Nothing Then
                        If IsNothing(m_Hints) Then
                            ReDim m_Hints(0)
                        Else : ReDim Preserve m_Hints(UBound(m_Hints) + 1)
                        End If
                        Console.WriteLine(xmlNode.FirstChild.Value)
                        m_Hints(UBound(m_Hints)) = xmlNode.FirstChild.Value
                        ' A hint stored as no stands for an empty hint.
                        If m_Hints(UBound(m_Hints)) = "no" Then m_Hints(UBound(m_Hints)) = ""
                    End If
                Next
            Catch
                ' On failure, or when no hints are found, every question gets an empty hint; when
                ' hints are found, their count follows the file, not the question count.
                ReDim m_Hints(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_Hints(I) = ""
                Next
            End Try
            If IsNothing(m_Hints) Then
                ReDim m_Hints(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_Hints(I) = ""
                Next
            End If

            MCNodeList = Nothing
            Try
                ' Values from the file are stored as read, but a trailing + on an answer below
                ' overrides them with its position; with none found, each question defaults to
                ' answer 1.
                MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementCorrectAnswerElement)
                For Each xmlNode In MCNodeList
                    If xmlNode.FirstChild IsNot Nothing Then
                        Console.WriteLine(xmlNode.FirstChild.Value)
                        If IsNothing(m_CorrectAnswer) Then
                            ReDim m_CorrectAnswer(0)
                        Else : ReDim Preserve m_CorrectAnswer(UBound(m_CorrectAnswer) + 1)
                        End If
                        m_CorrectAnswer(UBound(m_CorrectAnswer)) = xmlNode.FirstChild.Value
                    End If
                Next
            Catch
                ReDim m_CorrectAnswer(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_CorrectAnswer(I) = 1
                Next
            End Try
            If IsNothing(m_CorrectAnswer) Then
                ReDim m_CorrectAnswer(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_CorrectAnswer(I) = 1
                Next
            End If
            MCNodeList = Nothing
            Try
                ' Critical flags default to 0 for every question when the file has none or reading
                ' fails.
                MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementCriticalElement)
                For Each xmlNode In MCNodeList
                    If xmlNode.FirstChild IsNot Nothing Then
                        Console.WriteLine(xmlNode.FirstChild.Value)
                        If IsNothing(m_Critical) Then
                            ReDim m_Critical(0)
                        Else : ReDim Preserve m_Critical(UBound(m_Critical) + 1)
                        End If
                        m_Critical(UBound(m_Critical)) = xmlNode.FirstChild.Value
                    End If
                Next
            Catch
                ReDim m_Critical(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_Critical(I) = 0
                Next
            End Try
            If IsNothing(m_Critical) Then
                ReDim m_Critical(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_Critical(I) = 0
                Next
            End If
            ' Each question's answers live in elements named by the answer element name followed
            ' by the zero-based question index, so each of the x questions gets its own query.
            Try
                For I = 0 To x - 1
                    MCNodeList = Nothing
                    MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementAnswerElement & I)
                    ' m_Answers gets one slot per question even when that question has no answers,
                    ' in which case the slot stays Nothing.
                    If IsNothing(m_Answers) Then
                        ReDim m_Answers(0)
                    Else : ReDim Preserve m_Answers(UBound(m_Answers) + 1)
                    End If
                    For Each xmlNode In MCNodeList
                        If xmlNode.FirstChild IsNot Nothing Then
                            If IsNothing(m_AnswerObj) Then
                                ReDim m_AnswerObj(0)
                            Else : ReDim Preserve m_AnswerObj(UBound(m_AnswerObj) + 1)
                            End If
                            AnswerForFile = xmlNode.FirstChild.Value
                            AnswerForFile = Trim(AnswerForFile)
                            ' A trailing + marks the correct answer and is stripped from the
                            ' displayed text.
                            StringStartPosition = Len(AnswerForFile)
                            If Mid(AnswerForFile, StringStartPosition, 1) = "+" Then
                                AnswerForFile = Mid(AnswerForFile, 1, StringStartPosition - 1)
                            End If
                            ' When the answer also carries a *x* tip, the stored text becomes the
                            ' raw value up to the marker, replacing the trimmed, +-stripped
                            ' version.
                            StringStartPosition = InStr(xmlNode.FirstChild.Value, "*x*")
                            If StringStartPosition <> Nothing Then
                                AnswerForFile = Mid(xmlNode.FirstChild.Value, 1, StringStartPosition - 1)
                            End If
                            m_AnswerObj(UBound(m_AnswerObj)).Answer = AnswerForFile
                            AnswerForFile = xmlNode.FirstChild.Value
                            StringStartPosition = InStr(xmlNode.FirstChild.Value, "*x*")
                            If StringStartPosition = Nothing Then
                                AnswerForFile = "bong"
                            End If
                            If StringStartPosition <> Nothing Then
                                StringEndPosition = Len(xmlNode.FirstChild.Value)
                                StringEndPosition = StringEndPosition - StringStartPosition - 2
                                AnswerForFile = Mid(xmlNode.FirstChild.Value, StringStartPosition + 3, StringEndPosition)
                            End If
                        End If
                    Next
                    ' m_AnswerObj collects one question's answers and is handed to that question's
                    ' m_Answers slot, then cleared so the next question starts a new array.
                    If IsNothing(m_AnswerObj) = False Then
                        m_Answers(UBound(m_Answers)) = m_AnswerObj
                    End If
                    m_AnswerObj = Nothing
                Next
                If IsNothing(AnsTips) Then
                    ' ReDim Preserve can change only the last dimension, so the first stays 0 to
                    ' 7. Tips are indexed (answer position, question index), which allows eight
                    ' tipped answers per question; a tip at position 8 or later throws and fails
                    ' the open through the Catch.
                    ReDim Preserve AnsTips(7, UBound(m_Question) + 1)
                Else
                    ReDim Preserve AnsTips(7, UBound(m_Question) + 1)
                End If
                For I = 0 To x - 1
                    ' AnswerCount advances for every answer node, including ones without content,
                    ' so positions match the node order in the file.
                    Dim AnswerCount As Integer = 0
                    MCNodeList = Nothing
                    MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementAnswerElement & I)
                    For Each xmlNode In MCNodeList
                        If xmlNode.FirstChild IsNot Nothing Then
                            AnswerForFile = xmlNode.FirstChild.Value
                            AnswerForFile = Trim(AnswerForFile)
                            StringStartPosition = Len(AnswerForFile)
                            If Mid(AnswerForFile, StringStartPosition, 1) = "+" Then
                                ' Stores a 1-based position: for answers Paris+ and Rome, Paris+
                                ' is at AnswerCount 0, so the correct answer is 1. If several
                                ' answers end in +, the last one wins. m_CorrectAnswer needs at
                                ' least x entries, otherwise this index throws and the open fails.
                                m_CorrectAnswer(I) = AnswerCount + 1
                            End If
                            StringStartPosition = InStr(xmlNode.FirstChild.Value, "*x*")
                            If StringStartPosition = Nothing Then
                                AnswerForFile = "bong"
                            End If
                            If StringStartPosition <> Nothing Then
                                StringEndPosition = Len(xmlNode.FirstChild.Value)
                                ' The tip is everything after the three-character marker: for
                                ' Rome*x*No, a length of 9 and a marker at 5 give 9 - 5 - 2 = 2
                                ' characters from position 8, which is No.
                                StringEndPosition = StringEndPosition - StringStartPosition - 2
                                AnswerForFile = Mid(xmlNode.FirstChild.Value, StringStartPosition + 3, StringEndPosition)
                                AnsTips(AnswerCount, I) = AnswerForFile
                            End If
                        End If
                        AnswerCount = AnswerCount + 1
                    Next
                Next
            Catch
                MsgBox("Error opening the Quiz File")
                Return False
            End Try
            If IsNothing(m_Answers) Then
                MsgBox("Error opening the Quiz File")
                Return False
            End If
            MCNodeList = Nothing
            Try
                ' Written-answer flags default to False for every question when the file has none
                ' or reading fails.
                MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementWrittenAnswerElement)
                For Each xmlNode In MCNodeList
                    If xmlNode.FirstChild IsNot Nothing Then
                        If IsNothing(m_WrittenAnswer) Then
                            ReDim m_WrittenAnswer(0)
                        Else : ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) + 1)
                        End If
                        Console.WriteLine(xmlNode.FirstChild.Value)
                        m_WrittenAnswer(UBound(m_WrittenAnswer)) = xmlNode.FirstChild.Value
                    End If
                Next
            Catch
                ReDim m_WrittenAnswer(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_WrittenAnswer(I) = False
                Next
            End Try
            If IsNothing(m_WrittenAnswer) Then
                ReDim m_WrittenAnswer(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_WrittenAnswer(I) = False
                Next
            End If
            MCNodeList = Nothing
            Try
                MCNodeList = xmlQuiz.SelectNodes(MCElementString & m_XMLQuizElementImageElement)
                For Each xmlNode In MCNodeList
                    If xmlNode.FirstChild IsNot Nothing Then
                        If IsNothing(m_Images) Then
                            ReDim m_Images(0)
                        Else : ReDim Preserve m_Images(UBound(m_Images) + 1)
                        End If
                        ' Each image element holds five children in order: file name, width,
                        ' height, border and alignment. Fewer children or a non-numeric size makes
                        ' Item or CInt throw and sends the whole list to the Catch.
                        Dim Nodes As XmlNodeList = xmlNode.ChildNodes
                        If Nodes IsNot Nothing Then
                            Console.WriteLine(Nodes.Count)
                            Console.WriteLine(Nodes.Item(0).InnerXml)
                            ' An empty name and none in any case are kept as they are; a name
                            ' whose file is absent from Resources\Images becomes none; otherwise
                            ' the full path is stored.
                            If Nodes.Item(0).InnerXml = "" Then
                                m_Images(UBound(m_Images)).Path = Nodes.Item(0).InnerXml
                            ElseIf LCase(Nodes.Item(0).InnerXml) = "none" Then
                                m_Images(UBound(m_Images)).Path = Nodes.Item(0).InnerXml
                            ElseIf s.FileExists(UserProjectsFolder & "\Resources\Images\" & Nodes.Item(0).InnerXml) = False Then
                                m_Images(UBound(m_Images)).Path = "none"
                            Else : m_Images(UBound(m_Images)).Path = UserProjectsFolder & "\Resources\Images\" & Nodes.Item(0).InnerXml
                            End If
                            m_Images(UBound(m_Images)).Width = CInt(Nodes.Item(1).InnerXml)
                            m_Images(UBound(m_Images)).Height = CInt(Nodes.Item(2).InnerXml)
                            m_Images(UBound(m_Images)).Border = CInt(Nodes.Item(3).InnerXml)
                            m_Images(UBound(m_Images)).Alignment = CInt(Nodes.Item(4).InnerXml)
                        Else
                            m_Images(UBound(m_Images)).Path = "-1"
                            m_Images(UBound(m_Images)).Width = 0
                            m_Images(UBound(m_Images)).Height = 0
                            m_Images(UBound(m_Images)).Border = 0
                            m_Images(UBound(m_Images)).Alignment = 0
                        End If
                    End If
                Next
            Catch
                ' The Catch discards any images already read and gives every question a none image
                ' with zero sizes.
                ReDim m_Images(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_Images(I).Path = "none"
                    m_Images(I).Width = 0
                    m_Images(I).Height = 0
                    m_Images(I).Border = 0
                    m_Images(I).Alignment = 0
                Next
            End Try
            If IsNothing(m_Images) Then
                ReDim m_Images(UBound(m_Question))
                For I = 0 To UBound(m_Question)
                    m_Images(I).Path = "none"
                    m_Images(I).Width = 0
                    m_Images(I).Height = 0
                    m_Images(I).Border = 0
                    m_Images(I).Alignment = 0
                Next
            End If
            Try
                ' InStr(...) = False is True when /qrm is absent, because False compares equal to
                ' 0. With an address longer than two characters, submission on and no /qrm,
                ' LocalHostSet is cleared.
                If Len(MCQuizObj.SubmitResultsEMailAddress) > 2 And InStr(LCase(MCQuizObj.SubmitResultsEMailAddress), "/qrm") = False And MCQuizObj.SubmitResults = True Then
                    My.Settings.LocalHostSet = False
                    My.Settings.Save()
                End If
                ' With submission off, the CGI mailer flag and the saved submit option are reset.
                If m_SubmitResults = False Then
                    CGIMailerSet = False
                    My.Settings.SubmitResultsOptions = 0
                    My.Settings.Save()
                End If
                If m_SubmitResults = True Then
                    ' The stored address doubles as a mode code. 0, 1 or anything with @ takes the
                    ' address from My.Settings; 2 or a cgi-bin path takes the CGI location from
                    ' My.Settings and sets CGIMailerSet; 3 or a /qrm path turns on
                    ' DataBaseSaveOption. The checks run in order on the possibly replaced value,
                    ' so an address taken from settings can trigger a later branch.
                    If m_SubmitResultsEMailAddress = "0" Or InStr(m_SubmitResultsEMailAddress, "@") Then
                        If My.Settings.SubmitResultsEMailAddress = "" Then
                            m_SubmitResultsEMailAddress = "myaddress@myserver.com"
                        Else
                            m_SubmitResultsEMailAddress = My.Settings.SubmitResultsEMailAddress
                        End If
                    End If
                    If m_SubmitResultsEMailAddress = "1" Then
                        If My.Settings.SubmitResultsEMailAddress = "" Then
                            m_SubmitResultsEMailAddress = "myaddress@myserver.com"
                        Else
                            m_SubmitResultsEMailAddress = My.Settings.SubmitResultsEMailAddress
                        End If
                    End If
                    If m_SubmitResultsEMailAddress = "2" Or InStr(LCase(m_SubmitResultsEMailAddress), "cgi-bin") Then
                        If My.Settings.CGILocationAddress = "" Then
                            m_CGILocation = "http://www.myserver.com/cgi-bin/MyFormMail.pl "
                        Else : m_CGILocation = My.Settings.CGILocationAddress
                        End If
                        CGIMailerSet = True
                    End If
                    If m_SubmitResultsEMailAddress = "3" Or InStr(LCase(m_SubmitResultsEMailAddress), "/qrm") Then
                        DataBaseSaveOption = True
                        ' An empty saved user name is replaced and saved before being copied, so
                        ' DataBaseUserName receives a non-empty value on this path.
                        If My.Settings.SubmitResultsUserName = "" Then
                            My.Settings.SubmitResultsUserName = "myusername"
                            My.Settings.Save()
                        End If
                        DataBaseUserName = My.Settings.SubmitResultsUserName
                    End If
                End If
                If IsNothing(m_Hints) = True Then
                    For I = 0 To x - 1
                        If IsNothing(m_Hints) = True Then
                            ReDim m_Hints(0)
                            m_Hints(0) = ""
                        Else
                            ReDim Preserve m_Hints(I)
                            m_Hints(I) = ""
                        End If

                    Next
                End If
            Catch
                Return False
            End Try
            Try
                If IsNothing(m_Critical) = True Then
                    For I = 0 To x - 1
                        If IsNothing(m_Critical) = True Then
                            ReDim m_Critical(0)
                            m_Critical(0) = 0
                        Else
                            ReDim Preserve m_Critical(I)
                            m_Critical(I) = 0
                        End If

                    Next
                End If
            Catch
                Return False
            End Try
        End If

        '============================================================================================================
        'QuizModule Feedback Choice setup
        '============================================================================================================
        If m_TemplateVersion = "1.0" Then
            ' Template version 1.0, also the default when the element is missing, enables Unicode;
            ' any other version disables it, in both the shared flag and the saved setting.
            UnicodeEnabled = True
            My.Settings.UnicodeEnabled = True
            My.Settings.Save()

        Else : UnicodeEnabled = False
            My.Settings.UnicodeEnabled = False
            My.Settings.Save()
        End If
        ' The code's digits map in order to MultipleAnswers, RemoveCalculateResultsButton and
        ' HideQuestionHints, with 1 meaning True. A fourth digit of 1 sets QuizCloseButton False,
        ' while three-part codes and a fourth digit of 0 leave it True. A code matching none of
        ' the listed strings leaves all four flags as they were.
        If FeedbackChoices = "1.1.1" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = True
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "1.1.0" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = True
            HideQuestionHints = False
            QuizCloseButton = True
        End If
        If FeedbackChoices = "1.0.0" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = False
            HideQuestionHints = False
            QuizCloseButton = True
        End If
        If FeedbackChoices = "1.0.1" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = False
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.1.1" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = True
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.0.1" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = False
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.0.0" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = False
            HideQuestionHints = False
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.1.0" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = True
            HideQuestionHints = False
            QuizCloseButton = True
        End If
        If FeedbackChoices = "1.1.1.1" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = True
            HideQuestionHints = True
            QuizCloseButton = False
        End If
        If FeedbackChoices = "1.1.1.0" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = True
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "1.1.0.1" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = True
            HideQuestionHints = False
            QuizCloseButton = False
        End If
        If FeedbackChoices = "1.1.0.0" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = True
            HideQuestionHints = False
            QuizCloseButton = True
        End If
        If FeedbackChoices = "1.0.0.1" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = False
            HideQuestionHints = False
            QuizCloseButton = False
        End If


        If FeedbackChoices = "1.0.0.0" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = False
            HideQuestionHints = False
            QuizCloseButton = True
        End If
        If FeedbackChoices = "1.0.1.1" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = False
            HideQuestionHints = True
            QuizCloseButton = False
        End If
        If FeedbackChoices = "1.0.1.0" Then
            MultipleAnswers = True
            RemoveCalculateResultsButton = False
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.1.1.1" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = True
            HideQuestionHints = True
            QuizCloseButton = False
        End If
        If FeedbackChoices = "0.1.1.0" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = True
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.0.1.1" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = False
            HideQuestionHints = True
            QuizCloseButton = False
        End If

        If FeedbackChoices = "0.0.1.0" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = False
            HideQuestionHints = True
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.0.0.1" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = False
            HideQuestionHints = False
            QuizCloseButton = False
        End If
        If FeedbackChoices = "0.0.0.0" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = False
            HideQuestionHints = False
            QuizCloseButton = True
        End If
        If FeedbackChoices = "0.1.0.1" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = True
            HideQuestionHints = False
            QuizCloseButton = False
        End If
        If FeedbackChoices = "0.1.0.0" Then
            MultipleAnswers = False
            RemoveCalculateResultsButton = True
            HideQuestionHints = False
            QuizCloseButton = True
        End If

        ' ScoreEnd mirrors the saved setting.
        If My.Settings.scoreEnd = True Then
            ScoreEnd = True
        End If
        If My.Settings.scoreEnd = False Then
            ScoreEnd = False
        End If

        'This section restores passwords as they are not automatically saved if the page is opened

        UserPasswordBackup = m_UserPassword
        ' The backups hold the passwords as loaded, while the working copies get placeholders: any
        ' admin password becomes admin and any user password becomes empty.
        AdminPasswordBackup = m_AdminPassword
        PasswordAdmin = m_AdminPassword
        PasswordUser = m_UserPassword
        If PasswordAdmin <> "" Then
            PasswordAdmin = "admin"
        End If
        If PasswordUser <> "" Then
            PasswordUser = ""

        End If
        Try
            ' If the settings cannot be read, browser refresh is allowed and save-to-file is off.
            AllowBrowserRefresh = My.Settings.BrowserRefresh
            SaveToFileOption = My.Settings.SaveToFileOption
        Catch
            AllowBrowserRefresh = True
            SaveToFileOption = False
        End Try
        Try
            ' A background image takes precedence and sets both colour settings to silver; without
            ' an image, the loaded colour is stored as both colour and name.
            If m_BackgroundImage <> "" Then
                My.Settings.BackgroundImage = m_BackgroundImage
                My.Settings.BackgroundColor = "silver"
                My.Settings.BackName = "silver"
                My.Settings.Save()
            Else
                My.Settings.BackgroundImage = ""
                My.Settings.BackgroundColor = m_BackgroundColour
                My.Settings.BackName = m_BackgroundColour
                My.Settings.Save()
                ' A colour containing # or ff in any case is treated as hex. For #336699 the name
                ' becomes FF#336699, then FF336699, giving BackColor1 to BackColor4 of 255, 51,
                ' 102 and 153 from the four byte pairs.
                If InStr(m_BackgroundColour, "#") Or InStr(LCase(m_BackgroundColour), "ff") Then
                    Dim R As Byte
                    Dim G As Byte
                    Dim B As Byte
                    Dim C As Byte
                    ' BackNameObj is declared Object, so Substring is called late-bound on the
                    ' string setting.
                    Dim BackNameObj As Object
                    My.Settings.BackName = "FF" & UCase(m_BackgroundColour)
                    My.Settings.BackName = Replace(My.Settings.BackName, "#", "")
                    My.Settings.Save()
                    BackNameObj = My.Settings.BackName
                    ' A value that is not hex after the prefix, or is shorter than eight
                    ' characters, makes Convert.ToByte or Substring throw. The empty Catch then
                    ' keeps the BackName already saved and leaves the four byte settings
                    ' unchanged.
                    R = Convert.ToByte(BackNameObj.Substring(0, 2), 16)
                    G = Convert.ToByte(BackNameObj.Substring(2, 2), 16)
                    B = Convert.ToByte(BackNameObj.Substring(4, 2), 16)
                    C = Convert.ToByte(BackNameObj.Substring(6, 2), 16)
                    My.Settings.BackColor1 = R
                    My.Settings.BackColor2 = G
                    My.Settings.BackColor3 = B
                    My.Settings.BackColor4 = C
                    My.Settings.Save()
                End If
            End If
        Catch
        End Try
        Return True
    End Function

End Class
