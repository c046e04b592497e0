' Keeps the question on screen and the quiz object in step while a multiple choice quiz is being
' edited. CatchAll checks the current question, may ask through MessageForm whether to fill gaps
' with defaults, and then hands off to GetQuizStatus. GetQuizStatus copies the question text,
' answers, correct answer and picture settings into MCQuizObj and lays out the answer rows for
' written-answer or multiple choice mode. The rbYes and rbNo handlers switch between those modes
' through these two methods. RemoveAnswer saves, rebuilds the m_Textfields and m_CheckBoxes arrays
' and the panel layout without the last row, then saves again. A checkbox back color of Tomato
' marks an answer not chosen as correct, GreenYellow the chosen one, and FeedBack is read after a
' dialog closes to learn the user's reply.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm

    'Quiz variables

    Public Function CatchAll() As Boolean

        ' Returns False when the user must stay on the question, because they declined the
        ' defaults or because no answer is marked correct. Returns True when the question was
        ' accepted as is, or was filled with defaults and saved.
        Dim frmBlank As New MessageFormOK
        Dim MsgStr As String

        Dim idx As Integer
        Dim valid As Boolean
        idx = 0

        valid = True

        ' The completeness checks run only when the number shown is beyond the stored question
        ' count, that is, for a question not yet in MCQuizObj; for a stored question valid stays
        ' True and only the correct-answer check below applies.
        If LblQuestionNumber.Text > MCQuizObj.Count Then


        If txtQuizTitle.Text = "" Then
            valid = False
        End If
        If txtQuestion.Text = "" Then
            valid = False
            ' A question with neither text nor picture is taken as not started, so it leaves
            ' straight through NoWayOutHere with True and nothing is defaulted or saved.
            If CurrentPicture = "" Or CurrentPicture = Nothing Then
                GoTo NoWayOutHere
            End If
        End If
        If m_Textfields(0).Text = "" Then
            valid = False
        End If
        ' In written-answer mode (rbYes) only the first answer is used, so an empty second answer
        ' counts against the question only in multiple choice mode.
        If m_Textfields(1).Text = "" And rbNo.Checked = True Then
            valid = False
        End If

        End If

        If valid = False Then

            ' FeedBack is cleared before the dialog and read after it closes as the user's reply;
            ' it is reset again on both outcomes so a later dialog starts from False.
            FeedBack = False
            MsgStr = "Question " & LblQuestionNumber.Text & " is not complete and will be included in the quiz with default values. Is this ok?"
            If LangChoiceInterface = "de" Then
                MsgStr = "Frage " & LblQuestionNumber.Text & " ist unvollständig. Sollte es trotzdem in das Quiz einbezogen werden?"
            End If
            Dim frm As New MessageForm
            frm.Label1.Text = MsgStr
            Call frm.ShowDialog()
            If FeedBack = True Then
                FeedBack = False
                GoTo TakeOutTheCrap
            Else
                CatchAll = False
                FeedBack = False

                Exit Function
            End If
        Else
            ' Any checkbox whose color is not Tomato means an answer has been marked correct; only
            ' when every one is still Tomato does the user get the prompt and False.
            For idx = 0 To m_CheckBoxes.Length - 1
                If m_CheckBoxes(idx).BackColor <> System.Drawing.Color.Tomato Then
                    GoTo LookAtTextfields
                End If
            Next
            MsgStr = "Please select the correct answer!"
            frmBlank.Label1.Text = MsgStr
            frmBlank.ShowDialog()
            CatchAll = False
            Exit Function
        End If

