' Menu handlers of the quiz maker form open dialogs for candidate data collection, general
' information, language editing, timeout, quiz font, Unicode, image border and Save As.
' ClassicView is the central routine. It saves a group of quiz and settings values in locals and
' forces fixed values in their place. It then validates the quiz, optionally shows the
' ClassicSaver dialog and calls SaveQuizButton. Every path ends at the RestoreSettings label,
' which writes the saved values back. Dialogs report acceptance through the shared FeedBack flag,
' which handlers test after ShowDialog and reset to False before carrying on.
Imports System.Web.HttpUtility
Imports System.Threading
Imports System.Management

Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm

    '*************************************************************
    'A U T H O R        E N D         U S E R    D A T A    P A G E
    '*************************************************************

    Private Sub MnuDataCollection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataCollection.Click
        ' The empty Catch below swallows any exception, so a failure anywhere in this loop just
        ' ends the handler.
        Try
            Dim DataSelection As New FrmLogo
            ' The dialog is shown again on each pass until it is declined or an acceptable
            ' combination is chosen.
            Do
                DataSelection.CheckBox1.Visible = True
                DataSelection.CheckBox2.Visible = False
                DataSelection.CheckBox3.Visible = False
                DataSelection.Button2.Visible = False
                DataSelection.Button3.Visible = True
                DataSelection.Label9.Visible = False
                DataSelection.Label3.Text = "Please decide what you would like to know about the test candidate. The caption and category headings can be edited to suit your needs."
                DataSelection.Label3.Visible = True
                DataSelection.ShowDialog()
                ' FeedBack left False by the dialog ends the handler at once, without checking the
                ' radio buttons.
                If FeedBack = False Then
                    Exit Sub
                Else
                    FeedBack = False
                    ' The seven buttons tested are every third one from 3 to 21. Only when all
                    ' seven are checked does the author get a message and see the dialog again.
                    If DataSelection.RadioButton3.Checked = True And _
                    DataSelection.RadioButton6.Checked = True And _
                    DataSelection.RadioButton9.Checked = True And _
                    DataSelection.RadioButton12.Checked = True And _
                    DataSelection.RadioButton15.Checked = True And _
                    DataSelection.RadioButton18.Checked = True And _
                    DataSelection.RadioButton21.Checked = True Then
                        MsgBox("Please check at least one of the choices!")
                    Else
                        ' Any other combination of the seven buttons leaves the loop.
                        Exit Do
                    End If
                End If
            Loop
        Catch
            ' just in case this doesn't work
        End Try
    End Sub

    Private Sub MnuDataInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDataInformation.Click
        Dim Test As New FormGeneral

        Test.ShowDialog()
        ' Nothing else happens after this dialog; the flag is only cleared so the next dialog
        ' starts from False.
        If FeedBack = False Then
            Exit Sub
        Else
            FeedBack = False

        End If
    End Sub


    ''' <summary>
    ''' The dialog is shown modally and its result is not examined.
    ''' </summary>
    Private Sub MnuEditLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEditLanguage.Click
        Dim TestForm As New ScreenEditForm1
        TestForm.ShowDialog()
    End Sub

    '****************************************************************
    'S I G L E   PA G E   S A V E   A S    H T M L    F I L E    D I S K
    '****************************************************************

    Public Overrides Sub ClassicView()
        Dim Spare As String = ""
        ' RegStart is held as a string here and converted back with CInt after RestoreSettings.
        Dim AllowHintButtonComments As String = CStr(My.Settings.RegStart)
        ' QRM keeps the original submit option so the restore step can tell whether it was 4.
        Dim QRM As Object = My.Settings.SubmitResultsOptions
        ' Option 4 or a set LocalHostSet is switched to option 1 with the e-mail menu item
        ' checked, and saved at once.
        If My.Settings.SubmitResultsOptions = 4 Or My.Settings.LocalHostSet = True Then
            My.Settings.SubmitResultsOptions = 1
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = True
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If

        'Set the main form controls to the correct settings
        Dim UnicodeSet = UnicodeEnabled
        ' From here each value is copied to a local and then overridden. The matching assignments
        ' after RestoreSettings put the originals back once the save has run.
        Dim RestrictStatus = MCQuizObj.RestrictAccess
        MCQuizObj.RestrictAccess = False
        Dim EmailSet = My.Settings.EmailWarningHide
        EmailWarningHide = False
        My.Settings.EmailWarningHide = False
        Dim QuizCloseButtonHide = QuizCloseButton
        QuizCloseButton = True
        Dim MultiGuessControlModus = MCQuizObj.QuizFeedback
        MCQuizObj.QuizFeedback = True
        Dim ShowAnsStatus = MCQuizObj.ShowCorrectAnswer
        MCQuizObj.ShowCorrectAnswer = True
        mnuIShowCorrectAnswerYes.Checked = True
        mnuIShowCorrectAnswerNo.Checked = False
        Dim ScoreCalcButtonSet = RemoveCalculateResultsButton
        RemoveCalculateResultsButton = False
        Dim HintButtonSet = HideQuestionHints
        HideQuestionHints = False
        Dim ScoreEndSet = scoreEnd
        scoreEnd = False
        Dim TimeOutSet = MCQuizObj.Timeout
        MCQuizObj.Timeout = False
        Dim ColourChangeSet = MCQuizObj.ColourChangeOption
        MCQuizObj.ColourChangeOption = False
        Dim BackgroundColour1 = MCQuizObj.BackgroundColour
        MCQuizObj.BackgroundColour = "silver"
        Dim AllowContinue = My.Settings.AllowContinue
        My.Settings.AllowContinue = True
        Dim BackgroundImage1 As String = MCQuizObj.BackgroundImage
        ' The background image is also written to My.Settings and saved, so the forced image is in
        ' effect during the save.
        MCQuizObj.BackgroundImage = "Resources/Images/bkground25.gif"
        My.Settings.BackgroundImage = MCQuizObj.BackgroundImage
        My.Settings.Save()
        'End of quiz settings changes


        Dim m_Language = LangChoiceQuiz
        ' The quiz language is forced to "en" for the save and restored from m_Language at the
        ' end.
        LangChoiceQuiz = "en"
        My.Settings.LangChoiceQuiz = LangChoiceQuiz

        'The following ensures that all the quiz colours are maintained
        'if the quiz is saved as part of a non-classic quiz mode such as questions on separate pages etc.
        Dim N1 = My.Settings.answerMarker1
        Dim N2 = My.Settings.answerMarker2
        Dim N3 = My.Settings.answerMarker3
        Dim N4 = My.Settings.answerMarker4
        Dim N5 = My.Settings.answerMarker5
        Dim N6 = My.Settings.answerMarker6
        Dim N7 = My.Settings.answerMarker7
        Dim N8 = My.Settings.answerMarker8
        Dim N9 = My.Settings.AnswerDesignation
        Dim qwerty = My.Settings.AnswerMarker

        ' No stored question and an empty question box mean there is nothing to save. The reply to
        ' the OK/Cancel box is not examined, and both buttons lead to the restore step.
        If IsNothing(MCQuizObj.m_Question) And txtQuestion.Text = "" Then
            MsgBox("Please complete at least one question/answer set first!" & vbCrLf & "Alternatively, you can use 'Open Quiz' to load one of the quizzes contained in your 'My Quizzes' folder", MsgBoxStyle.OkCancel, "MC Exam Maker")
            GoTo RestoreSettings
        ElseIf MCQuizObj.Count = 0 And txtQuestion.Text = "" Then
            ReleaseMe = False
            GoTo RestoreSettings
        End If

        ' Only on the first question does CatchAll decide whether to go on; a False result aborts
        ' the save.
        If m_CurrentQuestion = 1 Then
            ReleaseMe = CatchAll()
            If ReleaseMe = False Then
                ReleaseMe = False
                GoTo RestoreSettings
            Else
                ReleaseMe = True
            End If
        End If

        ' Any path that gets here proceeds with ReleaseMe set to True.
        ReleaseMe = True
        ' Double quotes in the title become single quotes. For example, My "Best" Quiz becomes My
        ' 'Best' Quiz.
        txtQuizTitle.Text = Replace(txtQuizTitle.Text, """", "'")


        ' Any result other than "ok" is shown to the author as the missing file's name.
        Dim Temp As String = MCQuizObj.CheckFilesPresent

        If Temp <> "ok" Then
            Dim Selection = MsgBox("The following file which is referenced in your quiz is missing!" & vbCrLf & vbCrLf & _
            Temp & vbCrLf & _
            vbCrLf & "This could cause a malfunction. It is strongly recommended that you either include the file or remove the reference to it in your quiz." & _
            vbCrLf & "Continue nevertheless?", MsgBoxStyle.YesNo, "MC Exam Maker")
            ' No means the author declined to continue with a
            ' missing file.
            If Selection = MsgBoxResult.No Then
                ReleaseMe = False
                GoTo RestoreSettings
            End If
        End If

        ' CurrentQuizObject is set to MCQuizObj before GetQuizStatus runs and the save begins.
        CurrentQuizObject = MCQuizObj

        GetQuizStatus()
        m_ProgramType = ProgramType.Classic
        SQClassic = True

        Try
            FeedBack = False
            ' ViewType 1 or 4 skips the ClassicSaver dialog. Save As sets ViewType to 2, so that
            ' path always shows it.
            If ViewType <> 1 AndAlso ViewType <> 4 Then

                Dim TestForm5 As New ClassicSaver
                TestForm5.ShowDialog()
                If FeedBack = False Then
                    GoTo RestoreSettings
                Else
                    ' SaveOption 3 turns Unicode on for this save only; UnicodeSet restores the
                    ' original value afterwards.
                    If SaveOption = 3 Then
                        UnicodeEnabled = True
                    End If
                End If
            End If
            FeedBack = False
            SQClassic = True
            ' SQClassic stays True only around SaveQuizButton and is cleared again just after it.
            SaveQuizButton()

            SQClassic = False
            ' SaveOption is cleared so the next save starts without a leftover choice.
            SaveOption = Nothing

        Catch
        End Try

' Every early exit above jumps here, as do normal completion and a caught exception, so the forced
' values are always reverted.
RestoreSettings:
        SQClassic = False
        UnicodeEnabled = UnicodeSet
        MCQuizObj.RestrictAccess = RestrictStatus
        ' The submit settings are put back only when the original option was 4. If the original
        ' option was not 4 but LocalHostSet was True, they stay at option 1.
        If QRM = 4 Then
            My.Settings.SubmitResultsOptions = 4
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = True
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = True
        End If
        My.Settings.EmailWarningHide = EmailSet
        EmailWarningHide = My.Settings.EmailWarningHide
        QuizCloseButton = QuizCloseButtonHide
        MCQuizObj.QuizFeedback = MultiGuessControlModus
        MCQuizObj.ShowCorrectAnswer = ShowAnsStatus
        ' The two menu checks are rebuilt from the restored ShowCorrectAnswer value, so they stay
        ' mutually exclusive.
        If ShowAnsStatus = True Then
            mnuIShowCorrectAnswerYes.Checked = True
            mnuIShowCorrectAnswerNo.Checked = False
        Else
            mnuIShowCorrectAnswerYes.Checked = False
            mnuIShowCorrectAnswerNo.Checked = True
        End If
        RemoveCalculateResultsButton = ScoreCalcButtonSet
        HideQuestionHints = HintButtonSet
        scoreEnd = ScoreEndSet
        MCQuizObj.ColourChangeOption = ColourChangeSet
        MCQuizObj.BackgroundColour = BackgroundColour1
        My.Settings.AllowContinue = AllowContinue
        MCQuizObj.Timeout = TimeOutSet
        'End of quiz settings changes

        'End of sections to make quiz available for testing
        My.Settings.RegStart = CInt(AllowHintButtonComments)
        ' The image is restored on both the quiz object and My.Settings, undoing the save made
        ' before validation.
        MCQuizObj.BackgroundImage = BackgroundImage1
        My.Settings.BackgroundImage = BackgroundImage1
        My.Settings.answerMarker1 = N1
        My.Settings.answerMarker2 = N2
        My.Settings.answerMarker3 = N3
        My.Settings.answerMarker4 = N4
        My.Settings.answerMarker5 = N5
        My.Settings.answerMarker6 = N6
        My.Settings.answerMarker7 = N7
        My.Settings.answerMarker8 = N8
        My.Settings.AnswerDesignation = N9
        My.Settings.AnswerMarker = qwerty
        LangChoiceQuiz = m_Language
        My.Settings.LangChoiceQuiz = LangChoiceQuiz
        ' A single Save persists all the restored settings values.
        My.Settings.Save()
    End Sub

    '*******************************
    'M E N U I T E M    Q U I Z    I M P O R T
    '*******************************

    Private Sub MenuIQuizImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIQuizImport.Click

    End Sub
    '*******************************************************
    'M E N U I T E M    Q U I Z    F O N T    P R O P E R T I E S
    '*******************************************************
    Private Sub MenuItemFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFont.Click
        Dim FD1 As New FontDialog
        ' The dialog starts from the quiz's stored font name and size.
        Dim FontO As New System.Drawing.Font(MCQuizObj.FontType, MCQuizObj.FontSize)
        Dim FontC As New System.Drawing.ColorConverter
        ' ColorConverter parses the stored name, for example "black". ColorTranslator.ToHtml gives
        ' back a known name, or "#RRGGBB" such as "#336699" for other colours.
        Dim FCOL As System.Drawing.Color = FontC.ConvertFromString(MCQuizObj.FontColour)
        Dim Result As DialogResult
        With FD1
            .ShowColor = True
            .Color = FCOL
            .ScriptsOnly = False
            .Font = FontO
            ' The dialog only offers sizes from 8 to 20 points.
            .MaxSize = 20
            .MinSize = 8
            .FontMustExist = True
        End With
        Result = FD1.ShowDialog
        ' Cancel or None leaves the quiz and settings unchanged.
        If Result = DialogResult.Cancel Then
            FD1 = Nothing
            Exit Sub
        ElseIf Result = DialogResult.None Then
            FD1 = Nothing
            Exit Sub
        End If
        MCQuizObj.FontColour = System.Drawing.ColorTranslator.ToHtml(FD1.Color)
        My.Settings.FontColour = System.Drawing.ColorTranslator.ToHtml(FD1.Color)
        ' CInt rounds fractional sizes to the nearest even integer on ties. For example, 10.5
        ' becomes 10 and 11.5 becomes 12.
        MCQuizObj.FontSize = CInt(FD1.Font.Size)
        MCQuizObj.FontType = FD1.Font.Name
        ' A bold font sets PartialMatching on both the quiz object and My.Settings, and a non-bold
        ' font clears it.
        If FD1.Font.Bold = True Then
            MCQuizObj.PartialMatching = True
            My.Settings.PartialMatching = True
        Else
            MCQuizObj.PartialMatching = False
            My.Settings.PartialMatching = False
        End If
        ' Italic maps to the Boolean FontStyle on the quiz object only; it is not written to
        ' settings.
        If FD1.Font.Italic = True Then
            MCQuizObj.FontStyle = True
        Else
            MCQuizObj.FontStyle = False
        End If
        ' The colour, size, full Font object and font name are each saved as separate settings.
        My.Settings.quizFontColor = FD1.Color
        My.Settings.quizFontSize = CInt(FD1.Font.Size)
        My.Settings.newQuizFontType = FD1.Font
        My.Settings.quizFontType = FD1.Font.Name
        My.Settings.Save()
        FD1 = Nothing
    End Sub
    '**************************************************************************
    'U N I C O D E    E N C O D I N G
    '**************************************************************************

    'Allow or disallow UTF-8 encoding in HTML pages and scripting
    Private Sub MenuIUnicodeEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIUnicodeEnabled.Click
        ' Enabling takes effect without a confirmation and is persisted immediately.
        MenuIUnicodeEnabled.Checked = True
        MenuIUnicodeDisabled.Checked = False
        UnicodeEnabled = True
        My.Settings.UnicodeEnabled = True
        My.Settings.Save()
    End Sub

    Private Sub MenuIUnicodeDisabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIUnicodeDisabled.Click
        ' A confirmation dialog must set FeedBack before Unicode is turned off; otherwise nothing
        ' changes.
        Dim Selector As New MessageForm
        Selector.Label1.Text = "Disabling Unicode means that any quizzes with foreign language characters or special signs may not be rendered correctly by your internet browser. Please read the Help documentation for more information about Unicode encoding." & vbCrLf & "Do you really want to disable Unicode?"
        Selector.ShowDialog()
        If FeedBack = False Then
            Exit Sub
        Else
            FeedBack = False
            ' Pending window messages are processed before the menu checks and setting are
            ' switched.
            System.Windows.Forms.Application.DoEvents()
            MenuIUnicodeEnabled.Checked = False
            MenuIUnicodeDisabled.Checked = True
            UnicodeEnabled = False
            My.Settings.UnicodeEnabled = False
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' The handler runs on Click and reads the Checked state of ImageBorder. It passes 1 or 0 with
    ''' "border" to ImageCharacteristics and updates the preview box's border to match.
    ''' </summary>
    Private Sub ImageBorder_CheckedChanged_1(ByVal sender As Object, ByVal e As EventArgs) Handles ImageBorder.Click
        If ImageBorder.Checked = True Then
            MCQuizObj.ImageCharacteristics(1, "border")
            MCQuizObj.ImageBorder = True
            pbPreview.BorderStyle = BorderStyle.FixedSingle
        Else
            ImageBorder.Checked = False
            MCQuizObj.ImageCharacteristics(0, "border")
            MCQuizObj.ImageBorder = False
            pbPreview.BorderStyle = BorderStyle.None
        End If
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

    End Sub

    Private Sub tlbBaseForm_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbBaseForm.ButtonClick

    End Sub

    ''' <summary>
    ''' ViewType 2 makes ClassicView show the ClassicSaver dialog, and SaveOption is cleared before
    ''' the save.
    ''' </summary>
    Private Sub mnuISaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuISaveAs.Click
        ViewType = 2
        SaveOption = Nothing
        DataBaseSaveOption = False
        If DataBaseSaveOption = True And DataBaseUserName = "myusername" Then
            If LangChoiceInterface = "de" Then
                MsgBox("Der QRM-Databasename ist ungültig, bitte überprüfen Sie Ihren Eintrag!")
            Else
                MsgBox("The QRM Data Base name is not valid, please check your entry!")
            End If
        Else
            ' All the validation, saving and restoring of settings happen inside ClassicView.
            ClassicView()
        End If
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Label2.Click
    End Sub


    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' The timeout dialog is shown modally and its result is not examined here.
        Dim FT As New FrmTimeout
        FT.ShowDialog()
    End Sub
End Class
