Partial Class BaseForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents mnuBaseMenu As System.Windows.Forms.MainMenu
    Friend WithEvents cMnuBrowsers As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuISeperator_02 As System.Windows.Forms.MenuItem
    Protected WithEvents menuItem3 As System.Windows.Forms.MenuItem
    Protected WithEvents menuItem6 As System.Windows.Forms.MenuItem
    Protected WithEvents mnuICut As System.Windows.Forms.MenuItem
    Protected WithEvents mnuICopy As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIPaste As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIFile As System.Windows.Forms.MenuItem
    Protected WithEvents mnuINew As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIOpen As System.Windows.Forms.MenuItem
    Protected WithEvents mnuISave As System.Windows.Forms.MenuItem
    Protected WithEvents mnuISaveAs As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIPrint As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIExit As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIEdit As System.Windows.Forms.MenuItem
    Protected WithEvents mnuQuiz As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIEditHTMLTemplate As System.Windows.Forms.MenuItem
    Protected WithEvents mnuDataCollection As System.Windows.Forms.MenuItem
    Protected WithEvents MnuDataInformation As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIIncludeSound As System.Windows.Forms.MenuItem
    Public WithEvents mnuRandomise As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIRandomiseQuestions As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIRandomiseAnswers As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIShowCorrectAnswer As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIShowCorrectAnswerYes As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIShowCorrectAnswerNo As System.Windows.Forms.MenuItem
    Protected WithEvents mnuISubmitResultsOption As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIIncludeSubmitOption As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIRemoveSubmitOption As System.Windows.Forms.MenuItem
    Protected WithEvents mnuISetEMailAddress As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Protected WithEvents MenuISubmitCGI As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIQuizFeedbackOptions As System.Windows.Forms.MenuItem
    Protected WithEvents tlbImport As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuImport As System.Windows.Forms.MenuItem
    Protected WithEvents MnuIUndo As System.Windows.Forms.MenuItem
    Public WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Protected WithEvents MnuViewOnline As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Protected WithEvents mnuISaveToFileYes As System.Windows.Forms.MenuItem
    Protected WithEvents mnuISaveToFileNo As System.Windows.Forms.MenuItem
    Protected WithEvents MnuISaveToFileAbout As System.Windows.Forms.MenuItem
    Protected WithEvents MenuIQuizImport As System.Windows.Forms.MenuItem
    Protected WithEvents tlbBaseForm As System.Windows.Forms.ToolBar
    Protected WithEvents tlbBOpenQuiz As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBSaveQuiz As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBSeperator_01 As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBGoFirstQuestion As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBPreviousQuestion As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBNextQuestion As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBGoLastQuestion As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBSeparator_02 As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBAddAnswer As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBInsertImage As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBDeleteQuestion As System.Windows.Forms.ToolBarButton
    Protected WithEvents Import As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBSeparator_03 As System.Windows.Forms.ToolBarButton
    Protected WithEvents tlbBViewQuiz As System.Windows.Forms.ToolBarButton
    Protected WithEvents mnuIRestoreDefaultValues As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItemImportWizard1 As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItemImportWizard2 As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItemImportWizard3 As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItemSelectedQuestions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Protected WithEvents MnuEditLanguage As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItemFont As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Protected WithEvents MenuIUnicodeEnabled As System.Windows.Forms.MenuItem
    Protected WithEvents MenuIUnicodeDisabled As System.Windows.Forms.MenuItem
    Protected WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Protected WithEvents MnuIQuizFontSettings As System.Windows.Forms.MenuItem
    Protected WithEvents mnuIFormat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuISeperator_03 As System.Windows.Forms.MenuItem
    Friend WithEvents imgListBaseForm As System.Windows.Forms.ImageList
    Protected WithEvents mnuISinglePage As System.Windows.Forms.MenuItem
    Protected WithEvents mnuISingleQuestion As System.Windows.Forms.MenuItem
    Protected WithEvents MnuIHelp As System.Windows.Forms.MenuItem
    Protected WithEvents MnuIAbout As System.Windows.Forms.MenuItem
    Protected WithEvents MnuIHelpTopic As System.Windows.Forms.MenuItem
    Friend WithEvents MenuBackgroundChangem1 As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseForm))
        Me.mnuBaseMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuIFile = New System.Windows.Forms.MenuItem
        Me.mnuINew = New System.Windows.Forms.MenuItem
        Me.mnuIOpen = New System.Windows.Forms.MenuItem
        Me.mnuISave = New System.Windows.Forms.MenuItem
        Me.mnuISaveAs = New System.Windows.Forms.MenuItem
        Me.menuItem3 = New System.Windows.Forms.MenuItem
        Me.MnuViewOnline = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuIPrint = New System.Windows.Forms.MenuItem
        Me.mnuISeperator_02 = New System.Windows.Forms.MenuItem
        Me.mnuIExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuIEdit = New System.Windows.Forms.MenuItem
        Me.mnuICut = New System.Windows.Forms.MenuItem
        Me.mnuICopy = New System.Windows.Forms.MenuItem
        Me.mnuIPaste = New System.Windows.Forms.MenuItem
        Me.MnuIUndo = New System.Windows.Forms.MenuItem
        Me.mnuISeperator_03 = New System.Windows.Forms.MenuItem
        Me.menuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuIEditHTMLTemplate = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuDataCollection = New System.Windows.Forms.MenuItem
        Me.MnuDataInformation = New System.Windows.Forms.MenuItem
        Me.MnuEditLanguage = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuQuiz = New System.Windows.Forms.MenuItem
        Me.mnuIIncludeSound = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuRandomise = New System.Windows.Forms.MenuItem
        Me.mnuIRandomiseQuestions = New System.Windows.Forms.MenuItem
        Me.mnuIRandomiseAnswers = New System.Windows.Forms.MenuItem
        Me.mnuIQuizFeedbackOptions = New System.Windows.Forms.MenuItem
        Me.mnuIShowCorrectAnswer = New System.Windows.Forms.MenuItem
        Me.mnuIShowCorrectAnswerYes = New System.Windows.Forms.MenuItem
        Me.mnuIShowCorrectAnswerNo = New System.Windows.Forms.MenuItem
        Me.mnuISubmitResultsOption = New System.Windows.Forms.MenuItem
        Me.mnuIIncludeSubmitOption = New System.Windows.Forms.MenuItem
        Me.mnuIRemoveSubmitOption = New System.Windows.Forms.MenuItem
        Me.mnuISetEMailAddress = New System.Windows.Forms.MenuItem
        Me.MenuISubmitCGI = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuISaveToFileYes = New System.Windows.Forms.MenuItem
        Me.mnuISaveToFileNo = New System.Windows.Forms.MenuItem
        Me.MnuISaveToFileAbout = New System.Windows.Forms.MenuItem
        Me.MnuIQuizFontSettings = New System.Windows.Forms.MenuItem
        Me.MenuItemFont = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuIUnicodeEnabled = New System.Windows.Forms.MenuItem
        Me.MenuIUnicodeDisabled = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuIRestoreDefaultValues = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuIFormat = New System.Windows.Forms.MenuItem
        Me.mnuISinglePage = New System.Windows.Forms.MenuItem
        Me.mnuISingleQuestion = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MnuImport = New System.Windows.Forms.MenuItem
        Me.MenuIQuizImport = New System.Windows.Forms.MenuItem
        Me.MenuItemImportWizard1 = New System.Windows.Forms.MenuItem
        Me.MenuItemImportWizard2 = New System.Windows.Forms.MenuItem
        Me.MenuItemImportWizard3 = New System.Windows.Forms.MenuItem
        Me.MenuItemSelectedQuestions = New System.Windows.Forms.MenuItem
        Me.MnuIHelp = New System.Windows.Forms.MenuItem
        Me.MnuIAbout = New System.Windows.Forms.MenuItem
        Me.MnuIHelpTopic = New System.Windows.Forms.MenuItem
        Me.MenuBackgroundChangem1 = New System.Windows.Forms.MenuItem
        Me.cMnuBrowsers = New System.Windows.Forms.ContextMenu
        Me.imgListBaseForm = New System.Windows.Forms.ImageList(Me.components)
        Me.tlbBaseForm = New System.Windows.Forms.ToolBar
        Me.tlbBOpenQuiz = New System.Windows.Forms.ToolBarButton
        Me.tlbBSaveQuiz = New System.Windows.Forms.ToolBarButton
        Me.tlbBSeperator_01 = New System.Windows.Forms.ToolBarButton
        Me.tlbBGoFirstQuestion = New System.Windows.Forms.ToolBarButton
        Me.tlbBPreviousQuestion = New System.Windows.Forms.ToolBarButton
        Me.tlbBNextQuestion = New System.Windows.Forms.ToolBarButton
        Me.tlbBGoLastQuestion = New System.Windows.Forms.ToolBarButton
        Me.tlbBSeparator_02 = New System.Windows.Forms.ToolBarButton
        Me.tlbBAddAnswer = New System.Windows.Forms.ToolBarButton
        Me.tlbBInsertImage = New System.Windows.Forms.ToolBarButton
        Me.tlbBDeleteQuestion = New System.Windows.Forms.ToolBarButton
        Me.tlbBSeparator_03 = New System.Windows.Forms.ToolBarButton
        Me.Import = New System.Windows.Forms.ToolBarButton
        Me.tlbBViewQuiz = New System.Windows.Forms.ToolBarButton
        Me.SuspendLayout()
        '
        'mnuBaseMenu
        '
        Me.mnuBaseMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIFile, Me.MenuItem2, Me.mnuIEdit, Me.MenuItem7, Me.mnuQuiz, Me.MenuItem9, Me.mnuIFormat, Me.MenuItem10, Me.MnuImport, Me.MenuIQuizImport, Me.MnuIHelp})
        '
        'mnuIFile
        '
        Me.mnuIFile.Index = 0
        Me.mnuIFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuINew, Me.mnuIOpen, Me.mnuISave, Me.mnuISaveAs, Me.menuItem3, Me.MnuViewOnline, Me.MenuItem11, Me.mnuIPrint, Me.mnuISeperator_02, Me.mnuIExit})
        Me.mnuIFile.Text = "&File"
        '
        'mnuINew
        '
        Me.mnuINew.Index = 0
        Me.mnuINew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuINew.Text = "&New"
        '
        'mnuIOpen
        '
        Me.mnuIOpen.Index = 1
        Me.mnuIOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuIOpen.Text = "&Open"
        '
        'mnuISave
        '
        Me.mnuISave.Index = 2
        Me.mnuISave.Text = "&Save as ..."
        Me.mnuISave.Visible = False
        '
        'mnuISaveAs
        '
        Me.mnuISaveAs.Index = 3
        Me.mnuISaveAs.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuISaveAs.Text = "Save as..."
        '
        'menuItem3
        '
        Me.menuItem3.Index = 4
        Me.menuItem3.Text = "-"
        '
        'MnuViewOnline
        '
        Me.MnuViewOnline.Index = 5
        Me.MnuViewOnline.Text = "View this quiz online"
        Me.MnuViewOnline.Visible = False
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 6
        Me.MenuItem11.Text = "-"
        Me.MenuItem11.Visible = False
        '
        'mnuIPrint
        '
        Me.mnuIPrint.Index = 7
        Me.mnuIPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuIPrint.Text = "&Print"
        '
        'mnuISeperator_02
        '
        Me.mnuISeperator_02.Index = 8
        Me.mnuISeperator_02.Text = "-"
        '
        'mnuIExit
        '
        Me.mnuIExit.Index = 9
        Me.mnuIExit.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        Me.mnuIExit.Text = "&Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "|"
        '
        'mnuIEdit
        '
        Me.mnuIEdit.Index = 2
        Me.mnuIEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuICut, Me.mnuICopy, Me.mnuIPaste, Me.MnuIUndo, Me.mnuISeperator_03, Me.menuItem6, Me.mnuIEditHTMLTemplate, Me.MenuItem4, Me.mnuDataCollection, Me.MnuDataInformation, Me.MnuEditLanguage})
        Me.mnuIEdit.Text = "&Edit    "
        '
        'mnuICut
        '
        Me.mnuICut.Index = 0
        Me.mnuICut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuICut.Text = "Cu&t"
        '
        'mnuICopy
        '
        Me.mnuICopy.Index = 1
        Me.mnuICopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuICopy.Text = "&Copy"
        '
        'mnuIPaste
        '
        Me.mnuIPaste.Index = 2
        Me.mnuIPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuIPaste.Text = "&Paste"
        '
        'MnuIUndo
        '
        Me.MnuIUndo.Index = 3
        Me.MnuIUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.MnuIUndo.Text = "&Undo"
        '
        'mnuISeperator_03
        '
        Me.mnuISeperator_03.Index = 4
        Me.mnuISeperator_03.Text = "-"
        '
        'menuItem6
        '
        Me.menuItem6.Index = 5
        Me.menuItem6.Text = "-"
        '
        'mnuIEditHTMLTemplate
        '
        Me.mnuIEditHTMLTemplate.Index = 6
        Me.mnuIEditHTMLTemplate.Text = "Edit the HTML Quiz Template"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 7
        Me.MenuItem4.Text = "-"
        '
        'mnuDataCollection
        '
        Me.mnuDataCollection.Index = 8
        Me.mnuDataCollection.Text = "Edit the Information Gathered from the Quiz Participant"
        '
        'MnuDataInformation
        '
        Me.MnuDataInformation.Index = 9
        Me.MnuDataInformation.Text = "Edit the Information Offered to the Quiz Participant"
        '
        'MnuEditLanguage
        '
        Me.MnuEditLanguage.Index = 10
        Me.MnuEditLanguage.Text = "Edit the Language of the Quiz Captions and Messages"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "|"
        '
        'mnuQuiz
        '
        Me.mnuQuiz.Index = 4
        Me.mnuQuiz.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIIncludeSound, Me.MenuItem8, Me.mnuRandomise, Me.mnuIQuizFeedbackOptions, Me.mnuIShowCorrectAnswer, Me.mnuISubmitResultsOption, Me.MnuIQuizFontSettings, Me.MenuItem1, Me.MenuItem13, Me.mnuIRestoreDefaultValues})
        Me.mnuQuiz.Text = "&Quiz Settings"
        '
        'mnuIIncludeSound
        '
        Me.mnuIIncludeSound.Index = 0
        Me.mnuIIncludeSound.Text = "&Include Sound"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.Text = "Change question order"
        '
        'mnuRandomise
        '
        Me.mnuRandomise.Index = 2
        Me.mnuRandomise.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIRandomiseQuestions, Me.mnuIRandomiseAnswers})
        Me.mnuRandomise.Text = "&Randomise"
        '
        'mnuIRandomiseQuestions
        '
        Me.mnuIRandomiseQuestions.Index = 0
        Me.mnuIRandomiseQuestions.Text = "&Questions"
        '
        'mnuIRandomiseAnswers
        '
        Me.mnuIRandomiseAnswers.Index = 1
        Me.mnuIRandomiseAnswers.Text = "&Answers"
        '
        'mnuIQuizFeedbackOptions
        '
        Me.mnuIQuizFeedbackOptions.Index = 3
        Me.mnuIQuizFeedbackOptions.Text = "Quiz Feedback Options"
        Me.mnuIQuizFeedbackOptions.Visible = False
        '
        'mnuIShowCorrectAnswer
        '
        Me.mnuIShowCorrectAnswer.Index = 4
        Me.mnuIShowCorrectAnswer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIShowCorrectAnswerYes, Me.mnuIShowCorrectAnswerNo})
        Me.mnuIShowCorrectAnswer.Text = "Show Correct Answer"
        Me.mnuIShowCorrectAnswer.Visible = False
        '
        'mnuIShowCorrectAnswerYes
        '
        Me.mnuIShowCorrectAnswerYes.Index = 0
        Me.mnuIShowCorrectAnswerYes.Text = "&Yes"
        '
        'mnuIShowCorrectAnswerNo
        '
        Me.mnuIShowCorrectAnswerNo.Index = 1
        Me.mnuIShowCorrectAnswerNo.Text = "&No"
        '
        'mnuISubmitResultsOption
        '
        Me.mnuISubmitResultsOption.Index = 5
        Me.mnuISubmitResultsOption.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIIncludeSubmitOption, Me.mnuIRemoveSubmitOption, Me.mnuISetEMailAddress, Me.MenuISubmitCGI, Me.MenuItem14})
        Me.mnuISubmitResultsOption.Text = "Submit Results &Option"
        '
        'mnuIIncludeSubmitOption
        '
        Me.mnuIIncludeSubmitOption.Checked = True
        Me.mnuIIncludeSubmitOption.Index = 0
        Me.mnuIIncludeSubmitOption.Text = "&Include"
        '
        'mnuIRemoveSubmitOption
        '
        Me.mnuIRemoveSubmitOption.Index = 1
        Me.mnuIRemoveSubmitOption.Text = "&Remove"
        '
        'mnuISetEMailAddress
        '
        Me.mnuISetEMailAddress.Index = 2
        Me.mnuISetEMailAddress.Text = "Set email address"
        '
        'MenuISubmitCGI
        '
        Me.MenuISubmitCGI.Index = 3
        Me.MenuISubmitCGI.Text = "Send results via CGI"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 4
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuISaveToFileYes, Me.mnuISaveToFileNo, Me.MnuISaveToFileAbout})
        Me.MenuItem14.Text = "Allow save results to file option?"
        '
        'mnuISaveToFileYes
        '
        Me.mnuISaveToFileYes.Checked = True
        Me.mnuISaveToFileYes.Index = 0
        Me.mnuISaveToFileYes.Text = "Yes"
        '
        'mnuISaveToFileNo
        '
        Me.mnuISaveToFileNo.Index = 1
        Me.mnuISaveToFileNo.Text = "No"
        '
        'MnuISaveToFileAbout
        '
        Me.MnuISaveToFileAbout.Index = 2
        Me.MnuISaveToFileAbout.Text = "About"
        '
        'MnuIQuizFontSettings
        '
        Me.MnuIQuizFontSettings.Index = 6
        Me.MnuIQuizFontSettings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFont, Me.MenuItem12})
        Me.MnuIQuizFontSettings.Text = "Quiz Font Settings"
        '
        'MenuItemFont
        '
        Me.MenuItemFont.Index = 0
        Me.MenuItemFont.Text = "Font Type, Size and Color"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 1
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuIUnicodeEnabled, Me.MenuIUnicodeDisabled})
        Me.MenuItem12.Text = "Enable Unicode for this Quiz"
        '
        'MenuIUnicodeEnabled
        '
        Me.MenuIUnicodeEnabled.Checked = True
        Me.MenuIUnicodeEnabled.Index = 0
        Me.MenuIUnicodeEnabled.Text = "Yes"
        '
        'MenuIUnicodeDisabled
        '
        Me.MenuIUnicodeDisabled.Index = 1
        Me.MenuIUnicodeDisabled.Text = "No"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 7
        Me.MenuItem1.Text = "Redirect to this location after the test"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 8
        Me.MenuItem13.Text = "-"
        '
        'mnuIRestoreDefaultValues
        '
        Me.mnuIRestoreDefaultValues.Index = 9
        Me.mnuIRestoreDefaultValues.Text = "Restore all Default Values"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 5
        Me.MenuItem9.Text = "|"
        '
        'mnuIFormat
        '
        Me.mnuIFormat.Index = 6
        Me.mnuIFormat.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuISinglePage, Me.mnuISingleQuestion})
        Me.mnuIFormat.Text = "Authoring Screen Settings"
        '
        'mnuISinglePage
        '
        Me.mnuISinglePage.Index = 0
        Me.mnuISinglePage.Text = "Change the Authoring Screen Font"
        '
        'mnuISingleQuestion
        '
        Me.mnuISingleQuestion.Index = 1
        Me.mnuISingleQuestion.Text = "Change the Authoring Screen Color"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 7
        Me.MenuItem10.Text = "|"
        '
        'MnuImport
        '
        Me.MnuImport.Index = 8
        Me.MnuImport.Text = "QRM Login"
        Me.MnuImport.Visible = False
        '
        'MenuIQuizImport
        '
        Me.MenuIQuizImport.Index = 9
        Me.MenuIQuizImport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemImportWizard1, Me.MenuItemImportWizard2, Me.MenuItemImportWizard3, Me.MenuItemSelectedQuestions})
        Me.MenuIQuizImport.Text = "Quiz Import Wizards"
        '
        'MenuItemImportWizard1
        '
        Me.MenuItemImportWizard1.Index = 0
        Me.MenuItemImportWizard1.Text = "Import Questions and Answers from a Text File (*.txt *.rtf)"
        '
        'MenuItemImportWizard2
        '
        Me.MenuItemImportWizard2.Index = 1
        Me.MenuItemImportWizard2.Text = "Import Questions and Answers from Another Quiz File (*.MCQuiz)"
        '
        'MenuItemImportWizard3
        '
        Me.MenuItemImportWizard3.Index = 2
        Me.MenuItemImportWizard3.Text = "Import Wizards: a Formatted Text File as a New Quiz, or a Question Table"
        '
        'MenuItemSelectedQuestions
        '
        Me.MenuItemSelectedQuestions.Index = 3
        Me.MenuItemSelectedQuestions.Text = "Make a Quiz with Selected Questions"
        '
        'MnuIHelp
        '
        Me.MnuIHelp.Index = 10
        Me.MnuIHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuIAbout, Me.MnuIHelpTopic})
        Me.MnuIHelp.Text = "Help"
        '
        'MnuIAbout
        '
        Me.MnuIAbout.Index = 0
        Me.MnuIAbout.Text = "&About"
        '
        'MnuIHelpTopic
        '
        Me.MnuIHelpTopic.Index = 1
        Me.MnuIHelpTopic.Text = "&Help"
        '
        'MenuBackgroundChangem1
        '
        Me.MenuBackgroundChangem1.Index = -1
        Me.MenuBackgroundChangem1.Text = ""
        '
        'imgListBaseForm
        '
        Me.imgListBaseForm.ImageStream = CType(resources.GetObject("imgListBaseForm.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListBaseForm.TransparentColor = System.Drawing.Color.Transparent
        Me.imgListBaseForm.Images.SetKeyName(0, "")
        Me.imgListBaseForm.Images.SetKeyName(1, "")
        Me.imgListBaseForm.Images.SetKeyName(2, "")
        Me.imgListBaseForm.Images.SetKeyName(3, "")
        Me.imgListBaseForm.Images.SetKeyName(4, "")
        Me.imgListBaseForm.Images.SetKeyName(5, "")
        Me.imgListBaseForm.Images.SetKeyName(6, "")
        Me.imgListBaseForm.Images.SetKeyName(7, "")
        Me.imgListBaseForm.Images.SetKeyName(8, "")
        Me.imgListBaseForm.Images.SetKeyName(9, "")
        Me.imgListBaseForm.Images.SetKeyName(10, "table.bmp")
        '
        'tlbBaseForm
        '
        Me.tlbBaseForm.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbBaseForm.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tlbBOpenQuiz, Me.tlbBSaveQuiz, Me.tlbBSeperator_01, Me.tlbBGoFirstQuestion, Me.tlbBPreviousQuestion, Me.tlbBNextQuestion, Me.tlbBGoLastQuestion, Me.tlbBSeparator_02, Me.tlbBAddAnswer, Me.tlbBInsertImage, Me.tlbBDeleteQuestion, Me.tlbBSeparator_03, Me.Import, Me.tlbBViewQuiz})
        Me.tlbBaseForm.ButtonSize = New System.Drawing.Size(53, 36)
        Me.tlbBaseForm.DropDownArrows = True
        Me.tlbBaseForm.ImageList = Me.imgListBaseForm
        Me.tlbBaseForm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tlbBaseForm.Location = New System.Drawing.Point(0, 0)
        Me.tlbBaseForm.Margin = New System.Windows.Forms.Padding(2)
        Me.tlbBaseForm.Name = "tlbBaseForm"
        Me.tlbBaseForm.ShowToolTips = True
        Me.tlbBaseForm.Size = New System.Drawing.Size(836, 50)
        Me.tlbBaseForm.TabIndex = 1
        '
        'tlbBOpenQuiz
        '
        Me.tlbBOpenQuiz.ImageIndex = 5
        Me.tlbBOpenQuiz.Name = "tlbBOpenQuiz"
        Me.tlbBOpenQuiz.Text = "Open Quiz"
        Me.tlbBOpenQuiz.ToolTipText = "Open an existing quiz."
        '
        'tlbBSaveQuiz
        '
        Me.tlbBSaveQuiz.ImageIndex = 6
        Me.tlbBSaveQuiz.Name = "tlbBSaveQuiz"
        Me.tlbBSaveQuiz.Text = "Save"
        Me.tlbBSaveQuiz.ToolTipText = "Save the current quiz."
        '
        'tlbBSeperator_01
        '
        Me.tlbBSeperator_01.Name = "tlbBSeperator_01"
        Me.tlbBSeperator_01.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbBGoFirstQuestion
        '
        Me.tlbBGoFirstQuestion.ImageIndex = 2
        Me.tlbBGoFirstQuestion.Name = "tlbBGoFirstQuestion"
        Me.tlbBGoFirstQuestion.Text = "Go First"
        Me.tlbBGoFirstQuestion.ToolTipText = "Go to the first question in this quiz."
        '
        'tlbBPreviousQuestion
        '
        Me.tlbBPreviousQuestion.ImageIndex = 1
        Me.tlbBPreviousQuestion.Name = "tlbBPreviousQuestion"
        Me.tlbBPreviousQuestion.Text = "Previous"
        Me.tlbBPreviousQuestion.ToolTipText = "Go to the previous question."
        '
        'tlbBNextQuestion
        '
        Me.tlbBNextQuestion.ImageIndex = 0
        Me.tlbBNextQuestion.Name = "tlbBNextQuestion"
        Me.tlbBNextQuestion.Text = "Next"
        Me.tlbBNextQuestion.ToolTipText = "Go to the next question."
        '
        'tlbBGoLastQuestion
        '
        Me.tlbBGoLastQuestion.ImageIndex = 3
        Me.tlbBGoLastQuestion.Name = "tlbBGoLastQuestion"
        Me.tlbBGoLastQuestion.Text = "Go Last"
        Me.tlbBGoLastQuestion.ToolTipText = "Go to the last question in this quiz."
        '
        'tlbBSeparator_02
        '
        Me.tlbBSeparator_02.Name = "tlbBSeparator_02"
        Me.tlbBSeparator_02.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbBAddAnswer
        '
        Me.tlbBAddAnswer.ImageIndex = 9
        Me.tlbBAddAnswer.Name = "tlbBAddAnswer"
        Me.tlbBAddAnswer.Text = "Add Answer"
        Me.tlbBAddAnswer.ToolTipText = "Add another answer to the current question."
        Me.tlbBAddAnswer.Visible = False
        '
        'tlbBInsertImage
        '
        Me.tlbBInsertImage.ImageIndex = 8
        Me.tlbBInsertImage.Name = "tlbBInsertImage"
        Me.tlbBInsertImage.Text = "Add Image"
        Me.tlbBInsertImage.ToolTipText = "Add an image to this question."
        Me.tlbBInsertImage.Visible = False
        '
        'tlbBDeleteQuestion
        '
        Me.tlbBDeleteQuestion.ImageIndex = 7
        Me.tlbBDeleteQuestion.Name = "tlbBDeleteQuestion"
        Me.tlbBDeleteQuestion.Text = "Delete question"
        Me.tlbBDeleteQuestion.ToolTipText = "Delete a question from the quiz."
        '
        'tlbBSeparator_03
        '
        Me.tlbBSeparator_03.Name = "tlbBSeparator_03"
        Me.tlbBSeparator_03.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'Import
        '
        Me.Import.ImageIndex = 4
        Me.Import.Name = "Import"
        Me.Import.Text = "View Quiz"
        Me.Import.ToolTipText = "Import questions and answers from an external source."
        '
        'tlbBViewQuiz
        '
        Me.tlbBViewQuiz.DropDownMenu = Me.cMnuBrowsers
        Me.tlbBViewQuiz.ImageIndex = 4
        Me.tlbBViewQuiz.Name = "tlbBViewQuiz"
        Me.tlbBViewQuiz.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tlbBViewQuiz.Text = "View Quiz"
        Me.tlbBViewQuiz.ToolTipText = "View entire quiz with your default browser."
        Me.tlbBViewQuiz.Visible = False
        '
        'BaseForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(836, 371)
        Me.Controls.Add(Me.tlbBaseForm)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuBaseMenu
        Me.Name = "BaseForm"
        Me.Text = "BaseForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
