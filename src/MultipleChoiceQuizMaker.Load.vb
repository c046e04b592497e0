' Sets up and tears down the quiz authoring form. On load it resets the submit-result settings and
' menu checks, creates a new quiz object and builds five answer rows. On closing it writes window,
' quiz and menu preferences back to My.Settings. AddAnswer stacks each row (label, rich text box,
' button-style check box) in the scrolling answer panel by advancing shared position and height
' fields, and appends the box and check box to m_Textfields and m_CheckBoxes.
' SetCheckAnswerButtons makes the check boxes behave as a single-choice group, and text or check
' changes mark the quiz modified except during startup.
Imports SearchableControls
Imports System.Web
Imports MC_Exam_Maker_Suite.WebBrowsre


Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm

    Private Sub MultipleChoiceQuizMaker_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' NetworkChange events are shared, so these handlers stay attached after the form closes
        ' unless they are removed here.
        RemoveHandler System.Net.NetworkInformation.NetworkChange.NetworkAvailabilityChanged, netAvailHandler
        RemoveHandler System.Net.NetworkInformation.NetworkChange.NetworkAddressChanged, addressChangeHandler

    End Sub

    Private Sub MultipleChoiceQuizMaker_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'save user preference settings...

            My.Settings.AuthoringColor = Me.BackColor
            ' Size and location are stored only in the normal window state, so closing while
            ' maximized or minimized keeps the last restored bounds.
            If Me.WindowState = FormWindowState.Maximized Then
            ElseIf Me.WindowState = FormWindowState.Minimized Then
            Else
                My.Settings.MultipleChoiceQuizMakerSize = Me.Size
                My.Settings.MultipleChoiceQuizMakerLocation = Me.Location
            End If

            My.Settings.BackgroundColor = MCQuizObj.BackgroundColour
            My.Settings.BackgroundImage = MCQuizObj.BackgroundImage
            My.Settings.SoundOne = MCQuizObj.SoundOne
            My.Settings.SoundTwo = MCQuizObj.SoundTwo
            If mnuIShowCorrectAnswerYes.Checked Then
                My.Settings.ShowCorrectAnswer = True
            Else
                My.Settings.ShowCorrectAnswer = False
            End If
            My.Settings.browserConfiguration = MCQuizObj.BrowserWindow
            ' Single page stores 1 and single question stores 2; if both are checked, 2 wins
            ' because it is assigned last, and if neither is checked the stored value is
            ' unchanged.
            If mnuISinglePage.Checked Then
                My.Settings.quizType = 1
            End If
            If mnuISingleQuestion.Checked Then
                My.Settings.quizType = 2
            End If

            My.Settings.Save()
        Catch ex As Exception
            ' A save failure is only reported, and the closing steps below still run.
            MsgBox("There was a problem saving your settings.", MsgBoxStyle.Critical, "Save Error...")
        End Try
        ' A registered user closing with NewQuizStart at 0 ends the whole application; otherwise a
        ' zero flag calls ControlForm.FunctionTwo, and the flag is reset to 0 afterwards.
        If RegisteredUser = True And NewQuizStart = 0 Then
            End
        End If
        If NewQuizStart = 0 Then ControlForm.FunctionTwo()
        NewQuizStart = 0
    End Sub

    Private Sub MultipleChoiceQuizMaker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub MultipleChoiceQuizMaker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The update check runs only on the first qualifying load, because the reminder flag is
        ' cleared right after.
        If (ShowAutoUpdateReminder = True) And My.Settings.ShowUpdateMessage AndAlso RegisteredUser = True Then
            UpdateNetworkInfo()
            ShowAutoUpdateReminder = False
        End If

        My.Settings.QuizTitle = "Unknown"
        My.Settings.Save()
        ' Both submit menu items start checked, and are cleared only when SubmitResultsOptions is
        ' 0, which also clears the database and CGI flags and the stored LocalHost, QRM and CGI
        ' settings.
        mnuIIncludeSubmitOption.Checked = True
        mnuISetEMailAddress.Checked = True
        If My.Settings.SubmitResultsOptions = 0 Then
            mnuIIncludeSubmitOption.Checked = False
            mnuISetEMailAddress.Checked = False
            MenuISubmitCGI.Checked = False
            mnuIRemoveSubmitOption.Checked = True
            DataBaseSaveOption = False
            CGIMailerSet = False
            My.Settings.SubmitResultsOptions = 0
            My.Settings.LocalHostSet = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QuizTitle = "Unknown"
            My.Settings.Save()
        End If

        QuizRestoreName = ""


        ' When SubmitResultsOptions was 0, LocalHostSet has just been set to False, so this branch
        ' runs only for an earlier saved local-host choice.
        If (My.Settings.LocalHostSet = True) Then
            mnuIIncludeSubmitOption.Checked = True
            mnuISetEMailAddress.Checked = False
            MenuISubmitCGI.Checked = False
            mnuIRemoveSubmitOption.Checked = False
        End If
        NotYet = False
        MCQuizObj = New clsMCQuiz()
        ' Labels start at x=5 and text boxes at x=110, both at y=0; each AddAnswer call moves
        ' their Y down one row.
        m_LocationLabel = New Point(5, 0)
        m_LocationTextBox = New Point(110, 0)
        ' Five rows are built at load; a sixth and seventh can only come through AddAnswerButton.
        AddAnswer()
        AddAnswer()
        AddAnswer()
        AddAnswer()
        AddAnswer()
        Me.Visible = False
        Me.oldSize = Me.Height
        Me.newSize = Me.Height
        ChangeInterface()
        m_CurrentQuestion = 1
        LblQuestionNumber.Text = CStr(m_CurrentQuestion)
        ' QuizModified ignores changes while isStartup is True, so the flag is cleared once the
        ' initial controls exist.
        Me.isStartup = False
        Dim tempText As String = ""
        NotYet = True
        GetMenuSettings()
        AddHandler txtQuestion.DoubleClick, AddressOf TextChangeDoubleClickHandler
        FinalResize()
        ' This needs m_Textfields(0), which exists only because AddAnswer ran above; the panel is
        ' sized to eight answer-box heights.
        panAnswers.Height = (m_Textfields(0).Height * 8)
    End Sub

    '-----------------------------------
    'Purpose: Dynamicly add a complete set of controls for a new answer
    'Date:    01-01-2006
    '-----------------------------------
    Private Sub AddAnswer()
        Dim AP As Point = panAnswers.AutoScrollPosition

        ' The count is raised before the limit test, so an eighth call makes it 8 and the else
        ' branch sets it back to 7.
        m_ControlCount = m_ControlCount + 1
        If m_ControlCount <= 7 Then

            ' The remove button appears once there are more than five rows.
            If m_ControlCount > 5 Then
                RemoveAnswerButton.Visible = True
            End If

            With panAnswers
                ' Scrolling back to the top makes the tracked Y positions line up with the panel's
                ' unscrolled coordinates when the new controls are placed.
                .AutoScrollPosition = New Point(0, 0)
                Dim txtAnswer As New RichTextBox
                Dim LblReference As New Label
                LblReference.Text = "Answer " & m_ControlCount & ":"

                LblReference.Name = "lblAnswer_" & m_ControlCount
                LblReference.Location = New Point(m_LocationLabel.X, m_LocationLabel.Y + 8)
                LblReference.Size = New Size(100, LblReference.Height)
                LblReference.Font = LblQuizNameDesc.Font
                LblReference.Tag = m_ControlCount
                Dim g As Graphics = Me.CreateGraphics()
                ' At other DPI settings the label font shrinks 0.1 point per DPI above 96; at 120
                ' DPI it is 2.4 points smaller, and below 96 DPI it grows.
                If g.DpiX <> 96 Then
                    LblReference.Font = New System.Drawing.Font(LblQuizNameDesc.Font.Name, LblQuizNameDesc.Font.SizeInPoints - CSng(0.1 * (g.DpiX - 96)), LblQuizNameDesc.Font.Style)

                Else
                    LblReference.Font = LblQuizNameDesc.Font
                End If
                g.Dispose()

                ' With a label height of 23, the scroll minimum grows by 40 per row while labels
                ' and text boxes move down 39.
                m_AnswerPanelHeight = m_AnswerPanelHeight + (LblReference.Height + 16 + 1)
                .AutoScrollMinSize = New Size(0, m_AnswerPanelHeight)

                .Controls.Add(LblReference)

                m_LocationLabel.Y = m_LocationLabel.Y + (LblReference.Height + 16)
                txtAnswer.Text = ""
                txtAnswer.Name = "txtAnswer_" & m_ControlCount
                txtAnswer.Location = New Point(m_LocationTextBox.X, m_LocationTextBox.Y)
                ' The text box is the panel width minus 170, or minus 187 when the content is
                ' taller than the panel and a vertical scrollbar takes space.
                Dim iWidth As Integer = 170
                If .AutoScrollMinSize.Height > .Height Then
                    iWidth = 187
                End If
                txtAnswer.Size = New Size(.Width - iWidth, CHARS_PER_LINE)
                ' Each call adds one slot, so row n's box sits at index n-1 as long as the arrays
                ' start empty.
                If IsNothing(m_Textfields) Then
                    ReDim m_Textfields(0)
                Else
                    ReDim Preserve m_Textfields(UBound(m_Textfields) + 1)
                End If
                m_Textfields(UBound(m_Textfields)) = txtAnswer
                .Controls.Add(txtAnswer)
                txtAnswer.Tag = m_ControlCount
                txtAnswer.Font = txtQuizTitle.Font
                m_LocationTextBox.Y = m_LocationTextBox.Y + (LblReference.Height + 16)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                Dim ckbAnswer As New CheckBox
                ckbAnswer.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                iWidth = 50
                ' From the sixth row on, the check box gets 2 extra pixels down, which makes up
                ' for its smaller 14-pixel step per row.
                If m_ControlCount > 5 Then
                    m_LocationCheckBox.Y = m_LocationCheckBox.Y + 2
                End If
                If .AutoScrollMinSize.Height > .Height Then
                    iWidth = 67
                End If
                ckbAnswer.Text = ""
                ckbAnswer.Name = "ckbAnswer_" & m_ControlCount
                ' The check box is placed relative to the right edge (width minus 50, or 67 with a
                ' scrollbar) and anchored right so it follows resizing.
                ckbAnswer.Location = New Point((.Width) - iWidth, m_LocationCheckBox.Y + 10)
                ckbAnswer.Size = New Size(18, 18)
                ckbAnswer.Appearance = Appearance.Button
                ' Row 1 starts as the correct answer, green and checked; every other row starts
                ' red.
                If m_ControlCount = 1 Then
                    ckbAnswer.BackColor = Color.GreenYellow
                    ckbAnswer.Checked = True
                Else
                    ckbAnswer.BackColor = Color.Tomato
                End If

                txtAnswer.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ckbAnswer.Tag = m_ControlCount
                If IsNothing(m_CheckBoxes) Then
                    ReDim m_CheckBoxes(0)
                Else
                    ReDim Preserve m_CheckBoxes(UBound(m_CheckBoxes) + 1)
                End If
                m_CheckBoxes(UBound(m_CheckBoxes)) = ckbAnswer
                .Controls.Add(ckbAnswer)

                m_LocationCheckBox.Y = m_LocationCheckBox.Y + (LblReference.Height + 14)

                AddHandler txtAnswer.DoubleClick, AddressOf TextChangeDoubleClickHandler
                AddHandler txtAnswer.TextChanged, AddressOf TextChangeHandlerHandler
                AddHandler ckbAnswer.CheckedChanged, AddressOf SetCheckAnswerButtons

            End With

        Else
            m_ControlCount = 7
            MsgBox("You've reached the maximum of " & 7 & " possible answer for this question.", MsgBoxStyle.OkOnly, Me.Text)
        End If
    End Sub

    Private Sub SetCheckAnswerButtons(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This static counter guards against re-entry: unchecking the other boxes raises
        ' CheckedChanged again, and those nested calls see a count above 1 and exit before
        ' resetting it, so only the outer call clears it.
        Static ControlsCheckAnswers As Integer
        Dim sckbName As String
        If TypeOf sender Is CheckBox Then
            ControlsCheckAnswers = ControlsCheckAnswers + 1
            If ControlsCheckAnswers > 1 Then
                Exit Sub
            Else
                Dim cb As CheckBox
                cb = CType(sender, CheckBox)
                sckbName = cb.Name
                cb.BackColor = Color.GreenYellow
                ' The clicked box is forced back to checked, so clicking the selected answer
                ' cannot leave every box unchecked.
                cb.Checked = True
                QuizModified()
                For Each cntrl As Control In panAnswers.Controls
                    If TypeOf cntrl Is CheckBox Then
                        Dim ctrl As CheckBox
                        ctrl = CType(cntrl, CheckBox)
                        If sckbName <> ctrl.Name Then
                            ctrl.Checked = False
                            ctrl.BackColor = Color.Tomato
                        End If
                    End If
                Next
            End If
        End If
        ControlsCheckAnswers = 0
        Try
            ' For a multi-answer question, each check box is matched by position with AnsTips for
            ' the current question, and boxes whose tip contains "*C*" turn dark olive unless they
            ' are the sender; any exception here is ignored.
            If (MultiAnswers(m_CurrentQuestion - 1) = True) Then
                Dim ctr As Integer = 0
                Dim sckb As CheckBox
                sckb = CType(sender, CheckBox)
                sckbName = sckb.Name
                For Each cont As Control In panAnswers.Controls
                    If TypeOf cont Is CheckBox Then

                        ' ctr counts only check boxes, in the order of the panel's Controls
                        ' collection, so it matches AnsTips only while that order follows the
                        ' rows.
                        If InStr(AnsTips(ctr, m_CurrentQuestion - 1), "*C*") <> 0 Then
                            Dim ctrl As CheckBox
                            ctrl = CType(cont, CheckBox)
                            If sckbName <> ctrl.Name Then
                                ctrl.BackColor = Color.DarkOliveGreen
                            End If
                        End If
                        ctr += 1
                    End If
                Next
            End If
        Catch
        End Try
    End Sub

    Private Sub QuizModified()
        ' Changes made while the form is starting up do not mark the quiz as modified.
        If Me.isStartup Then Exit Sub
        MCQuizObj.QuizModified = True
    End Sub

    '-----------------------------------
    'Purpose: Handle text changes
    'Date:    01-01-2006
    '-----------------------------------
    Private Sub TextChangeHandlerHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only RichTextBox senders mark the quiz as modified; other senders are ignored.
        If TypeOf sender Is RichTextBox Then
            Dim rtb As RichTextBox
            rtb = CType(sender, RichTextBox)

            Console.WriteLine(rtb.Text)

            QuizModified()
        End If
    End Sub


    '-----------------------------------
    'Purpose: Handle mnuIAddAnswer_Click
    'Date:    01-01-2006
    '-----------------------------------
    Public Overrides Sub AddAnswerButton()
        '-----------------------------------
        'Purpose: Adds another answer textfield and connected checkboxfield
        'Date:    01-01-2006
        '-----------------------------------
        If rbYes.Checked Then
            ' With rbYes checked, no answers can be added.
            Exit Sub
        End If
        ' Any empty answer box stops the add and shows a message, so a new row appears only when
        ' all existing answers have text; AddAnswer itself enforces the seven-row limit.
        For i As Integer = 0 To m_Textfields.Length - 1
            If m_Textfields(i).Text = "" Then
                Dim dlg As MessageFormOK
                dlg = New MessageFormOK
                Dim msg As String = "Please complete the previous answers first!"

                dlg.Label1.Text = msg
                dlg.ShowDialog()
                Exit Sub
            End If
        Next
        m_ControlCount = m_ControlCount
        AddAnswer()
    End Sub

End Class
