' Part of a quiz editor form: it copies one stored question of MCQuizObj into the editing
' controls, lets the user keep only chosen questions, adjusts the image preview size, and sizes
' and places the window at startup. Question numbers passed around are 1-based, while MCQuizObj
' arrays are read at number - 1. GoToSelectedQuestion sets ImageMaxWidth and ImageMaxHeight and
' may set OriginalImageSize.Checked, which drives OriginalImageSize_CheckedChanged with those
' values. MakeQuizWithSelectedQuestions_Click writes a question list file, shows Dbase, deletes
' the unchosen questions and then reloads question 1 through GoToSelectedQuestion.
Option Strict On

Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm

    ''' <summary>
    ''' This function loads the selected question information from the MCQuizObj.
    ''' </summary>
    ''' <param name="SelectedQuestionNo">This number represents the index of MCQuizObj.</param>
    Public Function GoToSelectedQuestion(ByVal SelectedQuestionNo As Integer) As Boolean
        Dim index, line, ImageBorder As Integer
        Dim Flag, e, FunctionReturnValueLocal, annoyingflag As Boolean
        Dim BtnBlah As CheckBox
        Dim TxTBlah As RichTextBox
        e = False : FunctionReturnValueLocal = True : annoyingflag = False
        Flag = True
        ' Only when Count is not -1 are the controls loaded; otherwise nothing is changed and the
        ' function returns False.
        If MCQuizObj.Count <> -1 Then
            Flag = False
            If Flag = False Then
                Me.m_CurrentQuestion = SelectedQuestionNo
                Me.txtQuizTitle.Text = MCQuizObj.QuizTitle
                ' The placeholder text "Question" is cleared in MCQuizObj itself, not just in the
                ' text box, so it stays empty once the question is shown.
                If MCQuizObj.Question(Me.m_CurrentQuestion - 1) = "Question" Then
                    MCQuizObj.Question(Me.m_CurrentQuestion - 1) = ""
                End If
                Me.txtQuestion.Text = MCQuizObj.Question(Me.m_CurrentQuestion - 1).Trim()
                Me.LblQuestionNumber.Text = CStr(m_CurrentQuestion)
                ' ResetAnswers runs m_ControlCount - 5 times, for example twice when
                ' m_ControlCount is 7, and not at all when it is 5 or less.
                For index = 1 To (Me.m_ControlCount - 5)
                    Me.ResetAnswers()
                Next
                ' Every answer box is emptied first so text from the previously shown question
                ' cannot remain in boxes the new question does not fill.
                For index = 0 To Me.m_Textfields.Length - 1
                    Me.m_Textfields(index).Text = ""
                Next
                For line = 0 To MCQuizObj.AnswerCount(Me.m_CurrentQuestion - 1) - 1
                    If Me.m_ControlCount >= line + 1 Then
                        TxTBlah = CType(Me.m_Textfields(line), RichTextBox)
                        ' As with the question, a stored "Answer" placeholder is blanked in
                        ' MCQuizObj before it is shown.
                        If MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim() = "Answer" Then
                            MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line) = ""
                        End If
                        TxTBlah.Text = MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim()
                    Else
                        Me.AddAnswer()
                        TxTBlah = CType(Me.m_Textfields(line), RichTextBox)
                        If MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim() = "Answer" Then
                            MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line) = ""
                        End If
                        TxTBlah.Text = MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim()
                    End If
                Next
                ' CorrectAnswer is 1-based, so a stored 3 checks and colours m_CheckBoxes(2).
                BtnBlah = CType(Me.m_CheckBoxes(MCQuizObj.CorrectAnswer(Me.m_CurrentQuestion - 1) - 1), CheckBox)
                BtnBlah.Checked = True
                BtnBlah.BackColor = Color.GreenYellow
                ' WrittenAnswer selects the yes or no radio button; the other one is cleared
                ' first.
                If MCQuizObj.WrittenAnswer(Me.m_CurrentQuestion - 1) = True Then
                    Me.rbNo.Checked = False
                    Me.rbYes.Checked = True
                Else
                    Me.rbYes.Checked = False
                    Me.rbNo.Checked = True
                End If
                ' Check to see if a picture path is given.
                Dim picInfo As clsMCQuiz.structPicture = MCQuizObj.Image(Me.m_CurrentQuestion - 1)
                ' In VB string comparison an empty path equals Nothing, so an empty path, like a
                ' "none" path in any letter case, goes to the no-picture branch.
                If picInfo.Path <> Nothing And LCase(MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path) <> "none" Then
                    Dim originalImage As Image
                    Me.CurrentPicture = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path
                    Me.pbPreview.Image = Nothing
                    Me.pbPreview.Visible = False

                    ' The preview is cleared and hidden, and pending window messages are
                    ' processed, before the image file is read.
                    System.Windows.Forms.Application.DoEvents()
                    ImageMaxHeight = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Height
                    ImageMaxWidth = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Width
                    ' If either stored dimension is within 174 x 268, the real size is read from
                    ' the file and the loaded image is disposed at once. A stored 150 x 300 with
                    ' an 800 x 600 file leaves ImageMaxWidth 800 and ImageMaxHeight 600, which
                    ' then takes the large branch below.
                    If ImageMaxHeight <= 174 Or ImageMaxWidth <= 268 Then
                        originalImage = GetImageFromFile(MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path)
                        ImageMaxHeight = originalImage.Height
                        ImageMaxWidth = originalImage.Width
                        originalImage.Dispose()
                        originalImage = Nothing
                    End If
                    ImageBorder = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Border
                    ' For a large image no picture is assigned here; the preview takes the stored
                    ' size and the checkbox caption shows the width x height found above.
                    If ImageMaxHeight > 174 Or ImageMaxWidth > 268 Then
                        Me.pbPreview.Height = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Height
                        Me.pbPreview.Width = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Width
                        Me.OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                        If LangChoiceInterface = "de" Then Me.OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                        Me.OriginalImageSize.Visible = True
                        ' Border values 10 and 11 mark the image as kept at original size; setting
                        ' Checked raises OriginalImageSize_CheckedChanged when the value changes.
                        If ImageBorder = 10 Or ImageBorder = 11 Then
                            Me.OriginalImageSize.Checked = True
                        Else
                            Me.OriginalImageSize.Checked = False
                        End If
                    Else
                        ' A small image is loaded into the preview at its stored size, and the
                        ' original-size option is hidden.
                        Me.pbPreview.Image = GetImageFromFile(MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path)
                        Me.pbPreview.Height = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Height
                        Me.pbPreview.Width = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Width
                        Me.CurrentPicture = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path
                        Me.OriginalImageSize.Visible = False
                    End If
                    Me.PanelHide.Visible = False
                Else
                    Me.pbPreview.Image = Nothing
                    Me.CurrentPicture = Nothing
                    Me.PanelHide.Visible = True
                    Me.pbPreview.BorderStyle = BorderStyle.None
                End If
                Me.LblQuestionNumber.Text = CStr(m_CurrentQuestion)
                Me.ResetAnswersMulti()
                GetQuizStatus()
                ' True is returned only when m_Hints has an entry at the current question's index;
                ' otherwise the function ends without a Return and yields False.
                If MCQuizObj.m_Hints.Length <= Me.m_CurrentQuestion - 1 Then
                    ResetAnswersMulti()
                Else
                    pbPreview.Visible = True
                    ResetAnswersMulti()
                    Return True
                End If
            End If
        End If
    End Function

    Private Sub MakeQuizWithSelectedQuestions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSelectedQuestions.Click
        ' Dbase lists tempques.txt (" n|;question*|*", as for the other question lists) and sets
        ' ItemSelected(n - 1) for each checked question; the others are removed from the quiz.
        Dim MyQuestStr As String = ""
        GetQuizStatus()
        For CounterTwo As Integer = 0 To MCQuizObj.Count - 1
            ' Builds one entry per question, with line feeds turned into spaces. Two questions "A"
            ' and "B" give " 1|;A*|* 2|;B*|*", because Str puts a leading space before positive
            ' numbers.
            MyQuestStr = MyQuestStr & Str(CounterTwo + 1) & "|;" & Trim(Replace(MCQuizObj.Question(CounterTwo), vbLf, " ")) & "*|*"
        Next CounterTwo
        ' The file is overwritten, not appended to, each time.
        My.Computer.FileSystem.WriteAllText(UserProjectsFolder & "\tempques.txt", MyQuestStr, False)

        ' FeedBack is cleared before the dialog opens, so the deletion below only runs if Dbase
        ' sets it to True.
        FeedBack = False
        Dim SelectForm As New Dbase
        SelectForm.ShowDialog()
        If FeedBack = False Then Exit Sub
        FeedBack = False

        ' Deleting from the last question back keeps the lower indexes valid. With Count 3 and
        ' ItemSelected True, False, True, only DeleteQuestion(2) runs, since DeleteQuestion takes
        ' a 1-based number.
        For Question As Integer = MCQuizObj.Count - 1 To 0 Step -1
            If ItemSelected(Question) = False Then MCQuizObj.DeleteQuestion(Question + 1)
        Next
        ' Shows the first remaining question.
        GoToSelectedQuestion(1)
    End Sub

    ''' <summary>
    ''' This function loads the selected question information from the MCQuizObj.
    ''' </summary>
    ''' <param name="SelectedQuestionNo">This number represents the index of MCQuizObj.</param>
    Public Function GoToNewQuizSelectedQuestion(ByVal SelectedQuestionNo As Integer) As Boolean
        ' Loads a question the same way as GoToSelectedQuestion except that the correct checkbox
        ' is not coloured, any picture is loaded into the preview at its stored size with no size
        ' check, and ResetAnswersMulti runs only when m_Hints has no entry for the question.
        Dim index, line As Integer
        Dim Flag, e, FunctionReturnValueLocal, annoyingflag As Boolean
        Dim BtnBlah As CheckBox
        Dim TxTBlah As RichTextBox
        e = False : FunctionReturnValueLocal = True : annoyingflag = False

        Flag = True
        If MCQuizObj.Count <> -1 Then
            Flag = False

            Me.m_CurrentQuestion = SelectedQuestionNo
            Me.txtQuizTitle.Text = MCQuizObj.QuizTitle
            If MCQuizObj.Question(Me.m_CurrentQuestion - 1) = "Question" Then
                MCQuizObj.Question(Me.m_CurrentQuestion - 1) = ""
            End If
            Me.txtQuestion.Text = MCQuizObj.Question(Me.m_CurrentQuestion - 1).Trim()
            Me.LblQuestionNumber.Text = CStr(m_CurrentQuestion)
            For index = 1 To (Me.m_ControlCount - 5)
                Me.ResetAnswers()
            Next
            For index = 0 To Me.m_Textfields.Length - 1
                Me.m_Textfields(index).Text = ""
            Next
            For line = 0 To MCQuizObj.AnswerCount(Me.m_CurrentQuestion - 1) - 1
                If Me.m_ControlCount >= line + 1 Then
                    TxTBlah = CType(Me.m_Textfields(line), RichTextBox)
                    If MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim() = "Answer" Then
                        MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line) = ""
                    End If
                    TxTBlah.Text = MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim()
                Else
                    Me.AddAnswer()
                    TxTBlah = CType(Me.m_Textfields(line), RichTextBox)
                    If MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim() = "Answer" Then
                        MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line) = ""
                    End If
                    TxTBlah.Text = MCQuizObj.Answers(Me.m_CurrentQuestion - 1, line).Trim()
                End If

            Next
            BtnBlah = CType(Me.m_CheckBoxes(MCQuizObj.CorrectAnswer(Me.m_CurrentQuestion - 1) - 1), CheckBox)
            BtnBlah.Checked = True
            If MCQuizObj.WrittenAnswer(Me.m_CurrentQuestion - 1) = True Then
                Me.rbNo.Checked = False
                Me.rbYes.Checked = True
            Else
                Me.rbYes.Checked = False
                Me.rbNo.Checked = True
            End If

            ' Check to see if a picture path is given.
            Dim picInfo As clsMCQuiz.structPicture = MCQuizObj.Image(Me.m_CurrentQuestion - 1)
            If picInfo.Path <> Nothing And LCase(MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path) <> "none" Then
                Me.pbPreview.Image = GetImageFromFile(MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path)
                Me.pbPreview.Height = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Height
                Me.pbPreview.Width = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Width
                Me.CurrentPicture = MCQuizObj.Image(Me.m_CurrentQuestion - 1).Path
                Me.PanelHide.Visible = False
            Else
                Me.pbPreview.Image = Nothing
                Me.CurrentPicture = Nothing
                Me.PanelHide.Visible = True
                Me.pbPreview.BorderStyle = BorderStyle.None
            End If

            Me.LblQuestionNumber.Text = CStr(m_CurrentQuestion)
            GetQuizStatus()

            If MCQuizObj.m_Hints.Length <= Me.m_CurrentQuestion - 1 Then
                Me.ResetAnswersMulti()
            End If
        End If
    End Function


    ''' <summary>
    ''' SelectedQuestionNo is not read; the checks use m_CurrentQuestion and the current control
    ''' contents. Each path returns True, so the result carries no decision and the effects are the
    ''' side effects.
    ''' </summary>
    Public Function CheckProcedeConditions(ByVal SelectedQuestionNo As Integer) As Boolean
        Dim index As Integer = 0

        ' A question numbered beyond MCQuizObj.Count is one not yet stored; if its text is empty,
        ' nothing else is touched.
        If (Me.txtQuestion.Text = "") And Me.m_CurrentQuestion > MCQuizObj.Count Then
            Return True
        End If

        ' For such a new question an empty first answer gets "?" and, when rbNo is checked, so
        ' does an empty second answer.
        If Me.m_Textfields(0).Text = "" And Me.m_CurrentQuestion > MCQuizObj.Count Then
            Me.m_Textfields(0).Text = "?"
        End If

        If Me.m_Textfields(1).Text = "" And Me.rbNo.Checked = True And Me.m_CurrentQuestion > MCQuizObj.Count Then
            Me.m_Textfields(1).Text = "?"
        End If

        ' Stops at the first checkbox that is not coloured Tomato and has a non-empty answer; only
        ' if none exists is the first checkbox coloured GreenYellow.
        For index = 0 To Me.m_CheckBoxes.Length - 1
            If Me.m_CheckBoxes(index).BackColor <> Color.Tomato And Me.m_Textfields(index).Text <> "" Then
                Return True
            End If
        Next
        Me.m_CheckBoxes(0).BackColor = Color.GreenYellow

        Return True


    End Function


    Private Sub OriginalImageSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OriginalImageSize.CheckedChanged
        Dim GFX As System.Drawing.Graphics = pbMain.CreateGraphics
        Dim SCRHeight As Integer

        ' When checked, the preview is boxed to 268 x 175 on screens taller than 600 pixels and to
        ' 215 x 122 otherwise.
        If OriginalImageSize.Checked Then

            SCRHeight = Screen.PrimaryScreen.Bounds.Height
            If SCRHeight > 600 Then
                pbMain.Width = 268
                pbMain.Height = 174
                pbPreview.Width = 268
                pbPreview.Height = 175
            Else
                pbMain.Width = 215
                pbMain.Height = 121
                pbPreview.Width = 215
                pbPreview.Height = 122
            End If
        Else
            pbMain.Width = 268
            pbMain.Height = 174
            pbPreview.Width = ImageMaxWidth
            pbPreview.Height = ImageMaxHeight
            PanelHide.Visible = False
            GFX.Dispose()
        End If

        ' Images under 210 x 120 take their own size instead. For example, a checked 200 x 100
        ' image gives a 200 x 100 preview.
        If ImageMaxHeight < 120 And ImageMaxWidth < 210 Then
            pbPreview.Width = ImageMaxWidth
            pbPreview.Height = ImageMaxHeight
        End If

        ' When unchecked, this step runs last, so the preview ends at 100 x 75 whatever size was
        ' set above.
        If Not (OriginalImageSize.Checked) Then
            pbMain.Width = 268
            pbMain.Height = 174
            pbPreview.Width = 100
            pbPreview.Height = 75
            PanelHide.Visible = False
            GFX.Dispose()
        End If
        GFX.Dispose()
    End Sub

    Private Function FTP2() As Boolean
        FTP2 = Nothing
    End Function

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Public Overrides Sub BeforeLaunch()
        ' Hides the form; AfterLaunch shows it again.
        Me.Hide()
    End Sub

    Public Overrides Sub AfterLaunch()
        Me.Show()
    End Sub


    Private Sub FinalResize()
        '************DO NOT CHANGE **************
        'Get screen "res"
        Dim intScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim intScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim GFX As System.Drawing.Graphics = Me.CreateGraphics
        Dim ResChanged As Boolean = False
        ' Stores the horizontal DPI in DpiSetting for use elsewhere.
        DpiSetting = GFX.DpiX

        'Monitor DPI change
        Dim DefaultDPI As String
        ' GetSetting reads the legacy VB settings key under HKEY_CURRENT_USER\Software\VB and VBA
        ' Program Settings, the same key SetValue writes. The default "xxx" means nothing is
        ' stored yet, so the current DPI is saved. Registry write errors are ignored.
        DefaultDPI = GetSetting("MC Exam Maker", "Version", "DPI", "xxx")
        If DefaultDPI = "xxx" Then
            Try
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\MC Exam Maker\Version", "DPI", GFX.DpiX)
            Catch
            End Try
            ' at present we don't need to do anything.
        ElseIf DefaultDPI <> "xxx" Then
            ' A stored DPI different from the current one is replaced and marks ResChanged.
            If CDbl(DefaultDPI) = CDbl(GFX.DpiX) Then
                'Lets not do anything and maybe save a little time in the launch
            ElseIf CDbl(DefaultDPI) <> CDbl(GFX.DpiX) Then
                Try
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\MC Exam Maker\Version", "DPI", GFX.DpiX)
                Catch
                End Try
                ResChanged = True
            End If
        End If

        'Monitor changes in screen resolution
        DefaultDPI = ""
        ' The same check is made for screen width, stored as trimmed text to remove the leading
        ' space Str adds.
        DefaultDPI = GetSetting("MC Exam Maker", "Version", "Resolution", "xxx")
        If DefaultDPI = "xxx" Then
            Try
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\MC Exam Maker\Version", "Resolution", Trim(Str(intScreenWidth)))
            Catch
            End Try
            ' at present we don't need to do anything.
        ElseIf DefaultDPI <> "xxx" Then
            If DefaultDPI = Trim(Str(intScreenWidth)) Then
                'Lets not do anything and maybe save a little time in the launch
            ElseIf DefaultDPI <> Trim(Str(intScreenWidth)) Then
                Try
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\MC Exam Maker\Version", "Resolution", Trim(Str(intScreenWidth)))
                Catch
                End Try
                ResChanged = True
            End If
        End If

        'suppose there is a change, then go back to default
        If ResChanged = True Then
            ' After a DPI or width change the window goes to 10,10 and ResetSettings runs before
            ' the saved size is read below.
            Me.Location = New Point(10, 10)
            ResetSettings()
        End If
        '************************** End Can not change ********************************

        Dim Size2 As Point
        Dim Flag As Boolean
        Dim NewTop As Integer


        Size = My.Settings.MultipleChoiceQuizMakerSize
        Size2 = My.Settings.MultipleChoiceQuizMakerLocation
        ' To check if the app window is off screen
        If Size2.X > (Screen.PrimaryScreen.Bounds.Width) Or My.Settings.MultipleChoiceQuizMakerLocation.Y > (Screen.PrimaryScreen.Bounds.Height) Or My.Settings.MultipleChoiceQuizMakerLocation.X < 0 Or My.Settings.MultipleChoiceQuizMakerLocation.Y < 0 Then
            Me.Location = New Point(10, 10)
        Else
            Me.Location = My.Settings.MultipleChoiceQuizMakerLocation
        End If

        ' Flag records whether a minimum size rule for a known screen width fired. At 1280 wide
        ' with a width of 850, the form becomes 900 x 580.
        Flag = False
        If intScreenWidth = 800 And Me.Width < 760 Then
            Flag = True
            Me.Width = 760
        End If

        If intScreenWidth = 1024 And Me.Width < 768 Then
            Flag = True
            Me.Width = 768
        End If

        If intScreenWidth = 1152 And Me.Width < 749 Then
            Flag = True
            Me.Width = 749
        End If
        If intScreenWidth = 1280 And Me.Width < 900 Then
            Flag = True
            Me.Width = 900
            Me.Height = 580
        End If
        If intScreenWidth = 1440 And Me.Width < 864 Then
            Flag = True
            Me.Width = 864
            Me.Height = 594
        End If
        If intScreenWidth = 1400 And Me.Width < 864 Then
            Flag = True
            Me.Width = 864
            Me.Height = 594
        End If
        If intScreenWidth = 1600 And Me.Width < 890 Then
            Flag = True
            Me.Width = 890
            Me.Height = 640
        End If
        If intScreenWidth = 1680 And Me.Width < 900 Then
            Flag = True
            Me.Width = 900
            Me.Height = 640
        End If
        If intScreenWidth = 1920 And Me.Width < 990 Then
            Flag = True
            Me.Width = 990
            Me.Height = 700
        End If

        'simply because we don't know 
        If intScreenWidth > 1920 And Me.Width < 990 Then
            Flag = True
            Me.Width = 990
            Me.Height = 700
        End If

        ' The size is capped to the screen minus 10 pixels in each direction.
        If Me.Height > intScreenHeight Then
            Me.Height = intScreenHeight - 10
        End If
        If Me.Width > intScreenWidth Then
            Me.Width = intScreenWidth - 10
        End If


        ' No width rule applied, so the saved size is applied again, and the saved location
        ' unless the 10,10 position was set above.
        If Flag = False Then
            Size = My.Settings.MultipleChoiceQuizMakerSize
            If Me.Location <> New Point(10, 10) Then
                Location = My.Settings.MultipleChoiceQuizMakerLocation
            End If
            If Me.Height > intScreenHeight Then
                Me.Height = intScreenHeight - 10
            End If
            If Me.Width > intScreenWidth Then
                Me.Width = intScreenWidth - 10
            End If

        End If

        'adjustment for smaller problems
        If GFX.DpiX <> 96 And Me.Height < 665 Then
            Me.Height = 665
        End If

        ' And binds tighter than Or, so this runs for (96 DPI and height under 580) or for any
        ' 800-wide screen.
        If GFX.DpiX = 96 And Me.Height < 580 Or intScreenWidth = 800 Then
            If intScreenHeight > 600 Then
                Me.Height = 600
            ElseIf intScreenHeight < 601 Then
                ' On screens 600 pixels tall or less the form fits the screen minus 6. The image
                ' area controls move up 53 pixels, the original-size checkbox moves up 56, and
                ' pbMain shrinks by 53 in each direction.
                Me.Height = intScreenHeight - 6
                PanelHide.Visible = True
                NewTop = PanelHide.Top
                NewTop -= 53
                PanelHide.Top = NewTop

                NewTop = pbMain.Width
                NewTop -= 53
                pbMain.Width = NewTop

                NewTop = pbMain.Height
                NewTop -= 53
                pbMain.Height = NewTop

                NewTop = BtnMax.Top
                NewTop -= 53
                BtnMax.Top = NewTop

                NewTop = btnReduceWidth.Top()
                NewTop -= 53
                btnReduceWidth.Top = NewTop

                NewTop = lblImageWidth.Top
                NewTop -= 53
                lblImageWidth.Top = NewTop

                NewTop = btnIncreaseWidth.Top
                NewTop -= 53
                btnIncreaseWidth.Top = NewTop

                NewTop = btnReduceHeight.Top
                NewTop -= 53
                btnReduceHeight.Top = NewTop

                NewTop = lblImageHeight.Top
                NewTop -= 53
                lblImageHeight.Top = NewTop


                NewTop = btnIncreaseHeight.Top
                NewTop -= 53
                btnIncreaseHeight.Top = NewTop

                NewTop = BtnMin.Top
                NewTop -= 53
                BtnMin.Top = NewTop
                NewTop = OriginalImageSize.Top
                NewTop -= 56
                OriginalImageSize.Top = NewTop

                NewTop = BtnImageRemove.Top
                NewTop -= 53
                BtnImageRemove.Top = NewTop
            End If
        End If
        ' The answer panel starts level with pbMain and at the question button's left edge. Its
        ' height is the gap between the two buttons less 1.5 button heights, for example 500 - 100
        ' - 24 * 1.5 = 364.
        panAnswers.Top = pbMain.Top
        panAnswers.Left = GoToQuestionButton.Left
        panAnswers.Width = Me.Width - (panAnswers.Left + CHARS_PER_LINE)
        Dim tmp As Integer = CInt(RemoveAnswerButton.Top - GoToQuestionButton.Top - RemoveAnswerButton.Height * 1.5)
        panAnswers.Height = tmp

        If intScreenWidth = 800 Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Me.Visible = True

        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\MC Exam Maker\Version", "CloseMe", "true")
        Catch
        End Try


        ' A final pass re-reads the screen and first makes the width at least 850, which can undo
        ' the smaller widths set above. Then a screen 800 or narrower gets a 760-wide form,
        ' centred at (800 - 760) \ 2 = 20, with the save button hidden. A screen 600 or shorter
        ' gets a 550-tall form, centred horizontally. Last, the size is capped to the screen minus
        ' 10, and any exception in this pass is ignored.
        Try
            intScreenHeight = Screen.PrimaryScreen.Bounds.Height
            intScreenWidth = Screen.PrimaryScreen.Bounds.Width
            Dim NewLocation As Integer
            NewLocation = CInt(10)
            If Me.Width < 850 Then
                Me.Width = 850
            End If
            If intScreenWidth < 801 And (Me.Width > 801) Then
                tlbBSaveQuiz.Visible = False
                NewLocation = (intScreenWidth - 760) \ 2
                Me.Location = New Point(NewLocation, 10)
                Me.Width = 760
            End If
            If intScreenHeight < 601 And Me.Height > 550 Then
                NewLocation = (intScreenWidth - Me.Width) \ 2
                Me.Location = New Point(NewLocation, 10)
                Me.Height = 550
            End If
            NewLocation = CInt(intScreenHeight - 10)
            If Me.Height > NewLocation Then
                Me.Height = NewLocation
            End If
            NewLocation = CInt(intScreenWidth - 10)
            If Me.Width > NewLocation Then
                Me.Width = NewLocation
            End If
        Catch
        End Try

        GFX.Dispose()
    End Sub


End Class
