' Saves the quiz held in this class's fields as an XML project file and then, depending on
' SaveOption, exports it as HTML, encrypted HTML, MHT, PHP, an executable or a SCORM package. Save
' first checks referenced files and handles the direct-export options (7 and 70 to 74), which call
' an exporter and leave without writing a project. Otherwise it resolves a target path through the
' save dialog or a fixed path, trims trailing blank questions, and writes the project to
' temp.MCQuiz in UserProjectsFolder with XmlTextWriter. It then copies that file to a name taken
' from the chosen path before calling the exporter for the chosen format. Save learns of an
' exporter's failure from the shared BackGroundWorkerSuccess flag, and resets it to True whenever
' it finds it False so the next save starts clear. The question arrays (m_Question, m_Answers,
' m_Hints, m_CorrectAnswer and the rest) are parallel by question index, so they are shrunk
' together and written in the same order.
Imports System.Resources
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports Microsoft.Win32
Imports ImageViewer
Imports Scripting
Imports System.Object

Partial Public Class clsMCQuiz
    Implements IMCQuiz

#Region " Save Quiz & Make HTML "
    ' Saves the quiz
    ' Returns true if quiz was successfully saved
    Public Function Save() As Boolean Implements iMCQuiz.Save

        Dim SaveDialog As New SaveFileDialog
        Dim i, j As Integer
        Dim LocationPath As String
        Dim TempLocation As String
        Dim fname As String
        Dim QuizName As String = m_QuizTitle
        ' Supplies GetBaseName, GetFileName, FileExists and CopyFile for the temp-file-then-copy
        ' steps below.
        Dim fso As New Scripting.FileSystemObject
        Dim QTT As String
        Dim CD As DialogResult
        Dim qAnswers() As structAnswer
        Dim msg As String
        Dim starter As String
        Dim ReturnCaller As Boolean
        ' Declared outside the Try so the Catch can close a writer that an error left open.
        Dim writer As XmlTextWriter = Nothing
        Dim answer As Object
        Dim SubmitAddress As String

        ' Stays "0" unless a submit option below picks an address; that is the value written when
        ' submitting is off and the option setting is not 0.
        SubmitAddress = "0"
        ' CheckFilesPresent gives "ok" or, as the message shows, the name of a missing referenced
        ' file; the user may still go on.
        starter = CheckFilesPresent()
        If starter <> "ok" Then
            answer = MsgBox("The following file which is referenced in your quiz is missing!" + vbCrLf + vbCrLf + starter + vbCrLf + vbCrLf + "This could cause a malfunction. It is strongly recommended that you either include the file or remove the reference to it in your quiz." + vbCrLf + "Continue nevertheless?", MsgBoxStyle.YesNo, "MC Quiz Maker")
            If answer = vbNo Then
                ' Refusing the warning returns False before any file is touched.
                ReleaseMe = False
                Return False
            End If

        End If
        Try
            ' PHP exports (options 4 and 5) refuse program type 3 here and type 4 in the next
            ' check, returning False with a message before any path is asked for.
            If SaveOption = 4 Or
                SaveOption = 5 Then
                If m_ProgramType = 3 Then
                    Dim m As New MessageFormOK
                    Dim msg1 As String
                    msg1 = "Can't save PHP with Revision Template"
                    m.Label1.Text = msg1
                    m.ShowDialog()
                    Return False
                End If
            End If
            If SaveOption = 4 Or
               SaveOption = 5 Then
                If m_ProgramType = 4 Then
                    Dim m As New MessageFormOK
                    Dim msg1 As String
                    msg1 = "Can't save Playtime Template as PHP"
                    m.Label1.Text = msg1
                    m.ShowDialog()
                    Return False
                End If
            End If

            ' Options 7, 71, 70, 72, 73 and 74 export straight to a file named after the quiz
            ' title and never write a project file. Each sets m_Filename to "Cancel" after the
            ' export, so the check that follows resets it to "Untitled.MCQuiz" and leaves with the
            ' default False result.
            If SaveOption = 7 Then
                m_Filename = m_QuizTitle + ".mht"
                SaveAsMHT(m_Filename)
                m_Filename = "Cancel"

            End If
            ' This check also ends the save at once if m_Filename already holds "Cancel" on entry,
            ' whatever SaveOption is.
            If m_Filename = "Cancel" Then
                m_Filename = "Untitled.MCQuiz"
                Exit Function
            End If
            If SaveOption = 71 Then
                m_Filename = m_QuizTitle + ".html"
                SaveAsHTML(m_Filename)
                m_Filename = "Cancel"

            End If
            If m_Filename = "Cancel" Then
                m_Filename = "Untitled.MCQuiz"
                Exit Function
            End If
            If SaveOption = 70 Then
                m_Filename = m_QuizTitle + ".html"
                SaveAsEncryptedHTML(m_Filename)
                m_Filename = "Cancel"

            End If

            If m_Filename = "Cancel" Then
                m_Filename = "Untitled.MCQuiz"
                Exit Function
            End If

            If SaveOption = 72 Then
                m_Filename = m_QuizTitle + ".php"
                SaveAsPHP(m_Filename)
                m_Filename = "Cancel"
            End If

            If m_Filename = "Cancel" Then
                m_Filename = "Untitled.MCQuiz"
                Exit Function
            End If

            ' Option 73 calls the same SaveAsPHP with the same title-based .php name as option 72.
            If SaveOption = 73 Then

                m_Filename = m_QuizTitle + ".php"
                SaveAsPHP(m_Filename)
                m_Filename = "Cancel"
            End If
            If m_Filename = "Cancel" Then
                m_Filename = "Untitled.MCQuiz"
                Exit Function
            End If
            If SaveOption = 74 Then
                m_Filename = m_QuizTitle + ".exe"
                SaveAsEBook(m_Filename)
                m_Filename = "Cancel"
            End If
            If m_Filename = "Cancel" Then
                m_Filename = "Untitled.MCQuiz"
                Exit Function
            End If

            ' Option 12 skips the dialog and targets UserProjectsFolder\<title>.MCQuiz; for title
            ' "Ch1" that is UserProjectsFolder\Ch1.MCQuiz. Rewriting SaveOption to 0 changes the
            ' field for later calls too, and sends the output step below through the program-type
            ' HTML build used for option 0.
            If SaveOption = 12 Then
                LocationPath = UserProjectsFolder + "\" + m_QuizTitle + ".MCQuiz"
                SaveOption = 0
                GoTo NewDoc
            End If

            If SaveOption = 0 Then
                m_Filename = m_QuizTitle + ".MCQuiz"

            End If
            If SaveOption = 1 Or SaveOption = 71 Then
                m_Filename = m_QuizTitle + ".html"

            End If
            If SaveOption = 2 Or
               SaveOption = 70 Then
                m_Filename = m_QuizTitle + ".html"
            End If
            If SaveOption = 3 Or SaveOption = 7 Then
                m_Filename = m_QuizTitle + ".mht"

            End If
            If SaveOption = 4 Or
                SaveOption = 72 Then
                If m_ProgramType = 3 Then
                    m_ProgramType = 1

                End If
                m_Filename = m_QuizTitle + ".php"

            End If
            If SaveOption = 5 Or
                SaveOption = 73 Then
                If m_ProgramType = 3 Then
                    m_ProgramType = 1

                End If
                m_Filename = m_QuizTitle + ".php"

            End If
            If SaveOption = 8 Then
                m_Filename = m_QuizTitle + ".exe"

            End If
            If SaveOption = 71 Then
                LocationPath = UserTempFolder + "\FTPUpload\" + m_QuizTitle + ".html"

                GoTo NewDoc
            End If
            If SCORM Then
                m_Filename = m_QuizTitle + ".zip"

            End If


            m_Filename = StripHTML(m_Filename)
