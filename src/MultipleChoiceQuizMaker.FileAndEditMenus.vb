' Handles the File and Edit menus of the quiz editor form, including new quiz, open, print, exit,
' cut, copy and paste, as well as shuffling the questions or the answers. The handlers share form
' state with the rest of the class: MCQuizObj and CurrentQuizObject, the question counter
' m_CurrentQuestion, the answer controls in m_Textfields and m_CheckBoxes, and flags such as
' RandomisationSuccess and ReleaseMe. Both shuffle commands follow the same order: validate the
' current question, check for missing files, call EmergencySave, randomise, delete temp.MCQuiz,
' and then reload the current question into the form. The Edit commands act only on whichever text
' control has focus, which they identify by its Name.
Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm

    Private Sub mnuINew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuINew.Click
        'Declare local variables.

        Dim result As Integer
        Dim prompt As String = ""

        ' The prompt appears only when the quiz is modified and its title is neither "Untitled"
        ' nor empty. Because the reset below sets the title to "Untitled", a freshly started quiz
        ' is not prompted about until it is given a title.
        If (MCQuizObj.m_QuizModifed = True) And (MCQuizObj.m_QuizTitle <> "Untitled") And (MCQuizObj.m_QuizTitle <> "") Then
            prompt = "Save your changes...?"
            result = MsgBox(prompt, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Save")
            ' Answering Yes returns here and leaves the current quiz untouched; answering No falls
            ' through to the reset.
            If result = MsgBoxResult.Yes Then Exit Sub
        End If

        Try

            RemoveAnswer()
            RemoveAnswer()

            txtQuestion.Text = ""
            txtQuizTitle.Text = ""
            pbPreview.BorderStyle = BorderStyle.None
            txtQuizTitle.Focus()
            CurrentPicture = Nothing

            ' 110 x 60 is the preview size a blank quiz starts with; loading an image replaces it
            ' with the image's stored width and height.
            pbPreview.Height = 60 ' resets image size to default
            pbPreview.Width = 110 'resets image size to default

            pbPreview.Image = Nothing

            PanelHide.Visible = True
            Dim Lp As Integer
            ' Clears every answer box that currently exists, however many AddAnswer has created.
            For Lp = 0 To m_Textfields.Length - 1
                m_Textfields(Lp).Text = ""
            Next Lp

            MCQuizObj.m_AnswerObj = Nothing
            MCQuizObj.m_Hints = Nothing
            MCQuizObj.m_Question = Nothing
            MCQuizObj.m_Hints = Nothing
            MCQuizObj.m_WrittenAnswer = Nothing
            MCQuizObj.m_Answers = Nothing
            MCQuizObj.m_CorrectAnswer = Nothing
            MCQuizObj.m_Images = Nothing
            MCQuizObj.m_Critical = Nothing

            ' AnsTips is rebuilt as eight rows by one column, indices 0 to 7. Each slot is filled
            ' with an empty string, so later reads find "" instead of Nothing.
            AnsTips = New String(7, 0) {}
            AnsTips(0, 0) = ""
            AnsTips(1, 0) = ""
            AnsTips(2, 0) = ""
            AnsTips(3, 0) = ""
            AnsTips(4, 0) = ""
            AnsTips(5, 0) = ""
            AnsTips(6, 0) = ""
            AnsTips(7, 0) = ""
            ' MultiAnswers and QuestionExplanation restart with a single slot each, and the one
            ' explanation slot is set to "".
            MultiAnswers = New Boolean(0) {}
            QuestionExplanation = New String(0) {}
            QuestionExplanation(0) = ""
            MCQuizObj.m_Question = Nothing
            LblQuestionNumber.Text = "1"
            ' The counter restarts at question 1. Other handlers compare it numerically with
            ' MCQuizObj.Count and use it minus one as a zero-based index.
            m_CurrentQuestion = "1"
            MCQuizObj.QuizModified = False
            MCQuizObj.m_QuizTitle = "Untitled"
            ' QuizRestoreName is kept equal to the default file name so that both describe the
            ' same blank quiz.
            MCQuizObj.m_Filename = "Untitled.MCQuiz"
            QuizRestoreName = MCQuizObj.m_Filename
            GetQuizStatus()
            My.Settings.QuizTitle = "Unknown"

            ' The QuizTitle setting is written to disk immediately, not when the application
            ' exits.
            My.Settings.Save()

            GoToQuestionButton.Visible = False
        Catch
            GoTo NewQuiz1
        End Try

        ' This return is needed because without it a successful reset would fall through into the
        ' recovery block and close the form.
        Exit Sub

' Recovery path: NewQuizStart is set to 1, the per-question arrays are rebuilt as above, Starter2
' runs, and then this form closes.
NewQuiz1:
        NewQuizStart = 1

        AnsTips = New String(7, 0) {}
        AnsTips(0, 0) = ""
        AnsTips(1, 0) = ""
        AnsTips(2, 0) = ""
        AnsTips(3, 0) = ""
        AnsTips(4, 0) = ""
        AnsTips(5, 0) = ""
        AnsTips(6, 0) = ""
        AnsTips(7, 0) = ""
        MultiAnswers = New Boolean(0) {}
        QuestionExplanation = New String(0) {}
        QuestionExplanation(0) = ""
        GoToQuestionButton.Visible = False
        Starter2()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Overrides ResetText with an empty body, so calling ResetText on this form leaves its Text
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub ResetText()

    End Sub

    Private Sub mnuIRandomiseQuestions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIRandomiseQuestions.Click

        Dim f As New MessageFormOK
        Dim errValue As Integer = 0
        Dim errValue2 As Integer = 0

        ' When MCQuizObj.Count is -1, the handler does nothing at all.
        If MCQuizObj.Count = -1 Then
            Exit Sub
        End If

        ' errValue becomes 1 only when the current question lies beyond the stored count and is
        ' incomplete. That means an empty title, question, or first answer, or an empty second
        ' answer while rbNo is checked. The shuffle still runs, but the form is not reloaded
        ' afterwards. For example, with Count 3, question 4 and an empty question box, the quiz is
        ' shuffled while the form keeps showing the new question.
        If txtQuizTitle.Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        ElseIf txtQuestion.Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        ElseIf m_Textfields(0).Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        ElseIf m_Textfields(1).Text = "" And rbNo.Checked = True And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        Else
            ' In every other case CatchAll runs, and a return of False (0) stops the handler
            ' before any save or shuffle.
            errValue2 = CatchAll()
            If errValue2 = 0 Then
                Exit Sub
            End If
        End If

        GetQuizStatus()

        ' CheckFilesPresent returns "ok" or a message naming the missing file. Only a Yes answer
        ' lets the shuffle continue.
        Dim MissingFilesMessage As String = CurrentQuizObject.CheckFilesPresent

        If MissingFilesMessage <> "ok" Then
            Dim Msgresult As Object
            Msgresult = MsgBox("The following file which is referenced in your quiz is missing!" & vbCrLf & vbCrLf & MissingFilesMessage & vbCrLf & vbCrLf & _
                            "This could cause a malfunction. It is strongly recommended that you either include the file or remove the reference to it in your quiz." & vbCrLf & _
                            "Continue nevertheless?", MsgBoxStyle.YesNo, "MC Quiz Maker")
            If Msgresult = vbYes Then
            Else
                Exit Sub
            End If
        End If

        Dim X As Boolean
        ' If EmergencySave returns False, the handler stops before anything is randomised.
        X = CurrentQuizObject.EmergencySave
        If X = False Then
            Exit Sub
        End If

        ' RandomiseQuestions reports its outcome through the shared RandomisationSuccess flag,
        ' which is read on the next line.
        CurrentQuizObject.RandomiseQuestions(0)
' This label is reached twice: once straight after randomising, and again from the Catch below
' with the flag False. Either way, a failure ends in the message branch.
Redo:
        If RandomisationSuccess = False Then
            ' The flag is set back to True before the message, so the jump back here from the
            ' Catch cannot repeat.
            RandomisationSuccess = True
            MsgBox("A technical problem has been encountered which prevents the randomisation of the questions for this quiz!" & vbCrLf & vbCrLf _
                        & "If the problem persists, please contact support@mcquiz.example")
            ' Shows the Open dialog, the same routine the File > Open menu uses. The temporary
            ' file is then removed and the reload is skipped.
            OpenQuizButton()
            Try
                If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\" & "temp.MCQuiz") = True Then
                    My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\" & "temp.MCQuiz")
                End If
            Catch
            End Try
            GoTo NextLable 'added 19 mar 08
        End If

        If errValue = 1 Then
            Exit Sub
        End If

        Try
            txtQuizTitle.Text = CurrentQuizObject.QuizTitle
            txtQuestion.Text = CurrentQuizObject.Question(m_CurrentQuestion - 1).Trim

            LblQuestionNumber.Text = m_CurrentQuestion

            Dim txtarray As System.Windows.Forms.RichTextBox
            Dim chkarray As System.Windows.Forms.CheckBox

            Dim lp, maxAns As Integer

            ' Five controls are treated as the base set. ResetAnswers is called once for each
            ' control above that, so with m_ControlCount 8 it runs three times, and with 5 or
            ' fewer it does not run at all.
            maxAns = m_ControlCount - 5
            Dim x2, x3 As Integer
            For x3 = 1 To maxAns
                ResetAnswers()
            Next

            Dim x1 As Integer
            For x1 = 0 To m_Textfields.Length - 1 ' cycle through all text controls
                m_Textfields(x1).Text = ""
            Next

            ' Existing answer controls are reused while lp is below m_ControlCount. Beyond that,
            ' AddAnswer creates one first, and then m_Textfields(lp) is filled.
            For lp = 0 To CurrentQuizObject.AnswerCount(m_CurrentQuestion - 1) - 1   'cycle through each text control and populate it with (1) CurrentQuizObject.list(lp).Name of the answer in the  question and (2) populate the answer with the potential incorrect answers

                If m_ControlCount > lp Then

                    txtarray = m_Textfields(lp)

                    ' A stored answer that is just the placeholder "Answer" is blanked in the quiz
                    ' object itself, not only in the text box.
                    If CurrentQuizObject.Answers(m_CurrentQuestion - 1, lp).Trim = "Answer" Then
                        CurrentQuizObject.Answers(m_CurrentQuestion - 1, lp) = ""
                    End If
                    txtarray.Text = CurrentQuizObject.Answers(m_CurrentQuestion - 1, lp).Trim()

                Else

                    AddAnswer()
                    txtarray = m_Textfields(lp)
                    If CurrentQuizObject.Answers(m_CurrentQuestion - 1, lp).Trim = "Answer" Then
                        CurrentQuizObject.Answers(m_CurrentQuestion - 1, lp) = ""
                    End If
                    txtarray.Text = CurrentQuizObject.Answers(m_CurrentQuestion - 1, lp).Trim()

                End If
            Next lp

            ' CorrectAnswer is one-based, so a stored 3 ticks and highlights m_CheckBoxes(2).
            chkarray = m_CheckBoxes(CurrentQuizObject.CorrectAnswer(m_CurrentQuestion - 1) - 1)
            chkarray.Checked = True
            chkarray.BackColor = Color.GreenYellow

            ' The two radio buttons are kept opposite: the checked one is highlighted GreenYellow
            ' and the other is made transparent. rbYes is checked when the question takes a
            ' written answer.
            If CurrentQuizObject.WrittenAnswer(m_CurrentQuestion - 1) = True Then
                rbNo.Checked = False
                rbNo.BackColor = System.Drawing.Color.Transparent
                rbYes.Checked = True
                rbYes.BackColor = System.Drawing.Color.GreenYellow

            Else
                rbYes.Checked = False
                rbYes.BackColor = System.Drawing.Color.Transparent
                rbNo.BackColor = System.Drawing.Color.GreenYellow
                rbNo.Checked = True
            End If
            ' An image loads only when its path is set and is not "none" in any letter case. The
            ' preview then takes the stored height and width.
            If CurrentQuizObject.Image(m_CurrentQuestion - 1).Path <> Nothing And LCase(CurrentQuizObject.Image(m_CurrentQuestion - 1).Path) <> "none" Then
                pbPreview.Image = GetImageFromFile(CurrentQuizObject.Image(m_CurrentQuestion - 1).Path)
                pbPreview.Height = CurrentQuizObject.Image(m_CurrentQuestion - 1).Height
                pbPreview.Width = CurrentQuizObject.Image(m_CurrentQuestion - 1).Width
                CurrentPicture = CurrentQuizObject.Image(m_CurrentQuestion - 1).Path

                ' For border values 10 and 11, the "retain original size" box is shown and ticked,
                ' with ImageMaxWidth x ImageMaxHeight in its label. The label is in German when
                ' LangChoiceInterface is "de"; any other border value hides the box.
                If CurrentQuizObject.Image(m_CurrentQuestion - 1).Border = 11 Or CurrentQuizObject.Image(m_CurrentQuestion - 1).Border = 10 Then

                    OriginalImageSize.Checked = True
                    OriginalImageSize.Visible = True

                    OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                    If LangChoiceInterface = "de" Then
                        OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                    End If
                Else
                    OriginalImageSize.Checked = False
                    OriginalImageSize.Visible = False
                End If
            Else
                pbPreview.Image = Nothing
                CurrentPicture = Nothing
            End If
            LblQuestionNumber.Text = m_CurrentQuestion
            GetQuizStatus()
        Catch
            RandomisationSuccess = False
            GoTo Redo
        End Try

        ' On success, the temporary file is deleted, and a failed delete is ignored.
        RandomisationSuccess = True
        Try
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\" & "temp.MCQuiz") = True Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\" & "temp.MCQuiz")
            End If
        Catch
        End Try
NextLable:
    End Sub

    Private Sub mnuIRandomiseAnswers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIRandomiseAnswers.Click

        Dim f As New MessageFormOK
        Dim errValue As Integer = 0
        Dim errValue2 As Integer = 0
        errValue2 = 0

        If MCQuizObj.Count = -1 Then
            Exit Sub
        End If

        If txtQuizTitle.Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        ElseIf txtQuestion.Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        ElseIf m_Textfields(0).Text = "" And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        ElseIf m_Textfields(1).Text = "" And rbNo.Checked = True And m_CurrentQuestion > MCQuizObj.Count Then
            errValue = 1
        Else
            ' The gate here is the same as for randomising questions: CatchAll returning 0 stops
            ' the handler before any save or shuffle.
            errValue2 = CatchAll()
            If errValue2 = 0 Then
                Exit Sub
            End If
        End If

        GetQuizStatus()

        Dim MissingFilesMessage As String = CurrentQuizObject.CheckFilesPresent

        If MissingFilesMessage <> "ok" Then
            Dim Msgresult As Object
            Msgresult = MsgBox("The following file which is referenced in your quiz is missing!" & vbCrLf & vbCrLf & MissingFilesMessage & vbCrLf & vbCrLf & _
                            "This could cause a malfunction. It is strongly recommended that you either include the file or remove the reference to it in your quiz." & vbCrLf & _
                            "Continue nevertheless?", MsgBoxStyle.YesNo, "MC Quiz Maker")
            If Msgresult = vbYes Then
            Else
                Exit Sub
            End If
        End If

        Dim X As Boolean
        X = CurrentQuizObject.EmergencySave
        If X = False Then
            Exit Sub
        End If

        ' RandomiseAnswers reports its outcome through RandomisationSuccess, and the branch below
        ' depends on that flag.
        CurrentQuizObject.RandomiseAnswers(0)
        If RandomisationSuccess = False Then
            RandomisationSuccess = False
            MsgBox("A technical problem has been encountered which prevents the randomisation of the answers for this quiz!" & vbCrLf & vbCrLf _
                        & "If the problem persists, please contact support@mcquiz.example")
            OpenQuizButton()
            Try
                If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\" & "temp.MCQuiz") = True Then
                    My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\" & "temp.MCQuiz")
                End If
            Catch
            End Try
        Else
            ' In the success branch, temp.MCQuiz is deleted before the errValue check, so it is
            ' removed even when the form is not reloaded.
            RandomisationSuccess = True
            Try
                If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\" & "temp.MCQuiz") = True Then
                    My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\" & "temp.MCQuiz")
                End If
            Catch
            End Try
            If errValue = 1 Then
                Exit Sub
            End If


            txtQuizTitle.Text = CurrentQuizObject.QuizTitle
            txtQuestion.Text = CurrentQuizObject.Question(m_CurrentQuestion - 1).Trim
            LblQuestionNumber.Text = m_CurrentQuestion


            Dim txtarray As System.Windows.Forms.RichTextBox
            Dim chkarray As System.Windows.Forms.CheckBox

            Dim lp As Integer
            For lp = 0 To m_Textfields.Length - 1 ' cycle through all text controls
                m_Textfields(lp).Text = ""
            Next

            ' Unlike the question shuffle, this loop neither adds controls nor blanks "Answer"
            ' placeholders. AnswerCount for the current question must not exceed
            ' m_Textfields.Length.
            For lp = 0 To CurrentQuizObject.AnswerCount(m_CurrentQuestion - 1) - 1   'cycle through each text control and populate it with (1) CurrentQuizObject.list(lp).Name of the answer in the  question and (2) populate the answer with the potential incorrect answers

                txtarray = m_Textfields(lp)
                txtarray.Text = CurrentQuizObject.Answers(m_CurrentQuestion - 1, lp).Trim()

            Next lp

            ' The correct answer is again one-based, but here the box is only ticked, with no
            ' highlight colour, and the image preview is not reloaded.
            chkarray = m_CheckBoxes(CurrentQuizObject.CorrectAnswer(m_CurrentQuestion - 1) - 1)
            chkarray.Checked = True

            If CurrentQuizObject.WrittenAnswer(m_CurrentQuestion - 1) = True Then
                rbNo.Checked = False
                rbNo.BackColor = System.Drawing.Color.Transparent
                rbYes.Checked = True
                rbYes.BackColor = System.Drawing.Color.GreenYellow

            Else
                rbYes.Checked = False
                rbYes.BackColor = System.Drawing.Color.Transparent
                rbNo.BackColor = System.Drawing.Color.GreenYellow
                rbNo.Checked = True
            End If

            LblQuestionNumber.Text = m_CurrentQuestion
            GetQuizStatus()
        End If
    End Sub

    Private Sub Form_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    ''' <summary>
    ''' Only the direct children of frm are visited, so controls nested inside panels or group boxes
    ''' keep their state unless their container is changed.
    ''' </summary>
    Public Sub EnableControls(ByVal frm As Form, ByVal enabled_state As Boolean)
        ' Disable or enable the labels, frames, and command buttons.

        Dim ctl As Control
        For Each ctl In frm.Controls
            If ctl.Enabled <> enabled_state Then
                ' Controls that already have the requested state are skipped. An error raised
                ' while setting Enabled is ignored, so one failing control does not stop the loop.
                On Error Resume Next
                ctl.Enabled = enabled_state
                On Error GoTo 0
            End If
        Next

        ' The four top-level menus are switched on or off regardless of what happened to the
        ' controls.
        mnuIFile.Enabled = enabled_state
        mnuIEdit.Enabled = enabled_state
        mnuQuiz.Enabled = enabled_state
        mnuIFormat.Enabled = enabled_state
    End Sub

    Private Sub mnuIPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIPrint.Click
        Dim xyz As Integer
        Dim myForm As New frmPrinter
        Dim Result As String = ""
        ' There is nothing to print when the quiz has no questions and the question box is empty.
        If IsNothing(MCQuizObj.m_Question) = True And txtQuestion.Text = "" Then
            Exit Sub
        End If

        ' CatchAll runs only while question 1 is current; a False result cancels printing.
        If m_CurrentQuestion = 1 Then

            ReleaseMe = CatchAll()

            If ReleaseMe = False Then
                Exit Sub
            Else
                ReleaseMe = True
            End If

        End If
        ReleaseMe = True

        CurrentQuizObject = MCQuizObj
        GetQuizStatus()

        ' SaveOption is 50 only while makeHTML runs, and is set back to 0 right after it.
        SaveOption = 50

        ' RegStart is saved in xyz and turned off during HTML generation. It is then restored and
        ' saved on both exit paths below.
        xyz = My.Settings.RegStart
        My.Settings.RegStart = False
        My.Settings.Save()

        Result = MCQuizObj.makeHTML(Result)
        SaveOption = 0

        ' ReleaseMe was set True before makeHTML, so finding it False here means it was cleared
        ' during the calls since then. In that case the settings are restored and nothing is
        ' printed.
        If ReleaseMe = False Then
            ReleaseMe = True
            myForm = Nothing
            My.Settings.RegStart = xyz
            My.Settings.Save()
            Exit Sub
        End If

        RichTextBox1.Text = Result
        ' The generated text is written to print.rtf in UserProjectsFolder before the printer
        ' dialog opens modally.
        RichTextBox1.SaveFile(UserProjectsFolder & "\" & "print.rtf")

        myForm.ShowDialog()

        myForm = Nothing
        My.Settings.RegStart = xyz
        My.Settings.Save()

    End Sub

    Private Sub mnuIExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIExit.Click
        'Declare local variables.
        Dim result As Integer
        Dim prompt As String = ""

        ' Unlike File > New, this check prompts even when the title is empty; only "Untitled"
        ' skips it. Yes cancels the exit, while No or no prompt closes the form.
        If MCQuizObj.m_QuizModifed = True And (MCQuizObj.m_QuizTitle <> "Untitled") Then
            prompt = "Save your changes ...?"
            result = MsgBox(prompt, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Save")
            If result = MsgBoxResult.Yes Then Exit Sub
            If result = MsgBoxResult.No Then GoTo gonow
        Else
            GoTo gonow
        End If

gonow:
        Me.Close()
    End Sub

    Private Sub mnuICut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuICut.Click
        If Me.ActiveControl.Name = "txtQuestion" And txtQuestion.SelectedText <> "" Then
            txtQuestion.Cut()
        End If

        If Me.ActiveControl.Name = "txtQuizTitle" And txtQuizTitle.SelectedText <> "" Then
            txtQuizTitle.Cut()
        End If

        Dim lp As Integer
        Dim upper As Integer = m_Textfields.Length
        For lp = 0 To upper - 1
            ' Answer boxes are matched by name, with txtAnswer_N corresponding to m_Textfields(N -
            ' 1). For example, txtAnswer_3 is m_Textfields(2). Cut runs only when there is
            ' selected text.
            If Me.ActiveControl.Name = "txtAnswer_" & lp + 1 Then
                If m_Textfields(lp).SelectedText <> "" Then m_Textfields(lp).Cut()
            End If
        Next

    End Sub

    Private Sub txtQuestion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub mnuICopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuICopy.Click

        If Me.ActiveControl.Name = "txtQuestion" And txtQuestion.SelectedText <> "" Then
            txtQuestion.Copy()
        End If

        If Me.ActiveControl.Name = "txtQuizTitle" And txtQuizTitle.SelectedText <> "" Then
            txtQuizTitle.Copy()
        End If

        Dim lp As Integer
        Dim upper As Integer = m_Textfields.Length
        For lp = 0 To upper - 1
            ' Copy uses the same name mapping as Cut and likewise requires a non-empty selection.
            If Me.ActiveControl.Name = "txtAnswer_" & lp + 1 Then
                If m_Textfields(lp).SelectedText <> "" Then m_Textfields(lp).Copy()
            End If
        Next

    End Sub

    Private Sub mnuIPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIPaste.Click
        ' Paste in current control on active form.
        If Me.ActiveControl.Name = "txtQuizTitle" Then txtQuizTitle.Paste()
        If Me.ActiveControl.Name = "txtQuestion" Then txtQuestion.Paste()

        Dim lp As Integer
        For lp = 0 To m_Textfields.Length - 1
            ' Paste does not check for a selection; it inserts into whichever answer box currently
            ' has focus.
            If Me.ActiveControl.Name = "txtAnswer_" & lp + 1 Then m_Textfields(lp).Paste()
        Next

    End Sub

    Private Sub mnuIOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIOpen.Click
        ' Show the Open dialog box.
        OpenQuizButton()

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
