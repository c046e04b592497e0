' Moves the quiz editor between questions (back one, forward one, or to the last stored one) and
' refills the form from MCQuizObj each time. Every move first checks the current page through
' CatchAll and refreshes GetQuizStatus, then changes m_CurrentQuestion, which is 1-based, so each
' model read uses index m_CurrentQuestion - 1. Refilling runs in a fixed order: ResetAnswers runs
' m_ControlCount - 5 times, all answer boxes are blanked, stored answers are loaded (AddAnswer is
' called when there are more answers than boxes), the correct-answer checkbox is ticked, the
' written-answer radio buttons are set, and the image preview is rebuilt. Placeholder texts
' "Question" and "Answer" are replaced by empty strings in the model itself before they are shown.
Imports System.Web.HttpUtility


Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm


#Region "Variables"


#End Region

#Region "Navigation"

    ''' <summary>
    ''' Goes back one question. Positions 1, 0 and -1 return at once, so any move that happens
    ''' starts from question 2 or later. The current page is checked only when it holds something; a
    ''' blank trailing page past the stored questions is left without checking.
    ''' </summary>
    Public Overrides Sub GoToPreviousQuestionButton()

        Dim idx As Integer
        Dim blnResult As Boolean = False
        Dim blnVerbose As Boolean = True

        Dim blnError As Boolean

        Dim chkAnswer As System.Windows.Forms.CheckBox

        Dim textBoxComp As System.Windows.Forms.RichTextBox

        Dim blnLink As Boolean = False


        blnError = True


        ' Returns to the prev page after checking the current page for complete data.
        If m_CurrentQuestion = 1 Then
            Exit Sub
        End If
        If m_CurrentQuestion = 0 Then
            Exit Sub
        End If
        If m_CurrentQuestion = -1 Then
            Exit Sub
        End If

        ' show the prev page
        If m_CurrentQuestion >= MCQuizObj.Count AndAlso (txtQuestion.Text = "" And m_Textfields(0).Text = "" And (m_CurrentQuestion <> 1) And CurrentPicture = Nothing) Then
        Else

            Dim idx2 As Integer
            idx2 = 0

            ' Looks for a checkbox that is not marked Tomato and whose answer box has text. If the
            ' loop reaches the last index without finding one, the first checkbox is coloured
            ' GreenYellow. For example, with four boxes that are all Tomato or empty,
            ' m_CheckBoxes(0) turns GreenYellow before CatchAll runs.
            For idx2 = 0 To m_CheckBoxes.Length - 1

                If (Not m_CheckBoxes(idx2).BackColor = Color.Tomato) And (m_Textfields(idx2).Text <> "") Then
                    Exit For
                End If
                If idx2 = m_CheckBoxes.Length - 1 Then
                    m_CheckBoxes(0).BackColor = Color.GreenYellow
                End If
            Next

            ' When CatchAll returns False, the user stays on this question and nothing on the form
            ' changes.
            blnError = CatchAll()

            If blnError = False Then
                Exit Sub
            End If


            GetQuizStatus()

        End If


        ' The move happens only when the target stays at 1 or above. For example, from question 3
        ' the form loads question 2, at model index 1.
        If m_CurrentQuestion - 1 >= 1 Then


            m_CurrentQuestion = m_CurrentQuestion - 1


            txtQuizTitle.Text = MCQuizObj.QuizTitle


            ' The placeholder is cleared in MCQuizObj, not only in the text box, so it does not
            ' come back on later visits.
            If MCQuizObj.Question(m_CurrentQuestion - 1) = "Question" Then
                MCQuizObj.Question(m_CurrentQuestion - 1) = ""
            End If
            txtQuestion.Text = MCQuizObj.Question(m_CurrentQuestion - 1).Trim()


            LblQuestionNumber.Text = m_CurrentQuestion


            Dim CheckBoxCount As Integer
            ' ResetAnswers runs once for each control beyond the first five. For example, with
            ' m_ControlCount = 7 it runs twice; at 5 or fewer the loop does not run.
            CheckBoxCount = m_ControlCount - 5

            Dim idx1 As Integer

            For idx1 = 1 To CheckBoxCount

                ResetAnswers()

            Next

            For idx = 0 To m_Textfields.Length - 1

                m_Textfields(idx).Text = ""

            Next

            ' Stored answers that fit within m_ControlCount reuse an existing box. For each extra
            ' answer, AddAnswer runs first, and the code expects m_Textfields(idx) to exist after
            ' that call. For example, with 6 answers and m_ControlCount = 4, indexes 4 and 5 go
            ' through AddAnswer.
            For idx = 0 To MCQuizObj.AnswerCount(m_CurrentQuestion - 1) - 1

                If m_ControlCount >= idx + 1 Then
                    textBoxComp = m_Textfields(idx)
                    If MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim() = "Answer" Then
                        MCQuizObj.Answers(m_CurrentQuestion - 1, idx) = ""
                    End If

                    textBoxComp.Text = (MCQuizObj.Answers(m_CurrentQuestion - 1, idx)).Trim()

                Else
                    AddAnswer()
                    textBoxComp = m_Textfields(idx)


                    If MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim() = "Answer" Then
                        MCQuizObj.Answers(m_CurrentQuestion - 1, idx) = ""
                    End If

                    textBoxComp.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim()

                End If

            Next

            ' CorrectAnswer is 1-based, so a stored 3 ticks m_CheckBoxes(2).
            chkAnswer = m_CheckBoxes(MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) - 1)

            chkAnswer.Checked = True


            chkAnswer.BackColor = Color.GreenYellow

            If MCQuizObj.WrittenAnswer(m_CurrentQuestion - 1) = False Then

                rbNo.Checked = True
            Else

                rbYes.Checked = True
            End If


        End If


        ' This runs whether or not the move happened, so the radio buttons always match the
        ' question now shown.
        If MCQuizObj.WrittenAnswer(m_CurrentQuestion - 1) = True Then

            rbNo.Checked = False
            rbYes.Checked = True


        Else
            rbYes.Checked = False
            rbNo.Checked = True
        End If





        ' A question has an image when Path is set and is not "none" in any letter case. Otherwise
        ' the preview is cleared and PanelHide covers it.
        If (MCQuizObj.Image(m_CurrentQuestion - 1).Path <> Nothing) And (LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) <> "none") Then

            pbPreview.Visible = False

            ' The preview is hidden and pending window messages are processed before the image is
            ' measured, so the hidden state is painted first.
            Application.DoEvents()


            ImageMaxHeight = MCQuizObj.Image(m_CurrentQuestion - 1).Height
            ImageMaxWidth = MCQuizObj.Image(m_CurrentQuestion - 1).Width

            Dim objDrawingImageLocal As System.Drawing.Image

            ' When either stored dimension is at or below 174 high or 268 wide, the file is opened
            ' to read its real pixel size. For example, a stored 120 x 300 image whose file is 400
            ' x 600 ends with ImageMaxHeight = 400, which then shows the size option.
            If ImageMaxHeight <= 174 Or ImageMaxWidth <= 268 Then

                objDrawingImageLocal = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)

                ImageMaxHeight = objDrawingImageLocal.Height
                ImageMaxWidth = objDrawingImageLocal.Width
                objDrawingImageLocal = Nothing
            End If

            idx = MCQuizObj.Image(m_CurrentQuestion - 1).Border

            ' The OriginalImageSize checkbox appears only when the measured height is over 174 or
            ' the width is over 268. Its label shows width x height, in German when
            ' LangChoiceInterface is "de". The preview box always takes the stored dimensions, not
            ' the measured ones.
            If ImageMaxHeight > 174 Or ImageMaxWidth > 268 Then


                pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width


                OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                If LangChoiceInterface = "de" Then
                    OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                End If
                OriginalImageSize.Visible = True
                ' The checkbox is ticked only for stored Border values 10 and 11.
                If idx = 10 Or idx = 11 Then
                    OriginalImageSize.Checked = True
                Else
                    OriginalImageSize.Checked = False
                End If

            Else
                pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width
                OriginalImageSize.Visible = False
            End If


            ' CurrentPicture keeps the path of the image now shown. The blank-page test in this
            ' method and the code that checks the page read this value.
            CurrentPicture = MCQuizObj.Image(m_CurrentQuestion - 1).Path
            PanelHide.Visible = False


        Else
            pbPreview.Image = Nothing
            CurrentPicture = Nothing

            ' picture box has no image
            PanelHide.Visible = True

            pbPreview.BorderStyle = Windows.Forms.BorderStyle.None

        End If


        LblQuestionNumber.Text = m_CurrentQuestion
        GetQuizStatus()

        ' The preview was hidden before the image was measured and is shown again here.
        ' ResetAnswersMulti runs last, after every control has been refilled.
        pbPreview.Visible = True

        ResetAnswersMulti()
    End Sub


    ''' <summary>
    ''' Goes forward one question. On a page past the stored questions, it first requires a title, a
    ''' question and a first answer. When rbNo is checked, it also requires a second answer. Each
    ''' missing item shows a message and stops the move.
    ''' </summary>
    Public Overrides Sub GoToNextQuestionButton()

        Dim idx As Integer
        Dim blnResult As Boolean = False
        Dim blnVerbose As Boolean = True

        Dim blnError As Boolean

        Dim chkAnswer As System.Windows.Forms.CheckBox

        Dim textBoxComp As System.Windows.Forms.RichTextBox

        Dim blnLink As Boolean = False

        Dim objMessageForm As MessageFormOK
        Dim strReason As String

        blnError = True

        ' One message form is created and reused by every check below. Each check stops the move
        ' after the user closes the dialog.
        objMessageForm = New MessageFormOK
        blnError = False


        ' Each of these checks applies only when m_CurrentQuestion > MCQuizObj.Count, which is a
        ' new page not yet in the model. Stored questions rely on CatchAll alone.
        If txtQuizTitle.Text = "" And m_CurrentQuestion > MCQuizObj.Count Then

            strReason = "Please enter a title for the quiz "
            objMessageForm.Label1.Text = strReason
            objMessageForm.ShowDialog()


            Exit Sub
        End If


        If txtQuestion.Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            strReason = "Please enter a question for the quiz. "
            objMessageForm.Label1.Text = strReason
            objMessageForm.ShowDialog()
            Exit Sub
        End If


        If m_Textfields(0).Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            strReason = "Please complete this question first. "
            objMessageForm.Label1.Text = strReason
            objMessageForm.ShowDialog()

            Exit Sub
        End If

        If m_Textfields(1).Text = "" And rbNo.Checked = True And m_CurrentQuestion > MCQuizObj.Count Then
            strReason = "Please complete this question first "
            objMessageForm.Label1.Text = strReason
            objMessageForm.ShowDialog()
            Exit Sub
        End If

        blnError = CatchAll()

        If blnError = False Then
            Exit Sub
        End If

        GetQuizStatus()
        GoToQuestionButton.Visible = True


        ' RemoveOrphanAnswers runs on the question being left, before the index changes.
        MCQuizObj.RemoveOrphanAnswers(m_CurrentQuestion - 1)
        ' When a stored question follows, it is loaded. Otherwise the else branch opens a blank
        ' page.
        If MCQuizObj.Count >= m_CurrentQuestion + 1 Then

            m_CurrentQuestion = m_CurrentQuestion + 1

            txtQuizTitle.Text = MCQuizObj.QuizTitle

            If MCQuizObj.Question(m_CurrentQuestion - 1) = "Question" Then
                MCQuizObj.Question(m_CurrentQuestion - 1) = ""
            End If
            txtQuestion.Text = MCQuizObj.Question(m_CurrentQuestion - 1).Trim()


            LblQuestionNumber.Text = m_CurrentQuestion


            If (MCQuizObj.Image(m_CurrentQuestion - 1).Path <> Nothing) And (LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) <> "none") Then

                pbPreview.Image = Nothing
                pbPreview.Visible = False

                Application.DoEvents()


                ImageMaxHeight = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                ImageMaxWidth = MCQuizObj.Image(m_CurrentQuestion - 1).Width

                Dim objDrawingImageLocal As System.Drawing.Image

                ' This uses the same size test as when moving back. An image at or below 174 x 268
                ' is opened from its file to measure it, and the size option appears only when a
                ' measured side is over its limit.
                If ImageMaxHeight <= 174 Or ImageMaxWidth <= 268 Then

                    objDrawingImageLocal = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)

                    ImageMaxHeight = objDrawingImageLocal.Height
                    ImageMaxWidth = objDrawingImageLocal.Width
                    objDrawingImageLocal = Nothing
                End If

                idx = MCQuizObj.Image(m_CurrentQuestion - 1).Border

                If ImageMaxHeight > 174 Or ImageMaxWidth > 268 Then


                    pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                    pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width

                    OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                    If LangChoiceInterface = "de" Then
                        OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                    End If
                    OriginalImageSize.Visible = True
                    If idx = 10 Or idx = 11 Then
                        OriginalImageSize.Checked = True
                    Else
                        OriginalImageSize.Checked = False
                    End If

                Else
                    pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                    pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width
                    OriginalImageSize.Visible = False
                End If


                CurrentPicture = MCQuizObj.Image(m_CurrentQuestion - 1).Path
                PanelHide.Visible = False


            Else
                pbPreview.Image = Nothing
                CurrentPicture = Nothing

                ' picture box has no image
                PanelHide.Visible = True
                pbPreview.BorderStyle = Windows.Forms.BorderStyle.None

            End If

            Dim CheckBoxCount As Integer
            CheckBoxCount = m_ControlCount - 5

            Dim idx1 As Integer

            For idx1 = 1 To CheckBoxCount

                ResetAnswers()

            Next

            For idx = 0 To m_Textfields.Length - 1

                m_Textfields(idx).Text = ""

            Next

            ' Here the test m_ControlCount > idx has the same effect as m_ControlCount >= idx + 1
            ' when moving back: extra answers go through AddAnswer first.
            For idx = 0 To MCQuizObj.AnswerCount(m_CurrentQuestion - 1) - 1

                If m_ControlCount > idx Then
                    textBoxComp = m_Textfields(idx)
                    If MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim() = "Answer" Then
                        MCQuizObj.Answers(m_CurrentQuestion - 1, idx) = ""
                    End If

                    textBoxComp.Text = (MCQuizObj.Answers(m_CurrentQuestion - 1, idx)).Trim()

                Else
                    AddAnswer()
                    textBoxComp = m_Textfields(idx)


                    If MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim() = "Answer" Then
                        MCQuizObj.Answers(m_CurrentQuestion - 1, idx) = ""
                    End If

                    textBoxComp.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim()

                End If

            Next

            chkAnswer = m_CheckBoxes(MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) - 1)

            chkAnswer.Checked = True

            ' Besides setting the radio buttons, the selected one is coloured GreenYellow and the
            ' other is reset to Transparent.
            If MCQuizObj.WrittenAnswer(m_CurrentQuestion - 1) = True Then

                rbNo.Checked = False
                rbNo.BackColor = Color.Transparent
                rbYes.Checked = True
                rbYes.BackColor = Color.GreenYellow
            Else
                rbYes.Checked = False
                rbYes.BackColor = Color.Transparent
                rbNo.BackColor = Color.GreenYellow
                rbNo.Checked = True
            End If

            ' After the sizing pass above, the image itself is loaded into pbPreview. The box is
            ' sized to the stored width and height.
            If (MCQuizObj.Image(m_CurrentQuestion - 1).Path <> Nothing) And (LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) <> "none") Then
                pbPreview.Image = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)
                pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width
                pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                CurrentPicture = MCQuizObj.Image(m_CurrentQuestion - 1).Path

                PanelHide.Visible = False
            Else
                pbPreview.Image = Nothing
                CurrentPicture = Nothing

                ' picture box has no image
                PanelHide.Visible = True
                pbPreview.BorderStyle = Windows.Forms.BorderStyle.None
            End If
        Else
            ' Only one blank page is allowed past the stored questions. For example, with Count =
            ' 5, moving from 5 opens page 6, but from page 6 or 7 the method returns.
            If MCQuizObj.Count + 1 = m_CurrentQuestion Or MCQuizObj.Count + 2 = m_CurrentQuestion Then
                Exit Sub
            End If
            Dim idx1 As Integer
            For idx1 = 1 To m_ControlCount - 5
                ResetAnswers()
            Next
            ' MultiAnswers grows to upper bound Count + 1 and keeps its existing entries. For
            ' example, with Count = 5 it spans indexes 0 to 6, and index 6 is set to False.
            ReDim Preserve MultiAnswers(MCQuizObj.Count + 1)
            MultiAnswers(MCQuizObj.Count + 1) = False
            For idx = 0 To m_Textfields.Length - 1
                m_Textfields(idx).Text = ""
            Next

            ' The new page starts with the first checkbox ticked, an empty question box that has
            ' focus, and no picture.
            m_CheckBoxes(0).Checked = True
            txtQuestion.Text = ""
            m_CurrentQuestion = m_CurrentQuestion + 1


            txtQuestion.Focus()
            CurrentPicture = Nothing
            pbPreview.Image = Nothing
            pbPreview.BorderStyle = Windows.Forms.BorderStyle.None
        End If

        LblQuestionNumber.Text = m_CurrentQuestion


        GetQuizStatus()
        ' pbPreview is shown and ResetAnswersMulti runs only when m_Hints exists and has an entry
        ' at index m_CurrentQuestion - 1. For example, with 5 hints and page 6, both are skipped.
        If IsNothing(MCQuizObj.m_Hints) = False Then
            If MCQuizObj.m_Hints.Length > m_CurrentQuestion - 1 Then
                pbPreview.Visible = True
                ResetAnswersMulti()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Jumps to the last stored question. It returns when already there, when Count is -1, or when
    ''' the form is on a new page past the stored questions.
    ''' </summary>
    Public Overrides Sub GoToLastQuestionButton()

        Dim idx As Integer
        Dim blnResult As Boolean = False
        Dim blnVerbose As Boolean = True

        Dim chkAnswer As System.Windows.Forms.CheckBox

        Dim textBoxComp As System.Windows.Forms.RichTextBox

        Dim blnLink As Boolean = False


        Dim QuizStatus As Integer
        QuizStatus = 0


        If MCQuizObj.Count = m_CurrentQuestion Or MCQuizObj.Count = -1 Then
            Exit Sub
        End If
        If m_CurrentQuestion > MCQuizObj.Count Then
            Exit Sub
        End If

        QuizStatus = 0
        ' CInt turns True into -1 and False into 0, so a 0 here means CatchAll failed and the form
        ' stays put.
        QuizStatus = CInt(CatchAll())

        If QuizStatus = 0 Then
            Exit Sub
        End If
        GetQuizStatus()

        ' The index is set straight to Count, and the page is refilled in the same order as the
        ' other moves.
        m_CurrentQuestion = MCQuizObj.Count

        txtQuizTitle.Text = MCQuizObj.QuizTitle

        If MCQuizObj.Question(m_CurrentQuestion - 1) = "Question" Then
            MCQuizObj.Question(m_CurrentQuestion - 1) = ""
        End If
        txtQuestion.Text = MCQuizObj.Question(m_CurrentQuestion - 1).Trim()


        LblQuestionNumber.Text = m_CurrentQuestion

        Dim idx1 As Integer
        Dim CheckBoxCount As Integer

        CheckBoxCount = m_ControlCount - 5

        For idx1 = 1 To CheckBoxCount

            ResetAnswers()

        Next

        For idx = 0 To m_Textfields.Length - 1

            m_Textfields(idx).Text = ""

        Next


        For idx = 0 To MCQuizObj.AnswerCount(m_CurrentQuestion - 1) - 1

            If m_ControlCount >= idx + 1 Then
                textBoxComp = m_Textfields(idx)
                If MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim() = "Answer" Then
                    MCQuizObj.Answers(m_CurrentQuestion - 1, idx) = ""
                End If

                textBoxComp.Text = (MCQuizObj.Answers(m_CurrentQuestion - 1, idx)).Trim()

            Else
                AddAnswer()
                textBoxComp = m_Textfields(idx)


                If MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim() = "Answer" Then
                    MCQuizObj.Answers(m_CurrentQuestion - 1, idx) = ""
                End If

                textBoxComp.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, idx).Trim()

            End If

        Next

        ' CorrectAnswer is 1-based here too, so a stored 1 ticks m_CheckBoxes(0).
        chkAnswer = m_CheckBoxes(MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) - 1)
        chkAnswer.Checked = True

        If QuestionExplanation(m_CurrentQuestion - 1) <> "" Then
        End If

        If MCQuizObj.WrittenAnswer(m_CurrentQuestion - 1) = True Then

            rbNo.Checked = False
            rbYes.Checked = True
        Else
            rbYes.Checked = False
            rbNo.Checked = True
        End If

        If (MCQuizObj.Image(m_CurrentQuestion - 1).Path <> Nothing) And (LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) <> "none") Then

            pbPreview.Visible = False

            Application.DoEvents()


            ImageMaxHeight = MCQuizObj.Image(m_CurrentQuestion - 1).Height
            ImageMaxWidth = MCQuizObj.Image(m_CurrentQuestion - 1).Width

            Dim objDrawingImageLocal As System.Drawing.Image

            ' When a stored side is at or below its limit, the image file is opened to read its
            ' real size. The option checkbox appears only for measured sizes over 174 high or 268
            ' wide.
            If ImageMaxHeight <= 174 Or ImageMaxWidth <= 268 Then

                objDrawingImageLocal = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)

                ImageMaxHeight = objDrawingImageLocal.Height
                ImageMaxWidth = objDrawingImageLocal.Width
                objDrawingImageLocal = Nothing
            End If

            idx = MCQuizObj.Image(m_CurrentQuestion - 1).Border

            If ImageMaxHeight > 174 Or ImageMaxWidth > 268 Then


                pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width

                OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                If LangChoiceInterface = "de" Then
                    OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                End If
                OriginalImageSize.Visible = True
                If idx = 10 Or idx = 11 Then
                    OriginalImageSize.Checked = True
                Else
                    OriginalImageSize.Checked = False
                End If

            Else
                pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
                pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width
                OriginalImageSize.Visible = False
            End If


            CurrentPicture = MCQuizObj.Image(m_CurrentQuestion - 1).Path
            PanelHide.Visible = False


        Else
            pbPreview.Image = Nothing
            CurrentPicture = Nothing

            ' picture box has no image
            PanelHide.Visible = True
            pbPreview.BorderStyle = Windows.Forms.BorderStyle.None

        End If


        LblQuestionNumber.Text = m_CurrentQuestion

        GetQuizStatus()
        ' ResetAnswersMulti runs in every branch. pbPreview is made visible only when m_Hints has
        ' an entry for the current question.
        If IsNothing(MCQuizObj.m_Hints) = False Then
            If MCQuizObj.m_Hints.Length > m_CurrentQuestion - 1 Then
                pbPreview.Visible = True
                ResetAnswersMulti()
            Else
                ResetAnswersMulti()
            End If
        Else
            ResetAnswersMulti()
        End If
    End Sub

    ''' <summary>
    ''' These empty overrides do not call MyBase, so this form does nothing before or after the quiz
    ''' is viewed.
    ''' </summary>
    Public Overrides Sub ViewQuizButtonBefore()
    End Sub


    Public Overrides Sub ViewQuizButtonAfter()
    End Sub

#End Region


End Class