' Here the question either passed the checks or was already stored; the branches below choose
' between leaving it untouched (NoWayOutHere) and filling defaults (TakeOutTheCrap).
LookAtTextfields:

        'Not full answers
        If rbYes.Checked = True And Not m_Textfields(0).Text = "" Then
            ' Written-answer mode with a first answer present needs no defaults; only
            ' RemoveOrphanAnswers is run, for the zero-based index of the current question.
            MCQuizObj.RemoveOrphanAnswers(m_CurrentQuestion - 1)
            GoTo NoWayOutHere

        ElseIf rbYes.Checked = True Then
        Else

            ' Reached only in multiple choice mode; written-answer mode with an empty first answer
            ' skips this block and falls straight into TakeOutTheCrap.
            If txtQuizTitle.Text = "" Then
                GoTo TakeOutTheCrap
            End If
            If txtQuestion.Text = "" Then
                GoTo TakeOutTheCrap
            End If
            For idx = 0 To m_CheckBoxes.Length - 1
                If m_CheckBoxes(idx).Checked = True And m_Textfields(idx).Text = "" Then GoTo TakeOutTheCrap
            Next

            If m_Textfields(0).Text = "" Then GoTo TakeOutTheCrap
            ' With title, question, first answer and every checked answer filled, a second answer
            ' completes the question; if it is empty too, control falls into TakeOutTheCrap.
            If m_Textfields(1).Text <> "" Then GoTo NoWayOutHere
        End If

TakeOutTheCrap:

        ' FeedBack is forced True here, so the defaulting block runs whenever this label is
        ' reached, whether by a jump or by falling through.
        FeedBack = True

        If FeedBack = True Then

            ' A blank title becomes Untitled, and blank question and answer texts become a
            ' question mark, the second answer only outside written-answer mode.
            If txtQuizTitle.Text = "" Then txtQuizTitle.Text = "Untitled"
            If txtQuestion.Text = "" Then txtQuestion.Text = "?"
            If m_Textfields(0).Text = "" Then
                m_Textfields(0).Text = "?"
            End If
            If m_Textfields(1).Text = "" And rbYes.Checked = False Then
                m_Textfields(1).Text = "?"
            End If
            ' If no answer is marked, the first one is checked and colored as the correct one.
            For idx = 0 To m_CheckBoxes.Length - 1
                If m_CheckBoxes(idx).BackColor <> System.Drawing.Color.Tomato Then GoTo NoDefaulContitions
            Next
            m_CheckBoxes(0).Checked = True
            m_CheckBoxes(0).BackColor = System.Drawing.Color.GreenYellow

NoDefaulContitions:
            ' A checked answer with no text cannot stay the correct one, so the check moves to the
            ' first answer, which was given text above. For example, a checked third box with an
            ' empty field ends unchecked, with box 0 checked.
            For idx = 0 To m_CheckBoxes.Length - 1
                If m_CheckBoxes(idx).Checked = True And m_Textfields(idx).Text = "" Then
                    m_CheckBoxes(idx).Checked = False
                    m_CheckBoxes(0).Checked = True
                End If
            Next
            CatchAll = True
            ' The defaulted question is saved through GetQuizStatus, and control then falls into
            ' NoWayOutHere, which returns True with FeedBack cleared.
            GetQuizStatus()
        Else
            CatchAll = True
            Exit Function
        End If