Save_As:

            ' ViewType 1 writes to a fixed temp.html in the projects folder without a dialog, and
            ' SavedFileToLocation records that path. With this path fname later becomes "temp", so
            ' neither copy step below runs and the QuizTitle setting is left alone.
            If ViewType = 1 Then
                LocationPath = UserProjectsFolder + "\temp.html"
                SavedFileToLocation = UserProjectsFolder + "\temp.html"
            Else
                ' The dialog is seeded with the last saved name kept in the QuizTitle setting,
                ' replacing the title-based name built above; a stored "Unknown" is offered as an
                ' empty name.
                m_Filename = My.MySettings.Default.QuizTitle
                If m_Filename = "Unknown" Then
                    m_Filename = ""

                End If
                ' The code treats an empty result or "Cancel" from SaveQuizCommonDialog as no
                ' choice; both skip the save block and make Save return False further down.
                LocationPath = SaveQuizCommonDialog(m_QuizFileExtension, m_QuizFileFilters, 1, m_Filename, UserProjectsFolder, True)
            End If
NewDoc:
            ' Both the dialog path and the option 12 path arrive here, so the name check covers
            ' each of them.
            m_Filename = Path.GetFileName(LocationPath)
            ' The String is converted to a Char array, so each of its eight characters is searched
            ' for. A hit shows the message and jumps back to Save_As, which asks again through the
            ' dialog; the loop ends only when a clean name or a cancel comes back. Example: option
            ' 12 with title "What?" gives "What?.MCQuiz", finds "?" at index 4 and opens the
            ' dialog.
            Dim ValueOne As Object = m_Filename.IndexOfAny("\/:*?<>|")
            If ValueOne > -1 Then
                MsgBox("Please avoid these characters '\ / : * ?  < > | &' in your file name", MsgBoxStyle.Information, "Multiple Choice Quiz Maker")
                GoTo Save_As
            End If
            ' QuizRestoreName starts as the chosen path and is redirected below to a .MCQuiz in
            ' the projects folder whenever the chosen file has an export extension.
            If LocationPath <> "" And LocationPath <> "Cancel" Then
                QuizRestoreName = LocationPath
                m_Filename = Path.GetFileName(LocationPath)
                ' The base name is stored so that the next dialog is seeded with it through the
                ' QuizTitle read above.
                If ViewType <> 1 Then
                    My.MySettings.Default.QuizTitle = Path.GetFileNameWithoutExtension(LocationPath)
                    My.MySettings.Default.Save()
                End If

                ' Unlike the tests that follow, this one compares the name without lowering its
                ' case.
                If InStr(m_Filename, ".exe") Then
                    m_Filename = Replace(m_Filename, ".exe", ".MCQuiz")
                    QuizRestoreName = UserProjectsFolder + "\" + m_Filename

                End If
                If InStr(LCase(m_Filename), ".mht") Then
                    m_Filename = Replace(m_Filename, ".mht", ".MCQuiz")
                    QuizRestoreName = UserProjectsFolder + "\" + m_Filename

                End If
                If InStr(LCase(m_Filename), ".php") Then
                    m_Filename = Replace(m_Filename, ".php", ".MCQuiz")
                    QuizRestoreName = UserProjectsFolder + "\" + m_Filename

                End If
                ' Example: choosing "D:\Web\Ch1.html" gives m_Filename "Ch1.MCQuiz" and
                ' QuizRestoreName "<UserProjectsFolder>\Ch1.MCQuiz". Because the .html test runs
                ' first, the name is already rewritten when the .htm test looks at it, so it is
                ' not changed twice.
                If InStr(LCase(m_Filename), ".html") Then
                    m_Filename = Replace(m_Filename, ".html", ".MCQuiz")
                    QuizRestoreName = UserProjectsFolder + "\" + m_Filename

                End If
                If InStr(LCase(m_Filename), ".htm") Then
                    m_Filename = Replace(m_Filename, ".htm", ".MCQuiz")
                    QuizRestoreName = UserProjectsFolder + "\" + m_Filename

                End If
                If InStr(LCase(m_Filename), ".zip") Then
                    m_Filename = Replace(m_Filename, ".zip", ".MCQuiz")
                    QuizRestoreName = UserProjectsFolder + "\" + m_Filename

                End If

                ' MHTSavePath keeps the full chosen path, and fname, its base name without
                ' extension, names the project copy made after the XML is written.
                MHTSavePath = LocationPath
                fname = fso.GetBaseName(LocationPath)
                TempLocation = UserProjectsFolder + "\temp.MCQuiz"
                ' From here m_Filename is "temp.MCQuiz", and that is the value the Filename
                ' element of the project receives.
                m_Filename = Path.GetFileName(TempLocation)

                ' Drops trailing questions that are empty or read "question" in any case from
                ' every parallel array. The bound is fixed when the loop starts and each pass
                ' looks only at the current last entry, so only a trailing run is removed and
                ' index 0 always stays. Example: "A","B","","Question" (UBound 3) loses the last
                ' two entries on passes 1 and 2, and pass 3 finds "B" and changes nothing.
                For i = 1 To UBound(m_Question)
                    If m_Question(UBound(m_Question)) = "" Or
                        LCase(m_Question(UBound(m_Question))) = "question" Then
                        ReDim Preserve m_Question(UBound(m_Question) - 1)
                        ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) - 1)
                        ReDim Preserve m_Answers(UBound(m_Answers) - 1)
                        ReDim Preserve m_CorrectAnswer(UBound(m_CorrectAnswer) - 1)
                        ReDim Preserve m_Images(UBound(m_Images) - 1)
                        ReDim Preserve m_Hints(UBound(m_Hints) - 1)
                        ' These arrays are sized from the already shortened m_Question rather than
                        ' cut by one, so they end with the same upper bound. AnsTips can be
                        ' resized with Preserve because only its last dimension, the question
                        ' index, changes; its first dimension keeps tip slots 0 to 7.
                        ReDim Preserve m_Critical(UBound(m_Question))
                        ReDim Preserve AnsTips(7, UBound(m_Question))
                        ReDim Preserve QuestionExplanation(UBound(m_Question))
                        ReDim Preserve MultiAnswers(UBound(m_Question))

                    End If

                Next i
                ' The backup field itself is changed, so it still holds "user" after the save, and
                ' the user password element is never written empty.
                If UserPasswordBackup = "" Then
                    UserPasswordBackup = "user"

                End If


                ' Either a CGI mailer or a database save turns submitting on, and the field stays
                ' on after the save.
                If CGIMailerSet Then
                    m_SubmitResults = True

                End If
                If DataBaseSaveOption Then
                    m_SubmitResults = True

                End If
                ' The SubmitResultsOptions setting picks the address written to the project: 4 the
                ' local host location, 3 the user name, 2 the CGI address, 1 the e-mail address, 0
                ' a fixed sample address. Any other value leaves "0".
                If m_SubmitResults Then
                    If My.MySettings.Default.SubmitResultsOptions = 4 Then
                        SubmitAddress = My.MySettings.Default.LocalHostLocation

                    End If
                    If My.MySettings.Default.SubmitResultsOptions = 3 Then
                        SubmitAddress = My.MySettings.Default.SubmitResultsUserName

                    End If
                    If My.MySettings.Default.SubmitResultsOptions = 2 Then
                        SubmitAddress = My.MySettings.Default.CGILocationAddress

                    End If
                    If My.MySettings.Default.SubmitResultsOptions = 1 Then
                        SubmitAddress = My.MySettings.Default.SubmitResultsEMailAddress

                    End If
                    If My.MySettings.Default.SubmitResultsOptions = 0 Then
                        SubmitAddress = "myaddress@myserver.com"

                    End If

                End If
                ' This runs whether or not submitting is on, so with setting 0 the sample address
                ' is written even when submitting is off.
                If My.MySettings.Default.SubmitResultsOptions = 0 Then
                    SubmitAddress = "myaddress@myserver.com"



                End If

                ' The chosen string goes both into the leading XML comment and into the template
                ' version element.
                If UnicodeEnabled = False Then
                    m_TemplateVersion = "1.2"
                Else
                    m_TemplateVersion = "1.0"

                End If


                ' must begin saving from the textwriter
                writer = New XmlTextWriter(TempLocation, System.Text.Encoding.Unicode)

                ' add formatting so the XML is easy to read in notepad
                writer.Formatting = Formatting.Indented

                ' write the start document
                writer.WriteStartDocument()

                'add the comment to the xml file
                writer.WriteComment(m_XMLQuizComment + m_TemplateVersion)

                ' write our root element which should be the only one
                writer.WriteStartElement(m_XMLQuizStartElement)

                ' write our attribute
                writer.WriteAttributeString(m_XMLQuizAttributeString, Now)

                ' start a new element for one item
                writer.WriteStartElement(m_XMLQuizElementQuizProperties)

                ' setup the quiz properties

                writer.WriteElementString(m_XMLTemplateVersion, m_TemplateVersion)
                ' Each property becomes its own element in this fixed order; values that are not
                ' strings are turned into text by Visual Basic's implicit conversion.
                writer.WriteElementString(m_XMLFeedbackChoices, m_FeedbackChoices)
                writer.WriteElementString(m_XMLType, m_Type)
                writer.WriteElementString(m_XMLAdminpassword, AdminPasswordBackup)
                writer.WriteElementString(m_XMLAllowedTries, m_AllowedTries)
                writer.WriteElementString(m_XMLBackgroundColour, m_BackgroundColour)
                writer.WriteElementString(m_XMLBackgroundImage, m_BackgroundImage)
                writer.WriteElementString(m_XMLBrowserWindow, m_BrowserWindow)
                writer.WriteElementString(m_XMLQuizFeedback, m_QuizFeedback)
                writer.WriteElementString(m_XMLColourChangeOption, m_ColourChangeOption)
                writer.WriteElementString(m_XMLFilename, m_Filename)
                writer.WriteElementString(m_XMLFloatingMenu, m_FloatingMenu)
                writer.WriteElementString(m_XMLFontColour, m_FontColour)
                writer.WriteElementString(m_XMLFontType, m_FontType)
                writer.WriteElementString(m_XMLFontSize, m_FontSize)
                writer.WriteElementString(m_XMLFontStyle, m_FontStyle)
                writer.WriteElementString(m_XMLIsEncrypted, m_IsEncrypted)
                writer.WriteElementString(m_XMLImageAlignment, m_ImageAlignment)
                writer.WriteElementString(m_XMLImageBorder, m_ImageBorder)
                writer.WriteElementString(m_XMLLanguage, m_Language)
                writer.WriteElementString(m_XMLPartialMatching, m_PartialMatching)
                writer.WriteElementString(m_XMLQuizTitle, m_QuizTitle)
                writer.WriteElementString(m_XMLQuizType, m_QuizType)
                writer.WriteElementString(m_XMLRestrictAccess, m_RestrictAccess)
                writer.WriteElementString(m_XMLShowCorrectAnswer, m_ShowCorrectAnswer)
                writer.WriteElementString(m_XMLSoundOne, m_SoundOne)
                writer.WriteElementString(m_XMLSoundTwo, m_SoundTwo)
                writer.WriteElementString(m_XMLSubmitResults, m_SubmitResults)
                ' The element takes SubmitAddress as resolved above, not a stored field.
                writer.WriteElementString(m_XMLSubmitResultsEMailAddress, SubmitAddress)
                writer.WriteElementString(m_XMLTimeAllowed, m_TimeAllowed)
                writer.WriteElementString(m_XMLTimeout, m_Timeout)
                writer.WriteElementString(m_XMLUserPassword, UserPasswordBackup)
                writer.WriteElementString(m_XMLMelsalinMailer, m_MelsalinMailer)
                writer.WriteElementString(m_XMLTaskManager, m_TaskManager)
                writer.WriteElementString(m_XMLRelocate, m_Relocate)
                writer.WriteElementString(m_XMLRelocateLocation, m_RelocateLocation)
                writer.WriteElementString(m_XMLCGILocationAddress, m_CGILocation)

                ' close this item's root element
                writer.WriteEndElement()

                ' add more XML data for this element
                writer.WriteStartElement(m_XMLQuizElementQuizElemets)

                For i = 0 To UBound(m_Question)
                    ' A question with an explanation or a multiple-answer flag is written as
                    ' question, marker, explanation: "*y*" for multiple answers, "*x*" otherwise.
                    ' Example: "Capital?" with explanation "Paris" and no flag gives
                    ' "Capital?*x*Paris"; the same question flagged with no explanation gives
                    ' "Capital?*y*". QuestionForFile is not a local of this method.
                    If QuestionExplanation(i) <> "" Or MultiAnswers(i) = True Then
                        Try
                            If MultiAnswers(i) = True Then
                                QuestionForFile = m_Question(i) + "*y*" + QuestionExplanation(i)

                            End If
                            If MultiAnswers(i) = False Then
                                QuestionForFile = m_Question(i) + "*x*" + QuestionExplanation(i)

                            End If
                        Catch
                            ' If reading MultiAnswers raises, the question falls back to the "*x*"
                            ' form.
                            QuestionForFile = m_Question(i) + "*x*" + QuestionExplanation(i)


                        End Try
                    Else
                        QuestionForFile = m_Question(i)

                    End If
                    writer.WriteElementString(m_XMLQuizElementQuestionElement, QuestionForFile)
                Next

                ' save the data for the quiz
                For i = 0 To UBound(m_Question)
                    ' An empty hint is written as "no", so there is still exactly one hint element
                    ' per question.
                    If m_Hints(i) = "" Then
                        writer.WriteElementString(m_XMLQuizElementHintElement, "no")

                    Else
                        writer.WriteElementString(m_XMLQuizElementHintElement, m_Hints(i))

                    End If
                Next

                ' save the data for the quiz
                For i = 0 To UBound(m_Question)
                    writer.WriteElementString(m_XMLQuizElementCorrectAnswerElement, m_CorrectAnswer(i))
                Next

                ' save the data for the quiz
                For i = 0 To UBound(m_Question)
                    ' Each m_Answers entry holds that question's structAnswer array. Every answer
                    ' element name has the question index appended (the base name & 2 for the
                    ' third question), so answers are grouped by name rather than by nesting.
                    ' Since AnsTips only has tip slots 0 to 7, a question with more than eight
                    ' answers raises here and the outer Catch ends the save with False.
                    qAnswers = DirectCast(m_Answers(i), structAnswer())
                    For j = 0 To UBound(qAnswers)
                        If AnsTips(j, i) <> "" Then
                            AnswerForFile = qAnswers(j).Answer + "*x*" + AnsTips(j, i)
                        Else
                            AnswerForFile = qAnswers(j).Answer
                        End If

                        writer.WriteElementString(m_XMLQuizElementAnswerElement & i, AnswerForFile)
                        ' AnswerForFile is not a local of this method; it is cleared after each
                        ' write.
                        AnswerForFile = ""
                    Next
                Next


                ' save the data for the quiz
                For i = 0 To UBound(m_Question)
                    writer.WriteElementString(m_XMLQuizElementWrittenAnswerElement, m_WrittenAnswer(i))
                Next

                ' save the data for the quiz
                For i = 0 To UBound(m_Question)
                    writer.WriteElementString(m_XMLQuizElementCriticalElement, m_Critical(i))
                Next


                QTT = ""
                ' save the image data for the quiz
                For i = 0 To UBound(m_Question)
                    ' A real image path is reduced to its file name, so the project stores no
                    ' folder. A path that is Nothing, empty (Visual Basic compares "" equal to
                    ' Nothing) or "none" is written unchanged.
                    If m_Images(i).Path <> Nothing And LCase(m_Images(i).Path) <> "none" Then
                        QTT = fso.GetFileName(m_Images(i).Path)
                    Else
                        QTT = m_Images(i).Path
                    End If

                    ' Each image gets a wrapper with five property elements of one name, in the
                    ' order file name, width, height, border, alignment; only their position tells
                    ' them apart.
                    writer.WriteStartElement(m_XMLQuizElementImageElement)
                    writer.WriteElementString(m_XMLQuizElementImagePropertyElement, QTT)
                    writer.WriteElementString(m_XMLQuizElementImagePropertyElement, m_Images(i).Width)
                    writer.WriteElementString(m_XMLQuizElementImagePropertyElement, m_Images(i).Height)
                    writer.WriteElementString(m_XMLQuizElementImagePropertyElement, m_Images(i).Border)
                    writer.WriteElementString(m_XMLQuizElementImagePropertyElement, m_Images(i).Alignment)
                    writer.WriteEndElement()

                Next

                ' Closes the quiz elements container; the root element is then the only one still
                ' open when the writer is closed.
                writer.WriteEndElement()

                ' finish the document
                writer.Close()

                ' The project is written to temp.MCQuiz first and then copied, overwriting, to
                ' UserProjectsFolder\<fname>.MCQuiz. Example: choosing "D:\Web\Ch1.html" leaves
                ' the project at UserProjectsFolder\Ch1.MCQuiz, whatever folder was chosen. When
                ' fname is "temp" the copy is skipped, since source and target would be the same
                ' file.
                If fso.FileExists(UserProjectsFolder + "\temp.MCQuiz") And fname <> "temp" Then
                    fso.CopyFile(UserProjectsFolder + "\temp.MCQuiz", UserProjectsFolder + "\" + fname + ".MCQuiz", True)

                End If
                ' Only a written project file clears the flag; a cancel, a refused warning or an
                ' error leaves the changes marked as unsaved.
                m_QuizModifed = False

            End If

        Catch ex As Exception
            ' Any error in the steps above returns False after CatchIt reports it. A half-written
            ' temp file is released first.
            If writer IsNot Nothing Then writer.Close()
            CatchIt(ex)
            Return False
        End Try
        ' With no chosen path nothing is exported and the project was not written either.
        If LocationPath = "" Or
           LocationPath = "Cancel" Then
            Return False
        Else
            ' Each export branch follows one pattern: the exporter writes to LocationPath, a False
            ' BackGroundWorkerSuccess is reset to True and turned into a False result, and an
            ' exception is reported through CatchIt and also gives False.
            If SaveOption = 71 Then
                Try
                    SaveAsHTML(LocationPath)
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try
            End If


            If SaveOption = 1 Then
                Try
                    SaveAsHTML(LocationPath)
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try
            End If
            If SaveOption = 2 Then
                Try
                    SaveAsEncryptedHTML(LocationPath)
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try
            End If

            If SaveOption = 3 Then
                Try
                    SaveAsMHT(LocationPath)
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try

            End If
            If SaveOption = 4 Then
                Try
                    ' DoEvents lets the form process pending messages, such as repaints, before
                    ' the PHP export starts.
                    Application.DoEvents()
                    SaveAsPHP(LocationPath)
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try
            End If

            If SaveOption = 5 Then
                Try
                    Application.DoEvents()
                    SaveAsPHP(LocationPath)
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try
            End If


            If SaveOption = 8 Then
                Try
                    SaveAsEBook(LocationPath)
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try
            End If

            ' For option 0 (option 12 arrives here as 0) the page built depends on m_ProgramType:
            ' 1 makeHTML, 2 makeSinglePageHTML, 3 makeRevisionHTML, 4 makePlaytimeHTML.
            If SaveOption = 0 Or
                SaveOption = 12 Then
                Try
                    If m_ProgramType = 1 Then
                        Application.DoEvents()
                        MCQuizObj.makeHTML("hallo")
                    End If

                    If m_ProgramType = 2 Then
                        Application.DoEvents()
                        MCQuizObj.makeSinglePageHTML("hallo")
                    End If
                    If m_ProgramType = 3 Then
                        Application.DoEvents()
                        MCQuizObj.makeRevisionHTML("hallo")
                    End If
                    If m_ProgramType = 4 Then
                        Application.DoEvents()
                        MCQuizObj.makePlaytimeHTML("hallo")
                    End If
                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If

                    ' The page is copied from temp.html in the projects folder to
                    ' UserProjectsFolder/<base name>.html, overwriting. Example:
                    ' "D:\Web\Ch1.MCQuiz" yields UserProjectsFolder/Ch1.html, so the chosen folder
                    ' is not used. Windows accepts the forward slash as a separator.
                    LocationPath = fso.GetBaseName(LocationPath)
                    LocationPath = UserProjectsFolder + "/" + LocationPath + ".html"
                    ' If temp.html is missing, CopyFile raises and the Catch below turns that into
                    ' False.
                    If fname <> "temp" Then fso.CopyFile(UserProjectsFolder + "/temp.html", LocationPath, True)

                    If BackGroundWorkerSuccess = False Then
                        BackGroundWorkerSuccess = True
                        Return False
                    End If
                Catch ex As Exception
                    CatchIt(ex)
                    Return False

                End Try
            End If
            ' The SCORM package goes to the .zip the save dialog took (SCORMPath).
            If SCORM Then
                Try
                    If SaveAsSCORM(SCORMPath) = False Then Return False
                Catch ex As Exception
                    CatchIt(ex)
                    Return False
                End Try
            End If
        End If
        ' Reached only with a chosen path and no failure reported by the exports that ran.
        Return True
    End Function

#End Region


End Class
