' Implements the delete, save and go-to-first-question actions of the multiple-choice quiz editor
' form. Each action works against the shared quiz model MCQuizObj, whose question and answer
' arrays are 0-based while m_CurrentQuestion is 1-based, so every lookup subtracts one. Deleting
' and navigating both refill the same controls from the model: the question box, the answer rich
' text boxes and their correct-answer check boxes, the written-answer radio buttons and the image
' preview. Both call AddAnswer when a question has more answers than there are controls. Saving
' first runs CatchAll and stops if it returns False, then calls the model's Save. The shared
' SaveOption, FeedBack and SCORM flags decide what follows, and SaveOption and SCORM are reset on
' the normal exit paths.
Imports System.IO
Imports MC_Exam_Maker_Suite.GlobalCoder
Imports System.Runtime.InteropServices
Imports MC_Exam_Maker_Suite.mdlFileAccess

Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm



    ''' <summary>
    ''' Removes the current question and then shows whichever question now holds that number. If no
    ''' question does, the editor is cleared, and if the quiz became empty the shared per-question
    ''' arrays are reset and the form closes.
    ''' </summary>
    Public Overrides Sub DeleteQuestionButton()

        ' A count of -1 stops the method before anything is deleted.
        If MCQuizObj.Count = -1 Then Exit Sub

        MCQuizObj.DeleteQuestion(m_CurrentQuestion)

        ' After deletion, a current number above the new count means the deleted question was the
        ' last one; for example, deleting question 5 of 5 leaves Count 4 and m_CurrentQuestion 5.
        If m_CurrentQuestion > MCQuizObj.Count Then
            'If this is the last question then clear the fields
            txtQuestion.Text = ""
            CurrentPicture = Nothing
            pbPreview.Height = 60
            pbPreview.Width = 110

            pbPreview.Image = Nothing
            PanelHide.Visible = True


            For icontrolarraycounter As Integer = 0 To m_Textfields.Length - 1
                m_Textfields(icontrolarraycounter).Text = ""

            Next
            ' With no questions left the form restarts as a new quiz. NewQuizStart is set and the
            ' tip table is rebuilt as eight empty slots for a single question. The multi-answer
            ' and explanation arrays shrink to one element, then Starter2 runs and the form
            ' closes.
            If MCQuizObj.Count = 0 Then
                'This is now a new Quiz so set everything as it should be!
                NewQuizStart = 1
                ReDim AnsTips(7, 0)
                AnsTips(0, 0) = ""
                AnsTips(1, 0) = ""
                AnsTips(2, 0) = ""
                AnsTips(3, 0) = ""
                AnsTips(4, 0) = ""
                AnsTips(5, 0) = ""
                AnsTips(6, 0) = ""
                AnsTips(7, 0) = ""
                ReDim MultiAnswers(0)
                ReDim QuestionExplanation(0)
                QuestionExplanation(0) = ""
                Starter2()
                Me.Close()
                Exit Sub
            End If
            ' Otherwise the editor steps back to the new last question, for example number 4 after
            ' deleting 5 of 5.
            GoToSelectedQuestion(m_CurrentQuestion - 1)
            Exit Sub
        End If

        If MCQuizObj.Count < m_CurrentQuestion Then
            'If this is the last question then clear the fields
            txtQuestion.Text = ""

            CurrentPicture = vbNullString
            pbPreview.Height = 60
            pbPreview.Width = 110

            pbPreview.Image = Nothing
            PanelHide.Visible = True

            For icontrolarraycounter As Integer = 0 To m_Textfields.Length - 1
                m_Textfields(icontrolarraycounter).Text = ""

            Next
            Exit Sub
        Else

            ' The remaining questions have shifted down, so the same 1-based number now refers to
            ' the question that followed the deleted one. Its text is read from 0-based index
            ' m_CurrentQuestion - 1.
            txtQuestion.Text = MCQuizObj.Question(m_CurrentQuestion - 1).Trim

            Dim ans As Integer

            'Hide the extra buttons
            For ans = 1 To m_ControlCount - 5
                ' ResetAnswers is called once per control beyond the first five; for example,
                ' eight controls give three calls.
                ResetAnswers()
            Next

            'Clear the text fields.
            For icontrolarraycounter As Integer = 0 To m_Textfields.Length - 1
                m_Textfields(icontrolarraycounter).Text = ""
            Next

            Dim iAnswerControplArrayIndex As Integer
            Dim rtbAnswer As System.Windows.Forms.RichTextBox

            ' When the question has more answers than m_ControlCount, AddAnswer is called before
            ' the matching text box is indexed, so m_Textfields must have grown by the time it is
            ' read.
            For iAnswerControplArrayIndex = 0 To MCQuizObj.AnswerCount(m_CurrentQuestion - 1) - 1

                If m_ControlCount >= iAnswerControplArrayIndex + 1 Then

                    rtbAnswer = m_Textfields(iAnswerControplArrayIndex)
                    rtbAnswer.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex).Trim

                Else
                    Call AddAnswer()
                    rtbAnswer = m_Textfields(iAnswerControplArrayIndex)

                    rtbAnswer.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex).Trim

                End If

            Next

            Dim i As Integer
            Dim lngAnswerCount As Integer

            lngAnswerCount = MCQuizObj.AnswerCount(m_CurrentQuestion - 1)

            For i = 0 To lngAnswerCount - 1
                rtbAnswer = m_Textfields(i)
                rtbAnswer.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, i).Trim
            Next

            ' Check the check box for the correct answer.
            Dim cbCorrect As System.Windows.Forms.CheckBox
            ' CorrectAnswer is 1-based, so an answer number of 3 checks m_CheckBoxes(2).
            cbCorrect = m_CheckBoxes(MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) - 1)
            cbCorrect.Checked = True


            If Not MCQuizObj.WrittenAnswer(m_CurrentQuestion - 1) Then
                rbNo.Checked = True
            Else
                rbYes.Checked = True
            End If

            With MCQuizObj.Image(m_CurrentQuestion - 1)

                ' VB compares a string with Nothing as if Nothing were an empty string, so an
                ' image is shown only when the path is non-empty and is not "none" in any letter
                ' case.
                If .Path <> Nothing And LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) <> "none" Then

                    pbPreview.Image = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)
                    ' The preview takes the width and height stored with the question, not the
                    ' file's own size.
                    pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width
                    pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height


                    CurrentPicture = MCQuizObj.Image(m_CurrentQuestion - 1).Path

                    PanelHide.Visible = False

                Else

                    pbPreview.Image = Nothing


                    CurrentPicture = vbNullString

                    PanelHide.Visible = True


                End If

            End With

            If MCQuizObj.m_Hints(m_CurrentQuestion - 1) = "" Then
            End If
            GetQuizStatus()

            ResetAnswersMulti()

            ' GoToSelectedQuestion receives the unchanged 1-based number here, whereas the
            ' last-question branch above passes one less.
            GoToSelectedQuestion(m_CurrentQuestion)

        End If

    End Sub
    ''' <summary>
    ''' Saves the quiz through the model, restores the filename and resets the shared save flags
    ''' afterwards, and can hand off to GetMeAfterSave for viewing.
    ''' </summary>
    Public Overrides Sub SaveQuizButton()


        ' Double quotes in the title are replaced with single quotes before saving.
        txtQuizTitle.Text = Replace(txtQuizTitle.Text, """", "'")


        ' Nothing is saved when the model holds no questions and the question box is empty.
        If IsNothing(MCQuizObj.m_Question) And txtQuestion.Text = "" Then Exit Sub

        MyBrowserIE = False

        ' For save options other than 7 and 70 through 74, CatchAll runs first and a False result
        ' cancels the save.
        If SaveOption <> 7 AndAlso SaveOption <> 70 AndAlso SaveOption <> 71 AndAlso SaveOption <> 72 AndAlso SaveOption <> 73 AndAlso SaveOption <> 74 Then
            Dim strNewFileName As String = ""
            ReleaseMe = CatchAll()
            If ReleaseMe = False Then Exit Sub
            ReleaseMe = True

        End If

        ReleaseMe = True
        GetQuizStatus()

        Dim msg As MessageForm

        ' Options 3 and 7 both lead to the .mht format. If CheckMedia reports anything other than
        ' "ok", the save is refused with a message that matches the option, and SaveOption is left
        ' at 150 rather than reset to 0.
        If SaveOption = 7 Or SaveOption = 3 Then
            Dim strResult As String = MCQuizObj.CheckMedia("checker")
            If Not strResult = "ok" Then
                ' messagebox here

                Dim msgOK As New MessageFormOK

                If SaveOption = 3 Then
                    msgOK.Label1.Text = "For technical reasons media files cannot be included in the webarchive(.mht) format. Please select one of the other save options."
                Else
                    msgOK.Label1.Text = "For technical reasons media files cannot be included in the webarchive(.mht) format which is necessary for direct FTP upload. The help documentation contains more information concerning the FTP upload of media quizzes to your server."
                End If

                msgOK.ShowDialog()
                msgOK.Dispose()
                SaveOption = 150
                Exit Sub

            End If

        End If

        ' The filename is captured so that each exit path below can restore it after Save.
        Dim strsavedfilename As String = MCQuizObj.Filename
        mymainform = Me
        FeedBack = False
        Dim orgmessage As String = Text
        ' The non-short-circuit And always calls Save, and success also requires FeedBack to still
        ' be False afterwards. On failure the flags are cleared and the filename is restored.
        If MCQuizObj.Save() = True And FeedBack = False Then

            Text = FormTitle

        Else
            FeedBack = False
            SCORM = False
            SaveOption = 0
            MCQuizObj.Filename = strsavedfilename

            Exit Sub

        End If
        ' Option 8 ends here after a successful save: ShowEBook is cleared and no prompt is shown.
        If SaveOption = 8 Then
            ShowEBook = False
            SaveOption = 0
            MCQuizObj.Filename = strsavedfilename
            Exit Sub
        End If

        If MHTViewOnline = True Then
        Else


            msg = New MessageForm
            ' ViewType 1 goes straight to viewing by setting FeedBack; otherwise the user is asked
            ' whether to view the saved file.
            If ViewType = 1 Then
                FeedBack = True
            Else

                Dim m As String = "File saved successfully. Would you like to view it in your standard browser?"

                msg.Label1.Text = m

                msg.ShowDialog()
                msg.Dispose()


            End If

        End If

        MCQuizObj.Filename = strsavedfilename

        ' For online MHT viewing, FeedBack is left True and the viewing block below is skipped.
        If MHTViewOnline = True Then
            FeedBack = True
        Else
            If FeedBack = True Then
                FeedBack = False
                Dim tmpname As String = UserProjectsFolder & "\temp.html"
                If SaveOption = 8 Then
                    tmpname = UserProjectsFolder & "\Resources\Temp\index.html"
                End If
                CurrentQuizObject.SavedFileToLocation = CurrentQuizObject.SavedFileToLocation
                System.Windows.Forms.Application.DoEvents()

                Dim v As String = DefaultViewer
                ' The default viewer path is searched for IEXPLORE.EXE without regard to case, and
                ' MyBrowserIE is cleared when it is absent.
                If InStr(LCase(v), LCase("IEXPLORE.EXE")) = 0 Then MyBrowserIE = False

                ' GetMeAfterSave runs only when FeedBack was True, after which SaveOption and the
                ' filename are reset again.
                GetMeAfterSave()

                Dim p As New FrmHTMLView

                SaveOption = 0
                MCQuizObj.Filename = strsavedfilename

                p = Nothing
                SCORM = False
            End If
        End If
        SCORM = False


        SaveOption = 0

        msg = Nothing

        ' The window caption is restored to the text saved before a successful Save replaced it
        ' with FormTitle.
        Text = orgmessage

    End Sub

    ''' <summary>
    ''' Moves the editor to question 1 and refills every control from the model, including the image
    ''' preview and its original-size option.
    ''' </summary>
    Public Overrides Sub GoToFirstQuestionButton()

        Dim rtbAnswer As RichTextBox
        Dim cbCorrect As CheckBox
        Dim bolCont As Boolean = True

        If m_CurrentQuestion = 1 Then Exit Sub

        ' An empty trailing question is left without calling CatchAll, so moving away does not
        ' check it. Such a question is on or past the last number and has no question text, no
        ' first answer and no picture. Any other state must pass CatchAll first.
        If m_CurrentQuestion >= MCQuizObj.Count AndAlso (txtQuestion.Text = "" And m_Textfields(0).Text = "" And Not m_CurrentQuestion = 1 And CurrentPicture = vbNullString) Then

        Else
            bolCont = CatchAll()
            If bolCont = False Then Exit Sub

            GetQuizStatus()
        End If

        If Not MCQuizObj.Count < 0 Then

            m_CurrentQuestion = 1 ' Store the current question number in a variable.

            txtQuizTitle.Text = MCQuizObj.QuizTitle

            ' The placeholder text "Question" is cleared in the model itself, not just in the box,
            ' and "Answer" placeholders are handled the same way below.
            If MCQuizObj.Question(m_CurrentQuestion - 1) = "Question" Then MCQuizObj.Question(m_CurrentQuestion - 1) = ""
            txtQuestion.Text = MCQuizObj.Question(m_CurrentQuestion - 1).Trim
            LblQuestionNumber.Text = CStr(m_CurrentQuestion)

            Dim ans As Integer

            'Hide the extra buttons
            For ans = 1 To m_ControlCount - 5
                ResetAnswers()
            Next

            'Clear the text fields.
            For icontrolarraycounter As Integer = 0 To m_Textfields.Length - 1
                m_Textfields(icontrolarraycounter).Text = ""
            Next


            For iAnswerControplArrayIndex As Integer = 0 To MCQuizObj.AnswerCount(m_CurrentQuestion - 1) - 1

                If m_ControlCount >= iAnswerControplArrayIndex + 1 Then

                    rtbAnswer = m_Textfields(iAnswerControplArrayIndex)
                    If MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex).Trim = "Answer" Then MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex) = ""

                    rtbAnswer.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex).Trim

                Else
                    Call AddAnswer()
                    rtbAnswer = m_Textfields(iAnswerControplArrayIndex)

                    If MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex).Trim = "Answer" Then MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex) = ""
                    rtbAnswer.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, iAnswerControplArrayIndex).Trim
                End If

            Next

            ' The correct answer's box is also highlighted GreenYellow.
            cbCorrect = m_CheckBoxes(MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) - 1)

            cbCorrect.Checked = True
            cbCorrect.BackColor = System.Drawing.Color.GreenYellow

            If Not MCQuizObj.WrittenAnswer(m_CurrentQuestion - 1) Then
                rbNo.Checked = True
            Else
                rbYes.Checked = True
            End If


        End If

        ' The preview is hidden while its size is worked out. It is shown again only at the end,
        ' and only when m_Hints has an entry for this question.
        If MCQuizObj.Image(m_CurrentQuestion - 1).Path <> Nothing And LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) <> "none" Then

            pbPreview.Visible = False
            Application.DoEvents()

            ImageMaxHeight = MCQuizObj.Image(m_CurrentQuestion - 1).Height
            ImageMaxWidth = MCQuizObj.Image(m_CurrentQuestion - 1).Width

            ' When either stored dimension is within the 268 x 174 preview, the real size is read
            ' from the file. For example, stored 200 x 100 with an 800 x 600 file gives
            ' ImageMaxWidth 800 and ImageMaxHeight 600.
            If ImageMaxHeight <= 174 Or ImageMaxWidth <= 268 Then
                Dim s As System.Drawing.Image = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)
                ImageMaxHeight = s.Height
                ImageMaxWidth = s.Width
                s.Dispose()
                s = Nothing
            End If
            Dim xborder As Integer = MCQuizObj.Image(m_CurrentQuestion - 1).Border

            ' If either dimension is beyond 268 x 174, the "retain original size" option is
            ' offered. It is labelled with the measured size, and in German when the interface
            ' language is "de".
            If ImageMaxHeight > 174 Or ImageMaxWidth > 268 Then

                pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width

                OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"

                If LangChoiceInterface = "de" Then

                    OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                End If

                OriginalImageSize.Visible = True
                ' Border codes 10 and 11 mark the option as chosen, and the preview is then fixed
                ' at 268 x 174.
                If xborder = 10 Or xborder = 11 Then
                    OriginalImageSize.Checked = True
                    pbPreview.Height = 174
                    pbPreview.Width = 268

                Else
                    OriginalImageSize.Checked = False

                End If
            Else
                ' Small images are previewed at their stored size and the option is hidden.
                pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width
                OriginalImageSize.Visible = False
            End If
            pbPreview.Image = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)
            CurrentPicture = MCQuizObj.Image(m_CurrentQuestion - 1).Path

            PanelHide.Visible = False

        Else
            pbPreview.Image = Nothing

            CurrentPicture = vbNullString

            PanelHide.Visible = True
            pbPreview.BorderStyle = BorderStyle.None

        End If

        LblQuestionNumber.Text = CStr(m_CurrentQuestion) ' Update the text field showing what question number we are on.
        GetQuizStatus()

        ' Without a hints array the method ends here, leaving the preview hidden.
        If IsNothing(MCQuizObj.m_Hints) Then Exit Sub

        If MCQuizObj.m_Hints.Length <= m_CurrentQuestion - 1 Then

        Else
            pbPreview.Visible = True
            ResetAnswersMulti()

        End If

    End Sub


End Class