NoWayOutHere:
        CatchAll = True
        FeedBack = False

    End Function

    ''' <summary>
    ''' Saves the question on screen into MCQuizObj and lays out the answer rows to match its mode.
    ''' When there is nothing to store, it saves nothing and just restores the multiple choice
    ''' layout. ModifyStatus names the stage (1, 2 or 3) shown if an exception is caught.
    ''' </summary>
    Public Sub GetQuizStatus()

        Dim idx As Integer
        Dim Answer As Integer
        Dim ModifyStatus As String
        Dim ImageHeight As Integer
        Dim ImageAlignment As Integer

        'Take in current question data and...
        'pop it in to the QuizObjArrray at the right place.

        Dim HIValue As Integer
        If IsNothing(MCQuizObj.m_Question) Then
            HIValue = 0
        Else
            HIValue = UBound(MCQuizObj.m_Question)
        End If

        ModifyStatus = "0"
        Dim OddArray As Boolean
        OddArray = False
        Dim WQA As Boolean
        WQA = False
        Dim qstring As String
        qstring = "0"

        ' An empty new question, an empty first answer, or an empty second answer in multiple
        ' choice mode means there is nothing worth storing.
        If txtQuestion.Text = "" And m_CurrentQuestion > MCQuizObj.Count Then GoTo NoSaveNecessary
        If m_Textfields(0).Text = "" Then GoTo NoSaveNecessary
        If m_Textfields(1).Text = "" And rbYes.Checked = False Then
            GoTo NoSaveNecessary

        Else
            Dim Score As Integer
            Dim TotalAnswers As Integer
            Dim Answers As String()
            Dim Question As String
            Dim ImageWidth As Integer

            ' Score stays 50 when no box is checked.
            Score = 50 'Make sure there will be a score...
            Try
                For idx = 0 To m_Textfields.Length - 1
                    If m_CheckBoxes(idx).Checked = True Then
                        ' The Tag holds the answer's 1-based position, as the Score - 1 indexing
                        ' below assumes; a checked third box gives Score 3.
                        Score = m_CheckBoxes(idx).Tag
                        ' Moving idx to the last index makes this the loop's final pass, so the
                        ' first checked box wins.
                        idx = m_Textfields.Length - 1
                    End If
                Next
            Catch
                ' Any exception, such as a Tag that does not convert to Integer, falls back to the
                ' first answer.
                Score = 1
            End Try

            Question = txtQuestion.Text
            ReDim Answers(m_Textfields.Length - 1)
            Try
                For idx = 0 To m_Textfields.Length - 1
                    Answers(idx) = m_Textfields(idx).Text
                Next
            Catch
                ' If the text fields cannot be read, two placeholder answers are stored instead.
                ReDim Answers(1)
                For idx = 0 To 1
                    Answers(idx) = "?"
                Next
            End Try

            CurrentQuizObject = MCQuizObj
            ' TotalAnswers carries the current 1-based question number, which SetQuizStatus
            ' receives first and PresQuestNumber also keeps.
            TotalAnswers = m_CurrentQuestion
            PresQuestNumber = TotalAnswers

            If rbYes.Checked = True Then WQA = True

            ' Picture settings are worked out only when a picture is set and it is not the word
            ' none; otherwise width, height and alignment stay 0 and qstring stays 0.
            If Not CurrentPicture = Nothing And Not VB.LCase(CurrentPicture) = "none" Then
                Dim pic As String          'Make sure file is valid

                Try
                    ' Only the file name is kept. It must exist in the project's Resources\Images
                    ' folder, else f.gif is used, and CurrentPicture is rebuilt to point into that
                    ' folder.
                    pic = My.Computer.FileSystem.GetName(CurrentPicture)
                Catch
                    'image isn't there anymore ==> default to f.gif
                    pic = "f.gif"
                End Try

                If My.Computer.FileSystem.FileExists(UserProjectsFolder & "/Resources/Images/" & pic) = False Then pic = "f.gif"
                CurrentPicture = UserProjectsFolder & "\Resources\Images\" & pic

                ImageWidth = pbPreview.Width

                ' The preview box width is used unless original size is chosen, in which case the
                ' recorded image width applies.
                If OriginalImageSize.Checked Then ImageWidth = ImageMaxWidth
                Try
                    ' When no maximum width is known yet, the image file is read once to record
                    ' its real size, and that width is used; if reading fails the width falls back
                    ' to 267.
                    If ImageMaxWidth = Nothing Then
                        Dim img As Image
                        img = GetImageFromFile(CurrentPicture)
                        ImageMaxHeight = img.Height
                        ImageMaxWidth = img.Width
                        img = Nothing
                        ImageWidth = ImageMaxWidth
                    End If
                Catch
                    ImageWidth = 267
                End Try
                Try
                    ImageHeight = pbPreview.Height
                    ImageAlignment = MCQuizObj.ImageAlignment
                    If OriginalImageSize.Checked Then
                        ImageHeight = ImageMaxHeight
                    End If
                    ' The picture's Border as the rest of the code reads it: 1 border, 10 original size, 11 both.
                    qstring = IIf(MCQuizObj.ImageBorder, 1, 0) + IIf(OriginalImageSize.Checked, 10, 0)

                Catch
                    ' If the height or alignment lookup fails, a height of 173 and alignment 1 are
                    ' used.
                    ImageHeight = 173
                    ImageAlignment = 1
                End Try
            End If


            ' SetQuizStatus stores the collected values for the question; a False return stops the
            ' method before any layout change.
            OddArray = MCQuizObj.SetQuizStatus(TotalAnswers, Question, Answers, Score, WQA, CurrentPicture, ImageWidth, ImageHeight, ImageAlignment, qstring, Answer)
            If OddArray = False Then
                MsgBox("There has unfortunately been an error which may cause a malfunction of the quiz." & vbNewLine & _
                "The error occurred in the Set Quiz Status routine" & vbNewLine & "Please notify support@quiz-help.example if the error persists", MsgBoxStyle.OkOnly, "Multiple Choice Quiz Maker")
                Exit Sub
            End If

            Try

                ' From here a caught exception reports error point 1.
                ModifyStatus = "1"
                If WQA = True Then RemoveAnswerButton.Visible = False

                ' Written-answer mode shows only the first answer, so the correct answer is
                ' swapped into slot 0 along with its tip in AnsTips, using Question and qstring as
                ' temporaries. For example, with Score 3 the texts and tips of slots 0 and 2
                ' change places and Score becomes 1.
                If WQA = True Then
                    MCQuizObj.WrittenAnswer(m_CurrentQuestion - 1) = True
                    If Score > 1 Then
                        m_CheckBoxes(0).Checked = True
                        Question = Answers(0)
                        qstring = AnsTips(0, m_CurrentQuestion - 1)
                        AnsTips(0, m_CurrentQuestion - 1) = AnsTips(Score - 1, m_CurrentQuestion - 1)
                        Answers(0) = Answers(Score - 1)
                        AnsTips(Score - 1, m_CurrentQuestion - 1) = qstring
                        Answers(Score - 1) = Question
                        m_Textfields(0).Text = Answers(0)
                        m_Textfields(Score - 1).Text = Question
                        Score = 1
                    End If
                    ' Every row but the first, and every label in the answer panel, is hidden. The
                    ' jump then skips the image refresh below, which MultiChoice repeats.
                    For idx = 1 To m_Textfields.Length - 1
                        m_Textfields(idx).Visible = False
                        m_CheckBoxes(idx).Visible = False
                    Next
                    For idx = Me.panAnswers.Controls.Count - 1 To 0 Step -1
                        If Not IsNothing(Me.panAnswers.Controls(idx)) Then
                            If TypeOf (Me.panAnswers.Controls(idx)) Is Label Then
                                Me.panAnswers.Controls(idx).Visible = False
                            End If
                        End If
                    Next
                    GoTo MultiChoice
                Else
                    ' Multiple choice mode restores the radio buttons and shows every label and
                    ' answer row again.
                    WQA = False
                    rbYes.Checked = False
                    rbNo.Checked = True
                    For idx = Me.panAnswers.Controls.Count - 1 To 0 Step -1
                        If Not IsNothing(Me.panAnswers.Controls(idx)) Then
                            If TypeOf (Me.panAnswers.Controls(idx)) Is Label Then
                                Me.panAnswers.Controls(idx).Visible = True
                            End If
                        End If
                    Next
                    For idx = 1 To m_Textfields.Length - 1
                        m_Textfields(idx).Visible = True
                        m_CheckBoxes(idx).Visible = True
                    Next
                End If

                ' The preview is refreshed from the picture stored for the question; a missing
                ' path leaves it as it is, while none clears it.
                If Not MCQuizObj.Image(m_CurrentQuestion - 1).Path = Nothing Then
                    If Not VB.LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) = "none" Then
                        pbPreview.Image = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)
                        PanelHide.Visible = False
                    Else
                        pbPreview.Image = Nothing
                        CurrentPicture = Nothing
                        PanelHide.Visible = True
                    End If
                End If
            Catch
                MsgBox("There has unfortunately been an error which may cause a malfunction of the quiz." & vbNewLine & _
                "The error occurred in the Get Quiz Status routine at error point " & ModifyStatus & vbNewLine & "Please notify support@quiz-help.example if the error persists", MsgBoxStyle.OkOnly, "Multiple Choice Quiz Maker")
                Exit Sub
            End Try

MultiChoice:

            'Multi choice answers

            OddArray = True
            Try

                ' Error point 2: the edited texts are written straight into MCQuizObj. The correct
                ' answer becomes the Tag of the checked box, the last one if several are checked.
                ModifyStatus = "2"
                MCQuizObj.Question(m_CurrentQuestion - 1) = txtQuestion.Text
                MCQuizObj.QuizTitle = txtQuizTitle.Text
                For idx = 0 To m_Textfields.Length - 1
                    MCQuizObj.Answers(m_CurrentQuestion - 1, idx) = m_Textfields(idx).Text
                    If m_CheckBoxes(idx).Checked = True Then
                        MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) = m_CheckBoxes(idx).Tag
                    End If
                Next

                MCQuizObj.RemoveOrphanAnswers(m_CurrentQuestion - 1)

                ' After the loop idx equals the number of answer rows, so the remove button
                ' appears only with more than five rows and never in written-answer mode. Five
                ' rows is also the floor that RemoveAnswer and ResetAnswers keep. For example, six
                ' rows give idx 6 and a visible button.
                If idx <= 5 Then
                    RemoveAnswerButton.Visible = False
                Else
                    If WQA = False Then RemoveAnswerButton.Visible = True
                End If

                txtQuestion.Focus()
                txtQuestion.SelectionLength = 0

                ' Unlike the earlier refresh, an empty path here also clears the preview and shows
                ' PanelHide.
                If Not MCQuizObj.Image(m_CurrentQuestion - 1).Path = Nothing And Not VB.LCase(MCQuizObj.Image(m_CurrentQuestion - 1).Path) = "none" Then
                    pbPreview.Image = GetImageFromFile(MCQuizObj.Image(m_CurrentQuestion - 1).Path)
                    PanelHide.Visible = False
                Else
                    pbPreview.Image = Nothing
                    CurrentPicture = Nothing
                    PanelHide.Visible = True

                End If
            Catch
                MsgBox("There has unfortunately been an error which may cause a malfunction of the quiz." & vbNewLine & _
                "The error occurred in the Get Quiz Status routine at error point " & ModifyStatus & vbNewLine & "Please notify support@quiz-help.example if the error persists", MsgBoxStyle.OkOnly, "Multiple Choice Quiz Maker")
                Exit Sub
            End Try
            ' The save path ends here so it does not run into the NoSaveNecessary layout reset.
            Exit Sub

        End If

' Nothing is saved. Error point 3 restores the multiple choice layout and clears the preview only
' when the question has no stored picture.
NoSaveNecessary:
        Try

            ModifyStatus = "3"
            If MCQuizObj.Image(m_CurrentQuestion - 1).Path = Nothing Then
                pbPreview.Image = Nothing
                CurrentPicture = Nothing
                PanelHide.Visible = True
            End If
            For idx = Me.panAnswers.Controls.Count - 1 To 0 Step -1
                If Not IsNothing(Me.panAnswers.Controls(idx)) Then
                    If TypeOf (Me.panAnswers.Controls(idx)) Is Label Then
                        Me.panAnswers.Controls(idx).Visible = True
                    End If
                End If
            Next
            For idx = 1 To m_Textfields.Length - 1
                m_Textfields(idx).Visible = True
                m_CheckBoxes(idx).Visible = True
                ' While the second answer is empty, the first answer is unmarked and turned
                ' Tomato; rbNo_Click marks it again after calling this method. Both radio buttons
                ' are reset on every pass.
                If m_Textfields(1).Text = "" Then
                    m_CheckBoxes(0).Checked = False
                    m_CheckBoxes(0).BackColor = System.Drawing.Color.Tomato

                End If
                rbYes.Checked = False
                rbNo.Checked = True
            Next

            ' WQA is still False on this path, so only the row count decides, as in the save path.
            If idx <= 5 Then
                RemoveAnswerButton.Visible = False
            Else
                If WQA = False Then RemoveAnswerButton.Visible = True
            End If

        Catch
            MsgBox("There has unfortunately been an error which may cause a malfunction of the quiz." & vbNewLine & _
            "The error occurred in the Get Quiz Status routine at error point " & ModifyStatus & vbNewLine & "Please notify support@quiz-help.example if the error persists", MsgBoxStyle.OkOnly, "Multiple Choice Quiz Maker")
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Turns every answer's color to Tomato. Then, unless there are 0 or 5 rows, it removes the
    ''' last answer row from the panel and from both control arrays and shrinks the layout to match,
    ''' one row per call.
    ''' </summary>
    Private Sub ResetAnswers()

        Dim idx As Integer
        Dim TextHeight As Single
        Dim m_CheckBoxes2() As CheckBox

        Dim m_Textfields2() As RichTextBox
        Dim i As Integer

        For i = 0 To m_CheckBoxes.Length - 1
            m_CheckBoxes(i).BackColor = System.Drawing.Color.Tomato
        Next

        If m_ControlCount = 0 Or m_ControlCount = 5 Then Exit Sub
        i = m_ControlCount

        ' Controls of a row share its number as Tag, so matching m_ControlCount picks every
        ' control of the last row, and the label's height is kept to size the layout change. The
        ' loop runs backwards so removals do not shift the indexes still to be visited.
        For idx = Me.panAnswers.Controls.Count - 1 To 0 Step -1
            If Not IsNothing(Me.panAnswers.Controls(idx)) Then
                If Me.panAnswers.Controls(idx).Tag = i Then
                    If TypeOf (Me.panAnswers.Controls(idx)) Is Label Then
                        TextHeight = Me.panAnswers.Controls(idx).Height
                    End If
                    Me.panAnswers.Controls.Remove(Me.panAnswers.Controls(idx))
                End If
            End If
        Next
        ' Both arrays are copied into ones a single element shorter, which drops the last row's
        ' text box and checkbox. The checkbox array is sized from m_Textfields, so the two are
        ' expected to have equal length.
        ReDim m_Textfields2(UBound(m_Textfields, 1) - 1)
        ReDim m_CheckBoxes2(UBound(m_Textfields, 1) - 1)
        For idx = 0 To UBound(m_Textfields, 1) - 1
            m_Textfields2(idx) = m_Textfields(idx)
            m_CheckBoxes2(idx) = m_CheckBoxes(idx)
        Next
        m_Textfields = Nothing
        m_CheckBoxes = Nothing
        m_Textfields = m_Textfields2
        m_CheckBoxes = m_CheckBoxes2
        m_Textfields2 = Nothing
        m_CheckBoxes2 = Nothing

        ' After the count drops by one, the scroll area shrinks by the label height plus 17 and
        ' the positions for the next added row move up by the label height plus 16; a 20-pixel
        ' label gives 37 and 36.
        m_ControlCount = m_ControlCount - 1

        'This code adjusts the panel....
        m_AnswerPanelHeight = m_AnswerPanelHeight - (TextHeight + 16 + 1)
        Me.panAnswers.AutoScrollMinSize = New Size(0, m_AnswerPanelHeight)

        m_LocationLabel.Y = m_LocationLabel.Y - (TextHeight + 16)
        m_LocationTextBox.Y = m_LocationTextBox.Y - (TextHeight + 16)
        m_LocationCheckBox.Y = m_LocationCheckBox.Y - (TextHeight + 16)

    End Sub

    ''' <summary>
    ''' Switches to multiple choice, marks the first answer correct and saves through GetQuizStatus.
    ''' The mark is applied again afterwards because GetQuizStatus, when it saves nothing, unchecks
    ''' the first answer and colors it Tomato while the second answer is empty.
    ''' </summary>
    Private Sub rbNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNo.Click
        Dim i As Integer
        i = 0
        rbNo.Checked = True
        rbYes.Checked = False

        With Me.m_CheckBoxes(0)
            .Checked = True
            .BackColor = System.Drawing.Color.GreenYellow
        End With

        GetQuizStatus()


        With Me.m_CheckBoxes(0)
            .Checked = True
            .BackColor = System.Drawing.Color.GreenYellow
        End With
    End Sub

    ''' <summary>
    ''' CatchAll must accept the current question before written-answer mode is switched on and
    ''' saved. CInt turns its True into -1 and its False into 0.
    ''' </summary>
    Private Sub rbYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbYes.Click
        Dim i As Integer
        i = 0
        i = CInt(CatchAll())
        ' The click has already checked rbYes, so a refusal puts the choice back to No.
        If i = 0 Then rbNo.Checked = True : Exit Sub

        rbYes.Checked = True
        rbNo.Checked = False
        GetQuizStatus()

    End Sub

    ''' <summary>
    ''' The remove button drops the last answer row.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAnswerButton.Click
        RemoveAnswer()
    End Sub

    ''' <summary>
    ''' Drops the last three characters of the startup folder path and appends \bin. It then passes
    ''' the Projects\FTPBin folder there, and a temp.mht file inside it, to
    ''' MHTMLSupport.sCreateMHTMLFile.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim basedir As String
        Dim ftpdir As String
        Dim projdir As String
        Dim projdex As String
        basedir = Application.StartupPath
        basedir = basedir.Substring(0, basedir.Length - 3)
        projdir = basedir & "\bin"
        ftpdir = projdir & "\Projects\FTPBin"
        projdex = projdir & "\Projects\FTPBin\temp.mht"
        MHTMLSupport.sCreateMHTMLFile(ftpdir, projdex)

    End Sub


    ''' <summary>
    ''' Sets view type 2 and save option 0; since DataBaseSaveOption is set False first, ClassicView
    ''' is what runs.
    ''' </summary>
    Private Sub mnuISave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuISave.Click
        ViewType = 2
        SaveOption = 0


        DataBaseSaveOption = False


        If DataBaseSaveOption = True And DataBaseUserName = "myusername" Then
            If LangChoiceInterface = "de" Then
                Call MsgBox("Der QRM-Databasename ist ungültig, bitte überprüfen Sie Ihren Eintrag!")
            Else
                Call MsgBox("The QRM Data Base name is not valid, please check your entry!")
            End If
        Else
            ClassicView()

        End If


    End Sub

    Private Sub rbYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbYes.CheckedChanged

    End Sub


    ''' <summary>
    ''' Removes the last answer row once it has been emptied and saved, moving the correct-answer
    ''' mark and any *C* multi-answer marker off it, then saves again with one row fewer. It does
    ''' nothing at 0 or 5 rows.
    ''' </summary>
    Private Sub RemoveAnswer()

        Dim idx As Integer
        Dim tempq As Integer
        Dim TextHeight As Single

        Dim m_CheckBoxes2() As CheckBox
        Dim m_Textfields2() As RichTextBox

        If m_ControlCount = 0 Or m_ControlCount = 5 Then Exit Sub

        ' tempq keeps the row number whose controls are removed from the panel further down,
        ' because m_ControlCount is lowered only after that.
        tempq = m_ControlCount

        'Checking for empty string problems...
        m_Textfields(UBound(m_Textfields)).Text = ""

        ' The last answer is blanked before this save, so the stored answer for that row is empty
        ' before the row goes.
        GetQuizStatus()
        'Check properties...
        If m_CheckBoxes(m_ControlCount - 1).Checked Then
            MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) = 1
            m_CheckBoxes(MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) - 1).Checked = True

        End If

        ' For a question with several correct answers, the *C* marker is taken out of the removed
        ' row's tip. MultiAnswers then stays True only if another tip still carries it.
        If MultiAnswers(m_CurrentQuestion - 1) = True Then
            AnsTips(m_ControlCount - 1, m_CurrentQuestion - 1) = Replace(AnsTips(m_ControlCount - 1, m_CurrentQuestion - 1), "*C*", "")
            MultiAnswers(m_CurrentQuestion - 1) = False
            For idx = 0 To m_ControlCount - 1
                If InStr(AnsTips(idx, m_CurrentQuestion - 1), "*C*") <> 0 Then MultiAnswers(m_CurrentQuestion - 1) = True
            Next
        End If

        ' As in ResetAnswers, the row's controls are found by Tag and removed backwards, and the
        ' arrays are then shortened by one.
        For idx = Me.panAnswers.Controls.Count - 1 To 0 Step -1
            If Not IsNothing(Me.panAnswers.Controls(idx)) Then
                If Me.panAnswers.Controls(idx).Tag = tempq Then
                    If TypeOf (Me.panAnswers.Controls(idx)) Is Label Then
                        TextHeight = Me.panAnswers.Controls(idx).Height
                    End If
                    Me.panAnswers.Controls.Remove(Me.panAnswers.Controls(idx))
                End If
            End If
        Next

        ReDim m_Textfields2(UBound(m_Textfields, 1) - 1)
        ReDim m_CheckBoxes2(UBound(m_Textfields, 1) - 1)
        For idx = 0 To UBound(m_Textfields, 1) - 1
            m_Textfields2(idx) = m_Textfields(idx)
            m_CheckBoxes2(idx) = m_CheckBoxes(idx)

        Next
        m_Textfields = Nothing
        m_CheckBoxes = Nothing


        m_Textfields = m_Textfields2
        m_CheckBoxes = m_CheckBoxes2
        m_Textfields2 = Nothing
        m_CheckBoxes2 = Nothing
        m_ControlCount = m_ControlCount - 1
        'This code adjusts the panel....
        m_AnswerPanelHeight = m_AnswerPanelHeight - (TextHeight + 16 + 1)
        Me.panAnswers.AutoScrollMinSize = New Size(0, m_AnswerPanelHeight)

        m_LocationLabel.Y = m_LocationLabel.Y - (TextHeight + 16)
        m_LocationTextBox.Y = m_LocationTextBox.Y - (TextHeight + 16)
        m_LocationCheckBox.Y = m_LocationCheckBox.Y - (TextHeight + 16)
        ' The question is saved again with the reduced set of rows, which also settles the remove
        ' button's visibility.
        GetQuizStatus()


    End Sub

    ''' <summary>
    ''' Sets both language choices to English and applies English texts: a double-click tooltip on
    ''' every answer field and the question field, plus the save-to-file menu and image button
    ''' captions.
    ''' </summary>
    Private Sub ChangeInterface()
        Dim ttext As String
        Dim Langguage As String

        Langguage = ""
        ttext = "en"
        LangChoiceInterface = "en"
        LangChoiceQuiz = "en"
        Dim ToolTip1 As New ToolTip
        Dim i As Integer 'Control Counter


        ' The ToolTip is newly created here, so RemoveAll starts it empty. One instance serves
        ' every field, and its delays are in milliseconds.
        ToolTip1.RemoveAll()
        For i = 0 To UBound(m_Textfields)
            With ToolTip1
                .AutoPopDelay = 5000
                .InitialDelay = 500
                .ReshowDelay = 500
                .ShowAlways = True

                'Set up the ToolTip text for the Object.
                ttext = "Double left mouseclick for a bigger textbox"
                .SetToolTip(Me.m_Textfields(i), ttext)
            End With

        Next

        ttext = "Double left mouseclick for a bigger textbox"
        ToolTip1.SetToolTip(Me.txtQuestion, ttext)

        MenuItem14.Text = "Allow save results to file option?"
        mnuISaveToFileYes.Text = "Yes"
        mnuISaveToFileNo.Text = "No"
        MnuISaveToFileAbout.Text = "About"
        Button1.Text = "Insert image"

    End Sub

End Class
