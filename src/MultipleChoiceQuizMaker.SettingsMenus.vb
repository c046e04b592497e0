Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Public Class MultipleChoiceQuizMaker
    Inherits MC_Exam_Maker_Suite.BaseForm

    '**************************************************************************
    'Limit the number of characters displayed on the screen without a line break
    '**************************************************************************

    '************************************************************************
    'This array contains a reference to each of the text fields on the screen
    '************************************************************************
    'UPGRADE_NOTE: Ce tableau a été mis à niveau pour indiquer son étendue dans classes. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EFB510C-B764-4C54-BD2F-D73F941CF4E8"'

    '**********************************************************************
    'This variable contains the current question number.  The value
    'ranges from one (1) to (n +1), where 'n' is the total number of
    'questions.
    '**********************************************************************

    Private Sub mnuIEditHTMLTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIEditHTMLTemplate.Click

        Dim frm As New frmViewTemplate
        Dim i_FirstFlag As Integer
        Dim s_Buffer As String
        Dim s_StringToSave As String
        Dim s_DefaultFilename As String

        s_StringToSave = ""
        ' On the first question, CatchAll has to return True before the template is built; False
        ' leaves the menu action without effect.
        If (m_CurrentQuestion = 1) Then
            ReleaseMe = CatchAll()
            If (ReleaseMe = False) Then
                Exit Sub
            Else
                ReleaseMe = True
            End If
        End If

        ' ReleaseMe ends True on every path that reaches this point.
        ReleaseMe = True
        CurrentQuizObject = MCQuizObj

        GetQuizStatus()

        s_Buffer = ""
        i_FirstFlag = 0
        s_StringToSave = "Edit2"

        s_DefaultFilename = "EXAMTemplate.html"

        'UPGRADE_WARNING: IsNothing a une interaction ajoutée aux possibilités. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsNothing(MCQuizObj.m_Question) Then
            ' makeSinglePageHTML is given a one-element question array when there are no questions
            ' yet, and i_FirstFlag records that the placeholder was made here.
            ReDim MCQuizObj.m_Question(0)
            i_FirstFlag = 1
        End If

        s_Buffer = MCQuizObj.makeSinglePageHTML(s_StringToSave)

        If (i_FirstFlag = 1) Then
            i_FirstFlag = 0
            ' The placeholder is removed again so the rest of the program still sees Nothing when
            ' no question has been entered.
            MCQuizObj.m_Question = Nothing
        End If

        ' A result of "55" ends the routine before the template window opens, so nothing is shown
        ' or saved.
        If (s_Buffer = "55") Then
            Exit Sub
        End If
        ' RichTextBox1 keeps the same HTML that the template window shows.
        RichTextBox1.Text = s_Buffer
        frm.TextBox1.Text = s_Buffer
        frm.SaveFile1.FileName = s_DefaultFilename
        ' The save dialog opens in the Templates folder under UserProjectsFolder, with
        ' EXAMTemplate.html as the suggested name.
        frm.SaveFile1.InitialDirectory = UserProjectsFolder + "\Templates"
        frm.ShowDialog()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' The sound choice is made entirely inside FrmSound; this form only opens it modally.
    ''' </summary>
    Private Sub mnuIIncludeSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIIncludeSound.Click
        Dim frm As New FrmSound

        frm.ShowDialog()
        frm = Nothing
    End Sub

    '*******************************************************
    'This routine retrieves the user's choice for the menu
    'options
    '*******************************************************
    Private Sub GetMenuSettings()

        Dim colourForm As System.Drawing.Color
        Dim bTemp As Boolean
        Dim iTemp As Integer
        Dim sTemp As String
        Dim s_Temp1 As String = ""

        '******************************
        'Get and set the screen colour
        '******************************

        colourForm = My.Settings.AuthoringColor
        ' The authoring screen colour is applied immediately from the saved AuthoringColor.
        Me.BackColor = colourForm

        '***********************************
        'Get and set the background colour
        '***********************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.FloatingMenuEnabled
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.TMButtonEnabled
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.BackgroundColor
        ' The page background colour is passed to the quiz as the text stored in settings, such as
        ' "silver".
        MCQuizObj.BackgroundColour = sTemp

        '************************************
        '*Get and set the background picture
        '************************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.BackgroundImage
        MCQuizObj.BackgroundImage = sTemp

        ' A background image path that no longer exists on disk is dropped from the quiz rather
        ' than written into the page.
        If Not My.Computer.FileSystem.FileExists(sTemp) Then
            MCQuizObj.BackgroundImage = ""
        End If

        '***********************************************
        '*Get and set the sounds to be played during run
        '***********************************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.SoundOne
        MCQuizObj.SoundOne = sTemp
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.SoundTwo
        MCQuizObj.SoundTwo = sTemp
        '*******************************************************
        '*Get and store the user's choice for the floating menu
        '*******************************************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.FloatingMenuEnabled
        'UPGRADE_WARNING: La conversion de Object vers Boolean a une erreur. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="67DCDB90-432C-476B-9AD4-F40542BCC0EC"'
        MCQuizObj.FloatingMenu = sTemp

        '************************************************************
        '*Get and store the user's choice for displaying the correct
        '*answer at the end of the quiz if the user answers the
        '*question incorrectly
        '************************************************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de Boolean.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        bTemp = My.Settings.ShowCorrectAnswer
        ' Exactly one of the Yes and No items ends up checked, matching
        ' MCQuizObj.ShowCorrectAnswer.
        If bTemp = True Then
            MCQuizObj.ShowCorrectAnswer = True
            mnuIShowCorrectAnswerYes.Checked = True
            mnuIShowCorrectAnswerNo.Checked = False
        Else
            MCQuizObj.ShowCorrectAnswer = False
            mnuIShowCorrectAnswerYes.Checked = False
            mnuIShowCorrectAnswerNo.Checked = True
        End If

        '*******************************************************
        '*Get and store the user's choice for the browser setting
        '*******************************************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de int.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        iTemp = My.Settings.browserConfiguration
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de String.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        sTemp = My.Settings.SubmitResultsEMailAddress
        ' The e-mail address is loaded whatever submit option is stored.
        MCQuizObj.SubmitResultsEMailAddress = sTemp

        '****************************
        'Get the quiz type choice
        '****************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de int.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        iTemp = My.Settings.quizType

        '*********************************************************
        '*Get and store the choice of border around an image or not
        '*********************************************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de Boolean.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        bTemp = My.Settings.ImageBorder

        '************************************************
        '*Get and store the user's choice of character-set
        '*************************************************
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de Boolean.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        bTemp = My.Settings.UnicodeEnabled
        ' The Enabled and Disabled items are kept mutually exclusive and match the UnicodeEnabled
        ' variable.
        If bTemp = True Then
            UnicodeEnabled = True
            Me.MenuIUnicodeEnabled.Checked = True
            Me.MenuIUnicodeDisabled.Checked = False
        Else
            UnicodeEnabled = False
            Me.MenuIUnicodeEnabled.Checked = False
            Me.MenuIUnicodeDisabled.Checked = True
        End If

        '*************************************************************************
        '*Get and store the e-mail address where results are to be forwarded
        '*The variable MenuISubmitCGI is used to configure the menu, ie the above
        'only allows A or B and not both
        'NOTE: iSubmit => 0 equals no form submit action and the corresponding
        ' menu items are set to unchecked
        '************************************************************************
        If My.Settings.SubmitResultsOptions = 0 Then
            Me.mnuISetEMailAddress.Checked = False
            Me.MenuISubmitCGI.Checked = False
        End If
        If My.Settings.SubmitResultsOptions = 1 Then
            Me.mnuISetEMailAddress.Checked = True
            Me.MenuISubmitCGI.Checked = False
            Me.mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
        End If
        If My.Settings.SubmitResultsOptions = 2 Then
            Me.mnuISetEMailAddress.Checked = False
            Me.MenuISubmitCGI.Checked = True
            Me.mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
        End If

        If My.Settings.SubmitResultsOptions = 3 Then
            Me.mnuISetEMailAddress.Checked = False
            Me.MenuISubmitCGI.Checked = False
            Me.mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
            ' Option 3 also loads the database user name and turns database saving on. The other
            ' options leave both unchanged.
            DataBaseUserName = My.Settings.SubmitResultsUserName
            DataBaseSaveOption = True
        End If

        '**************************************************************************
        'Get and store the choice to save the results to a file or not
        'NOTE: The default is initially set to no saving of the results to a file
        'but to sending them to the user's e-mail address
        '***************************************************************************
        Me.mnuISaveToFileYes.Checked = True
        Me.mnuISaveToFileNo.Checked = False
        SaveToFileOption = My.Settings.SaveToFileOption
        'UPGRADE_WARNING: Impossible de convertir l'attribut par défaut de Settings en un attribut par défaut de Boolean.. Cliquez ici pour plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="S703c1cdec094e78d94028702e0fd102cce1909b44f07589bca45a6a788e3393"'
        If My.Settings.SaveToFileOption = True Then
            Me.mnuISaveToFileYes.Checked = True
            Me.mnuISaveToFileNo.Checked = False
        Else
            Me.mnuISaveToFileYes.Checked = False
            Me.mnuISaveToFileNo.Checked = True
        End If

    End Sub

    Private Sub mnuFontChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New FontDialog
        Dim iResult As DialogResult
        Dim i_Index As Integer

        With frm
            .Font = txtQuizTitle.Font
            ' The authoring font is limited to 8 to 14 points.
            .MaxSize = 14
            .MinSize = 8
            .FontMustExist = True

        End With
        iResult = frm.ShowDialog()
        ' Cancel or None leaves the fonts and My.Settings unchanged.
        If (iResult = DialogResult.Cancel) Then
            frm = Nothing
            Exit Sub
        End If
        If (iResult = DialogResult.None) Then
            frm = Nothing
            Exit Sub
        End If

        txtQuizTitle.Font = frm.Font
        txtQuestion.Font = frm.Font
        ' Every answer field gets the same font as the title and question. m_Textfields must not
        ' be Nothing here.
        For i_Index = 0 To UBound(m_Textfields)
            m_Textfields(i_Index).Font = frm.Font
        Next
        ' The font is stored as AuthoringScreenFont so the choice is kept after the program
        ' closes.
        My.Settings.AuthoringScreenFont = frm.Font
        My.Settings.Save()
    End Sub

    Private Sub mnuIShowCorrectAnswerYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIShowCorrectAnswerYes.Click
        ' Only MCQuizObj changes here; My.Settings.ShowCorrectAnswer is not written, so
        ' GetMenuSettings restores the saved value.
        mnuIShowCorrectAnswerYes.Checked = True
        mnuIShowCorrectAnswerNo.Checked = False
        MCQuizObj.ShowCorrectAnswer = True
    End Sub

    Private Sub mnuIShowCorrectAnswerNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIShowCorrectAnswerNo.Click
        mnuIShowCorrectAnswerYes.Checked = False
        mnuIShowCorrectAnswerNo.Checked = True
        MCQuizObj.ShowCorrectAnswer = False
    End Sub

    Private Sub mnuIRestoreDefaultSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIRestoreDefaultValues.Click

        Dim message2, message3 As String
        Dim userAnswer As MsgBoxResult
        Dim sAnswerList As String

        ' German text is shown when the interface language is "de", and English otherwise.
        If LangChoiceInterface = "de" Then
            message2 = "Sie müssen diesen Vorgang bestätigen!"
            message3 = "Bestätigung"
        Else
            message2 = _
                      "Your confirmation is required" & vbCrLf & "for this action!"
            message3 = "Confirmation"
        End If

        userAnswer = MsgBox(message2, 32 + 4, message3)

        ' Any answer other than Yes leaves every setting and menu item untouched.
        If userAnswer = MsgBoxResult.Yes Then
            '***********************************
            'Start reinitializing all variables
            '***********************************
            My.Settings.QuizTitle = "Unknown"
            My.Settings.AnswerMarker = 1
            My.Settings.AnswerMarker = 1
            My.Settings.AnswerMarker = 1
            sAnswerList = ""
            With My.Settings
                .answerMarker1 = "1)"
                .answerMarker2 = "2)"
                .answerMarker3 = "3)"
                .answerMarker4 = "4)"
                .answerMarker5 = "5)"
                .answerMarker6 = "6)"
                .answerMarker7 = "7)"
                .answerMarker8 = "8)"
                .dataName = "Name:"
                .dataCompany = "Company:"
                .dataDepartment = "Department:"
                .dataJobTitle = "Job Title:"
                .dataEmail = "E-mail:"
                .dataAddress = "Address:"
                .dataAge = "Age:"
                .ReqName = 1
                .ReqCompany = 1
                .ReqDepartment = 2
                .ReqJobTitle = 0
                .ReqEmail = 2
                .ReqAddress = 0
                .ReqAge = 0
                .LogoText = "Participant Information"
                .RegStart = 0
                .ShowViewSplash = True
                .BackgroundColor = "silver"
                .BackgroundImage = ""
                .CatChoice2 = "0"
                .CatChoice3 = "0"
                .CatChoice4 = "0"
                .CatChoice5 = "0"
                .CatChoice6 = "0"
                .CatChoice7 = "0"
                .CatChoice8 = "0"
                .CatChoice9 = "0"
                .CatChoice10 = "0"
                .CatChoice11 = "0"
                .CatChoice12 = "0"
                .Category = "results"
                .DBaseName = "quizmaker"
                .FleName = "results.dat"
                .HostLocation = "127.0.0.1"
                .UserName = "quizadmin"
                .Login = "password"
                .Type = "0"
                .FtpConnection = "Name for this profile"
                .FtpSetting = "My server's internet address"
                .FtpPort = "21"
                .FtpUser = "My user name for the server"
                .FtpPassword = "My password for the server"
                .FtpRemoteDir = "/"
                .FtpLocalDir = "C:\"
                .ftpPassiveConnection = "0"
                .TmMailAdress = "myaddress@myserver.com"
                .SubmitResultsEMailAddress = "myaddress@myserver.com"
                .SubmitMailChoice = "0"
                .TMMail = "0"
                .TMButtonEnabled = "0"
                .FloatingMenuEnabled = "0"
                .SoundOne = ""
                .SoundTwo = ""
                .ShowCorrectAnswer = True
                ' These defaults are copied from RichTextBox1. quizFontColor is replaced by black
                ' further down this block.
                .newQuizFontType = Me.RichTextBox1.Font
                .quizFontColor = Me.RichTextBox1.ForeColor
                .browserConfiguration = 0
                .quizFeedback = True
                .quizType = 1
                .ImageAlignment = 1
                .ImageBorder = False

                .quizFontColor = System.Drawing.Color.Black
                .quizFontSize = 10
                .quizFontType = "Arial"
                .CGILocationAddress = "http://www.myserver.com/cgi-bin/MyFormMail.pl"
                .UnicodeEnabled = True
                .FeedbackMessage = "I'm sorry, but you have not passed the test!"
                .FeedbackMessageSuccess = "You have passed your test!"
                .SubmitResultsOptions = 1
                .SubmitResultsUserName = "myusername"
                .LocalHostSet = False
                .QRMSet = False
                .CGIMailerSet = False
                ' ClassicTimer is set to CHARS_PER_LINE, which is 30.
                .ClassicTimer = CHARS_PER_LINE
            End With

            DataBaseSaveOption = False
            MultipleAnswers = False
            RemoveCalculateResultsButton = False
            HideQuestionHints = False

            ' This colour is shown at once, before GetMenuSettings reapplies AuthoringColor.
            Me.BackColor = Color.LightGray

            ' SystemColors.Control is the stored default authoring colour.
            My.Settings.AuthoringColor = SystemColors.Control

            '***************************
            'This is the default setting
            '***************************
            My.Settings.ShowViewSplash = True

            '*********************************
            'Show a message on program startup
            '*********************************
            My.Settings.ShowUpdateMessage = True

            '*********************************
            'Store answers to file if selected
            '*********************************
            My.Settings.SaveToFileOption = False

            '*********************************
            'Set answers in Results.em to blank
            '*********************************
            My.Settings.BrowserRefresh = True

            '*********************************
            'Redirect re-entry back to $0
            '*********************************
            My.Settings.FontColour = "black"
            My.Settings.Relocate = True


            My.Settings.reDirect = "about:blank"
            ' Until this Save the restored values exist only in memory, and they would be lost if
            ' the program closed.
            My.Settings.Save()

            '*************************************************************************************
            'Restore quiz maker options to original settings as if program was executed for the first time
            '**************************************************************************************
            MCQuizObj.AllowedTries = 0
            MCQuizObj.UserPassword = ""
            MCQuizObj.AdminPassword = "admin"
            MCQuizObj.RestrictAccess = False
            MCQuizObj.Feedback = False
            MCQuizObj.QuizType = 1
            m_ProgramType = 1  '*Newly added 6/20/03
            MCQuizObj.ImageAlignment = 1
            MCQuizObj.ImageBorder = True
            MCQuizObj.FontColour = "black"
            MCQuizObj.FontSize = 10
            MCQuizObj.FontType = "Arial Unicode MS"
            MCQuizObj.Timeout = False
            MCQuizObj.Relocate = False
            Me.txtQuestion.Font = Control.DefaultFont
            Me.txtQuizTitle.Font = Control.DefaultFont
            Me.mnuIIncludeSubmitOption.Checked = True
            MCQuizObj.SubmitResults = True
            Me.mnuIRemoveSubmitOption.Checked = False
            Me.MenuISubmitCGI.Checked = False
            Me.mnuISetEMailAddress.Checked = True
            CGIMailerSet = False
            Me.MenuIUnicodeEnabled.Checked = True
            Me.MenuIUnicodeDisabled.Checked = False
            MCQuizObj.FontStyle = False
            MCQuizObj.PartialMatching = False
            ' When no question exists yet, these arrays are left as they are, because UBound of
            ' Nothing would throw.
            If MCQuizObj.m_Question IsNot Nothing Then
                ' ReDim without Preserve clears all existing answer tips, explanations, critical
                ' flags, hints and multiple-answer entries. Each array gets one slot per question,
                ' and AnsTips gets rows 0 to 7 for the eight answer markers.
                ReDim AnsTips(7, UBound(MCQuizObj.m_Question))
                ReDim QuestionExplanation(UBound(MCQuizObj.m_Question))
                ReDim MCQuizObj.m_Critical(UBound(MCQuizObj.m_Question))
                ReDim MCQuizObj.m_Hints(UBound(MCQuizObj.m_Question))
                ReDim MultiAnswers(UBound(MCQuizObj.m_Question))
            End If
            ' m_Textfields must be filled before this runs, because UBound of Nothing throws.
            For i_Index As Integer = 0 To UBound(m_Textfields)
                m_Textfields(i_Index).Font = Control.DefaultFont
            Next
            mnuISaveToFileYes.Checked = False
            mnuISaveToFileNo.Checked = True
            ' This runs after Save so the defaults just stored are read back into MCQuizObj and
            ' the menu checks. It also sets BackColor from AuthoringColor, which is
            ' SystemColors.Control at this point.
            GetMenuSettings()
            Me.txtQuestion.Focus().Equals(True)

        End If

    End Sub

    Private Sub mnuISetEMailAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuISetEMailAddress.Click

        Dim Temporary As Boolean = MCQuizObj.SubmitResults
        Dim mailAddressChoiceForm As New FrmMailSubmit

        ' The dialog is modal, so everything below reads the state FrmMailSubmit left behind after
        ' it closed.
        mailAddressChoiceForm.ShowDialog()
        mailAddressChoiceForm = Nothing

        '***********************************************
        'Check that the user clicked on a valid e-mail address
        '************************************************************
        If MCQuizObj.SubmitResults = True And My.Settings.SubmitResultsOptions = 1 Then
            mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
            Me.mnuISetEMailAddress.Checked = True
            Me.MenuISubmitCGI.Checked = False
            DataBaseSaveOption = False
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = False
            My.Settings.SubmitResultsOptions = 1
            My.Settings.Save()
        End If
        If My.Settings.SubmitResultsOptions = 0 Then
            MCQuizObj.SubmitResults = False
            mnuIIncludeSubmitOption.Checked = False
            Me.mnuIRemoveSubmitOption.Checked = True
            Me.MenuISubmitCGI.Checked = False
            Me.mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If

        If My.Settings.SubmitResultsOptions = 2 Then
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
            Me.MenuISubmitCGI.Checked = True
            Me.mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = True
            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If
        If My.Settings.SubmitResultsOptions = 3 Then
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
            Me.MenuISubmitCGI.Checked = False
            Me.mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = True
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If

        ' Option 4 exists only here; GetMenuSettings has no branch for it, so it changes no menu
        ' items on load.
        If My.Settings.SubmitResultsOptions = 4 Then
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
            Me.MenuISubmitCGI.Checked = False
            Me.mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = True
            My.Settings.Save()
        End If

        ' These checks run in order and the last matching one wins. SubmitResults or CGIMailerSet
        ' being True forces Include to be checked.
        If MCQuizObj.SubmitResults = False Then
            mnuIIncludeSubmitOption.Checked = False
            Me.mnuIRemoveSubmitOption.Checked = True
        End If

        ' This is the CGIMailerSet variable, not My.Settings.CGIMailerSet, so the two can differ.
        If CGIMailerSet = True Then
            mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
        End If
        If MCQuizObj.SubmitResults = True Then
            mnuIIncludeSubmitOption.Checked = True
            Me.mnuIRemoveSubmitOption.Checked = False
        End If
        If CGIMailerSet = False And MCQuizObj.SubmitResults = False Then
            mnuIIncludeSubmitOption.Checked = False
            Me.mnuIRemoveSubmitOption.Checked = True
        End If
        ' Option 0 is tested last so it overrides every check above and leaves no delivery item
        ' checked.
        If My.Settings.SubmitResultsOptions = 0 Then
            mnuIIncludeSubmitOption.Checked = False
            Me.mnuIRemoveSubmitOption.Checked = True
            Me.MenuISubmitCGI.Checked = False
            Me.mnuISetEMailAddress.Checked = False
        End If
    End Sub

    Private Sub mnuIIncludeSubmitOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIIncludeSubmitOption.Click
        mnuIIncludeSubmitOption.Checked = True
        MCQuizObj.SubmitResults = True
        mnuIRemoveSubmitOption.Checked = False

        ' With no delivery method stored (option 0), PerformClick runs mnuISetEMailAddress_Click.
        ' If that dialog leaves option 0, the handler unchecks Include again.
        If My.Settings.SubmitResultsOptions = 0 Then
            MsgBox("Please check your mail address ")
            mnuISetEMailAddress.PerformClick()
        End If
    End Sub

    Private Sub mnuIRemoveSubmitOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIRemoveSubmitOption.Click
        mnuIIncludeSubmitOption.Checked = False
        MCQuizObj.SubmitResults = False
        mnuISetEMailAddress.Checked = False
        MenuISubmitCGI.Checked = False
        mnuIRemoveSubmitOption.Checked = True
        DataBaseSaveOption = False
        CGIMailerSet = False
        ' Storing option 0 and saving means GetMenuSettings unchecks both delivery items on the
        ' next load.
        My.Settings.SubmitResultsOptions = 0
        My.Settings.LocalHostSet = False
        My.Settings.QRMSet = False
        My.Settings.CGIMailerSet = False
        My.Settings.Save()
    End Sub

    Private Sub MenuIQuizFontSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New FontDialog
        Dim iResult As DialogResult

        With frm
            .ShowColor = True
            .Color = My.Settings.quizFontColor
            .ScriptsOnly = False
            .Font = My.Settings.newQuizFontType
            ' The quiz page font is limited to 8 to 20 points, and the colour picker is shown
            ' alongside it.
            .MaxSize = 20
            .MinSize = 8
            .FontMustExist = True

        End With
        iResult = frm.ShowDialog()
        ' Cancel or None leaves the quiz font and My.Settings unchanged.
        If (iResult = DialogResult.Cancel) Then
            frm = Nothing
            Exit Sub
        End If
        If (iResult = DialogResult.None) Then
            frm = Nothing
            Exit Sub
        End If
        ' ColorTranslator.ToHtml gives a known name such as "Red", or "#RRGGBB" for a custom
        ' colour.
        MCQuizObj.FontColour = ColorTranslator.ToHtml(frm.Color)
        MCQuizObj.FontSize = frm.Font.Size
        MCQuizObj.FontType = frm.Font.Name

        ' The Font object and its name and size are all saved, so the dialog reopens on the same
        ' choice.
        My.Settings.quizFontColor = frm.Color
        My.Settings.quizFontSize = frm.Font.Size
        My.Settings.newQuizFontType = frm.Font
        My.Settings.quizFontType = frm.Font.Name
        My.Settings.Save()
        frm = Nothing
    End Sub

    Private Sub MnuIQuizFontSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuIQuizFontSettings.Click
        Dim frm As New FontDialog
        Dim iResult As DialogResult
        ' The stored font name and size seed the dialog. A size of zero or less makes the Font
        ' constructor throw.
        Dim MyFont As New Font(MCQuizObj.FontType, CSng(MCQuizObj.FontSize))

        '*******************************
        '*Create a colour converter
        '*******************************
        Dim cc As New ColorConverter()

        ' FontColour has to be text that ColorConverter accepts, such as the "black" stored on
        ' restore; anything else throws before the dialog opens.
        Dim returnedColor As Color = CType( _
        cc.ConvertFromString(MCQuizObj.FontColour), Color)

        With frm
            .ShowColor = True
            .Color = returnedColor
            .ScriptsOnly = False
            .Font = MyFont
            .MaxSize = 20
            .MinSize = 8
            .FontMustExist = True

        End With
        iResult = frm.ShowDialog()
        If (iResult = DialogResult.Cancel) Then
            frm = Nothing
            Exit Sub
        End If
        If (iResult = DialogResult.None) Then
            frm = Nothing
            Exit Sub
        End If

        MCQuizObj.FontColour = ColorTranslator.ToHtml(frm.Color)
        My.Settings.FontColour = ColorTranslator.ToHtml(frm.Color)
        MCQuizObj.FontSize = frm.Font.Size
        MCQuizObj.FontType = frm.Font.Name
        ' Bold in the dialog is used to carry the partial matching choice.
        If frm.Font.Bold Then
            '*Use fontBold to contain partial matching
            MCQuizObj.PartialMatching = True
            My.Settings.PartialMatching = True
        Else
            '*Use fontBold to contain partial matching
            MCQuizObj.PartialMatching = False
            My.Settings.PartialMatching = False
        End If

        ' Italic in the dialog is used to carry MCQuizObj.FontStyle.
        If frm.Font.Italic Then
            '*Use fontstyle to contain fuzzy logic
            MCQuizObj.FontStyle = True
            ' Both the saved and the in-memory PartialMatching follow Bold.
        Else
            '*Use fontstyle to contain fuzzy logic
            MCQuizObj.FontStyle = False
        End If
        My.Settings.quizFontColor = frm.Color
        My.Settings.quizFontSize = frm.Font.Size
        My.Settings.newQuizFontType = frm.Font
        My.Settings.quizFontType = frm.Font.Name
        My.Settings.Save()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' This applies the chosen font to the authoring fields and stores it as AuthoringScreenFont,
    ''' the same way mnuFontChange_Click does.
    ''' </summary>
    Private Sub mnuISinglePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuISinglePage.Click
        Dim frm As New FontDialog
        Dim iResult As DialogResult
        Dim i_Index As Integer

        With frm
            .Font = txtQuizTitle.Font
            .MaxSize = 14
            .MinSize = 8
            .FontMustExist = True

        End With
        iResult = frm.ShowDialog()
        If (iResult = DialogResult.Cancel) Then
            frm = Nothing
            Exit Sub
        End If
        If (iResult = DialogResult.None) Then
            frm = Nothing
            Exit Sub
        End If

        txtQuizTitle.Font = frm.Font
        txtQuestion.Font = frm.Font
        For i_Index = 0 To UBound(m_Textfields)
            m_Textfields(i_Index).Font = frm.Font
        Next
        My.Settings.AuthoringScreenFont = frm.Font
        My.Settings.Save()
    End Sub

    Private Sub MenuIAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuIAbout.Click
        Dim HelpAbout As New frmAboutBox
        HelpAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' This picks the authoring screen colour, with the full custom panel open and solid colours
    ''' only. The colour is saved as AuthoringColor, which GetMenuSettings applies.
    ''' </summary>
    Private Sub mnuISingleQuestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuISingleQuestion.Click
        Dim frm As New ColorDialog
        Dim iResult As DialogResult


        With frm
            .Color = Me.BackColor
        End With
        frm.FullOpen = True
        frm.SolidColorOnly = True
        iResult = frm.ShowDialog()
        ' Cancel or None keeps the current screen colour.
        If (iResult = DialogResult.Cancel) Then
            frm = Nothing
            Exit Sub
        End If
        If (iResult = DialogResult.None) Then
            frm = Nothing
            Exit Sub
        End If
        Me.BackColor = frm.Color
        My.Settings.AuthoringColor = frm.Color
        My.Settings.Save()
        frm = Nothing

    End Sub

    Private Sub MnuIHelpTopic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuIHelpTopic.Click
        ' The help file is expected in the program's own startup folder.
        Help.ShowHelp(Me, Application.StartupPath & "\MultipleChoice.chm")
    End Sub

End Class
