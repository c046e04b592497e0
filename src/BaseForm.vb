''' <summary>
''' BaseForm is a Windows Forms base class that sets the thread's UI culture from LangChoice before
''' building its controls, then fills a context menu with the web browsers whose paths are
''' configured. The browser table BrowserIndices pairs each menu label with a Browser, and a click
''' on an item finds its Browser by label and launches TempHTMLFile after the preview hooks have
''' run. Toolbar clicks are routed by button index to Overridable hooks, and every hook is empty
''' here, so derived forms supply the real work. State is shared through outside globals such as
''' ViewType, SaveOption, SCORM, ReleaseMe, MCQuizObj and TempHTMLFile, which the hooks set and this
''' class reads after each hook returns.
''' </summary>
Public Class BaseForm

    Public Sub New()
        ' The UI culture must be set before InitializeComponent, because localized form resources
        ' are loaded in the current UI culture while the designer code runs; a culture set later
        ' would not relabel controls that already exist.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(LangChoice)
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Each Browser is created only when its configured path is non-empty, so any of these fields
    ''' can stay Nothing; m_DefaultBrowser being Nothing is what sends the preview path to
    ''' Process.Start instead.
    ''' </summary>
    Private m_DefaultBrowser As MC_Exam_Maker_Suite.Browser, m_IEBrowser As MC_Exam_Maker_Suite.Browser, m_Netscape4xBrowser As MC_Exam_Maker_Suite.Browser, m_Netscape67xBrowser As MC_Exam_Maker_Suite.Browser, m_FireFoxBrowser As MC_Exam_Maker_Suite.Browser, m_MozillaBrowser As MC_Exam_Maker_Suite.Browser, m_Netscape9Browser As MC_Exam_Maker_Suite.Browser, m_OperaBrowser As MC_Exam_Maker_Suite.Browser, m_SafariBrowser As MC_Exam_Maker_Suite.Browser, m_ChromeBrowser As MC_Exam_Maker_Suite.Browser

    Dim ci As String

    Private Sub BaseForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    Private Sub BaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The browser menu is built once per form load, from whatever browser paths are set at
        ' that moment.
        BuildBrowserMenu()
    End Sub

    ''' <summary>
    ''' Sets FlatStyle.System on ButtonBase-derived children so that they take the operating
    ''' system's visual style; recursion happens only inside a matching button, so children of other
    ''' containers are not visited.
    ''' </summary>
    Shared Sub FormatForWinXP(ByVal theControl As Control)
        Dim myControl As Control
        For Each myControl In theControl.Controls
            ' BaseType checks only the immediate parent type: Button, CheckBox and RadioButton
            ' match, but a class derived from Button would not.
            If myControl.GetType.BaseType Is GetType(ButtonBase) Then
                CType(myControl, ButtonBase).FlatStyle = FlatStyle.System
                If myControl.Controls.Count > 0 Then
                    FormatForWinXP(myControl)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ten fixed rows, one per browser kind, with column 0 holding the menu label and column 1 the
    ''' Browser; rows for browsers without a path stay Nothing.
    ''' </summary>
    Private BrowserIndices(,) As Object
    Sub BuildBrowserMenu()
        ' ReDim without Preserve discards any entries from an earlier call and gives indices 0 to
        ' 9 by 0 to 1.
        ReDim BrowserIndices(9, 1)
        Dim broBrowser As MenuItem

        ' An empty DefaultBrowser path means no default entry is added, and m_DefaultBrowser stays
        ' Nothing.
        If DefaultBrowser <> "" Then
            broBrowser = NewMenuItem()

            BrowserIndices(0, 0) = "Default Browser"
            broBrowser.Text = CStr(BrowserIndices(0, 0))
            ' DefaultItem shows this entry in bold as the menu's default choice.
            broBrowser.DefaultItem = True
            broBrowser.Visible = True
            m_DefaultBrowser = New Browser(DefaultBrowser)
            ' The launch pattern is picked by a case-insensitive substring test on the path, and
            ' the first branch that matches wins; for example a path ending in FIREFOX.EXE yields
            ' exe -url "location".
            If InStr(DefaultBrowser, "firefox", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -url ""location"""
            ElseIf InStr(DefaultBrowser, "iexplore", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -nohome ""location"""
            ElseIf InStr(DefaultBrowser, "netscp", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -url ""location"""
            ElseIf InStr(DefaultBrowser, "netscp6", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -url ""location"""
            ElseIf InStr(DefaultBrowser, "netscape", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -url ""location"""
            ElseIf InStr(DefaultBrowser, "mozilla", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -url ""location"""
            ElseIf InStr(DefaultBrowser, "opera", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -url ""location"""
            ElseIf InStr(DefaultBrowser, "chrome", CompareMethod.Text) > 0 Then
                m_DefaultBrowser.LaunchPattern = "exe -url ""location"""
            Else
                ' When no known name is found, the doubled quotes in this literal produce the text
                ' exe ""location"".
                m_DefaultBrowser.LaunchPattern = "exe """"location"""""
            End If
            BrowserIndices(0, 1) = m_DefaultBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            ' All items share one handler, which tells them apart only by their Text, so each
            ' label must stay unique.
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        '''Launch Patterns for possible combinations
        '''Mozilla: exe -url "location"
        '''Netscape 4.x and Netscape 6/7: exe -url "location"
        '''Opera 5: exe -url "location"
        '''Opera 6/7: exe -url "location"

        If IEBrowser <> "" Then
            broBrowser = NewMenuItem()
            ' The label stored in the table is the same string shown on the menu item, which is
            ' what lets the click handler find row 1 again.
            BrowserIndices(1, 0) = "Internet Explorer"
            broBrowser.Text = CStr(BrowserIndices(1, 0))
            m_IEBrowser = New Browser(IEBrowser)
            m_IEBrowser.LaunchPattern = "exe -nohome ""location"""
            BrowserIndices(1, 1) = m_IEBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If Netscape4xBrowser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(2, 0) = "Netscape 4.x"
            broBrowser.Text = CStr(BrowserIndices(2, 0))
            m_Netscape4xBrowser = New Browser(Netscape4xBrowser)
            m_Netscape4xBrowser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(2, 1) = m_Netscape4xBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If Netscape67xBrowser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(3, 0) = "Netscape 6/7"
            broBrowser.Text = CStr(BrowserIndices(3, 0))
            m_Netscape67xBrowser = New Browser(Netscape67xBrowser)
            m_Netscape67xBrowser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(3, 1) = m_Netscape67xBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If FireFoxBrowser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(4, 0) = "Firefox"
            broBrowser.Text = CStr(BrowserIndices(4, 0))
            m_FireFoxBrowser = New Browser(FireFoxBrowser)
            m_FireFoxBrowser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(4, 1) = m_FireFoxBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If MozillaBrowser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(5, 0) = "Mozilla"
            broBrowser.Text = CStr(BrowserIndices(5, 0))
            m_MozillaBrowser = New Browser(MozillaBrowser)
            m_MozillaBrowser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(5, 1) = m_MozillaBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If Netscape9Browser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(6, 0) = "Netscape"
            broBrowser.Text = CStr(BrowserIndices(6, 0))
            m_Netscape9Browser = New Browser(Netscape9Browser)
            m_Netscape9Browser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(6, 1) = m_Netscape9Browser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If OperaBrowser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(7, 0) = "Opera"
            broBrowser.Text = CStr(BrowserIndices(7, 0))
            m_OperaBrowser = New Browser(OperaBrowser)
            m_OperaBrowser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(7, 1) = m_OperaBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If ChromeBrowser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(8, 0) = "Chrome"
            broBrowser.Text = CStr(BrowserIndices(8, 0))
            m_ChromeBrowser = New Browser(ChromeBrowser)
            m_ChromeBrowser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(8, 1) = m_ChromeBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

        If SafariBrowser <> "" Then
            broBrowser = NewMenuItem()
            BrowserIndices(9, 0) = "Safari"
            broBrowser.Text = CStr(BrowserIndices(9, 0))
            m_SafariBrowser = New Browser(SafariBrowser)
            m_SafariBrowser.LaunchPattern = "exe -url ""location"""
            BrowserIndices(9, 1) = m_SafariBrowser
            cMnuBrowsers.MenuItems.Add(broBrowser)
            AddHandler broBrowser.Click, AddressOf broBrowser_Click
        End If

    End Sub

    Private Function NewMenuItem() As MenuItem
        Dim myMenuItem As New MenuItem
        Return myMenuItem
    End Function

    ''' <summary>
    ''' Looks up the clicked label in BrowserIndices, runs ClassicView and ViewQuizButtonBefore, and
    ''' launches TempHTMLFile in the matching Browser only if those hooks leave a quiz to show and
    ''' ReleaseMe True.
    ''' </summary>
    Private Sub broBrowser_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim b As Browser, i As Integer
        Dim item As MenuItem = CType(sender, MenuItem)

        If TypeOf sender Is MenuItem Then
            Console.WriteLine(item.Index)
            Console.WriteLine(item.Text)
            For i = 0 To 9
                ' Rows left Nothing compare as an empty string in this late-bound comparison, so
                ' they never match a non-empty label.
                If BrowserIndices(i, 0) = item.Text Then
                    b = CType(BrowserIndices(i, 1), Browser)
                End If
            Next
        End If

        MyBrowserIE = False

        ' The Binary comparison is case-sensitive, so only a label containing exactly "Internet
        ' Explorer" sets MyBrowserIE.
        If InStr(item.Text, "Internet Explorer", CompareMethod.Binary) <> 0 Then MyBrowserIE = True

        ViewerSelected = True
        ClassicView()
        ViewQuizButtonBefore()
        ' When MCQuizObj.Count is -1 or ReleaseMe is False, the handler returns before launching
        ' anything.
        If MCQuizObj.Count = -1 Or ReleaseMe = False Then Exit Sub

        If TypeOf sender Is MenuItem Then
            Console.WriteLine(item.Index)
            Console.WriteLine(item.Text)
            For i = 0 To 9
                ' Clicking "Opera", for example, matches only row 7, so
                ' m_OperaBrowser.Launch(TempHTMLFile) runs once.
                If BrowserIndices(i, 0) = item.Text Then
                    b = CType(BrowserIndices(i, 1), Browser)
                    b.Launch(TempHTMLFile)
                End If
            Next
        End If
    End Sub

    Private Sub tlbBaseForm_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbBaseForm.ButtonClick
        ' SCORM is cleared before every toolbar action, so only code run after this point can turn
        ' it on again.
        SCORM = False
        ' Cases follow the button's position in the toolbar, with 2 and 7 as separators; inserting
        ' or moving a button shifts every later case.
        Select Case Me.tlbBaseForm.Buttons.IndexOf(e.Button)
            Case 0
                'Opens a quiz file
                OpenQuizButton()
            Case 1
                'Saves the current quiz
                ViewType = 2
                SaveOption = 0
                ' The literal "myusername" is treated as an unchanged entry, and saving stops with
                ' a message in German or English depending on LangChoiceInterface.
                If DataBaseSaveOption = True And DataBaseUserName = "myusername" Then
                    If LangChoiceInterface = "de" Then
                        MsgBox("Der QRM-Databasename ist ungültig, bitte überprüfen Sie Ihren Eintrag!")
                    Else
                        MsgBox("The QRM Data Base name is not valid, please check your entry!")
                    End If

                    Exit Sub
                End If
                SaveQuizButton()
                If MCQuizObj.Count = -1 Or ReleaseMe = False Then Exit Sub
            Case 2
                'seperator

            Case 3
                'Switches display to first question
                GoToFirstQuestionButton()
            Case 4
                'Switches display to previous question
                GoToPreviousQuestionButton()
            Case 5
                'Switches display to next question
                GoToNextQuestionButton()
            Case 6
                'Switches display to last question
                GoToLastQuestionButton()
            Case 7
                'seperator

            Case 8
                'Adds a new answer for the current question
                AddAnswerButton()
            Case 9
                'Adds an image to the current question
                AddImageToQuestionButton()
            Case 10
                'Deletes a question from the quiz
                DeleteQuestionButton()
            Case 12
                ' ViewType 1 and 2 choose the path GetMeAfterSave opens: 2 points to temp.html in
                ' the projects folder and any other value to the saved quiz location.
                ViewType = 1
                ClassicView()
                Exit Sub
            Case 13
                'previews the quiz in the default browser
                If DataBaseSaveOption = True And DataBaseUserName = "myusername" Then
                    If LangChoiceInterface = "de" Then
                        MsgBox("Der QRM-Databasename ist ungültig, bitte überprüfen Sie Ihren Eintrag!")
                    Else
                        MsgBox("The QRM Data Base name is not valid, please check your entry!")
                    End If

                    Exit Sub
                Else
                    SCORM = False

                    ' The later assignment of True overrides both of these checks, so a preview
                    ' always runs with MyBrowserIE True.
                    If InStr(DefaultBrowser, "Internet Explorer", CompareMethod.Binary) = 0 Then MyBrowserIE = False
                    If InStr(DefaultBrowser, "Internet Explorer", CompareMethod.Binary) Then MyBrowserIE = True

                    ViewerSelected = True
                    MyBrowserIE = True
                    ViewQuizButtonBefore()
                    ' ReleaseMe is reset to True before leaving, so one refused preview does not
                    ' block the next attempt; BackGroundWorkerSuccess is reset the same way on the
                    ' next line.
                    If MCQuizObj.Count = -1 Or ReleaseMe = False Then ReleaseMe = True : Exit Sub
                    If BackGroundWorkerSuccess = False Then BackGroundWorkerSuccess = True : Exit Sub

                    SaveOption = 0
                    ' The preview opens the file already saved for the current quiz rather than
                    ' the temp.html path used after saving.
                    TempHTMLFile = CurrentQuizObject.SavedFileToLocation
                    ' Without a default browser found at load time, m_DefaultBrowser is Nothing
                    ' here and the page is opened through the shell instead. This path has no Try.
                    If m_DefaultBrowser Is Nothing Then
                        Process.Start(TempHTMLFile)
                    Else
                        m_DefaultBrowser.Launch(TempHTMLFile)
                    End If
                End If
                ' ViewQuizButtonAfter runs only on the non-exiting path, after a launch has been
                ' attempted.
                ViewQuizButtonAfter()
        End Select
    End Sub
    ''' <summary>
    ''' These Overridable subs are empty here; the toolbar, the menus and the browser handler call
    ''' them, so a derived form overrides them to give each button its behavior.
    ''' </summary>
    Public Overridable Sub BeforeLaunch()

    End Sub
    Public Overridable Sub AfterLaunch()

    End Sub
    Public Overridable Sub OpenQuizButton()
    End Sub
    Public Overridable Sub SaveQuizButton()

    End Sub
    Public Overridable Sub GoToFirstQuestionButton()
    End Sub
    Public Overridable Sub GoToPreviousQuestionButton()
    End Sub
    Public Overridable Sub GoToNextQuestionButton()
    End Sub
    Public Overridable Sub GoToLastQuestionButton()
    End Sub
    Public Overridable Sub AddAnswerButton()
    End Sub
    ''' <summary>
    ''' Both preview paths call this before launching and then read MCQuizObj.Count and ReleaseMe,
    ''' so an override signals that the preview should stop through those values.
    ''' </summary>
    Public Overridable Sub ViewQuizButtonBefore()
    End Sub
    Public Overridable Sub ViewQuizButtonAfter()
    End Sub
    Public Overridable Sub AddImageToQuestionButton()
    End Sub
    Public Overridable Sub DeleteQuestionButton()
    End Sub
    Public Overridable Sub SaveMenuClick()
    End Sub
    Public Overridable Sub QuizImportButton()

    End Sub
    Public Overridable Sub ClassicView()
    End Sub

    ''' <summary>
    ''' Sets LangChoice and calls Main again after closing; since the constructor applies
    ''' LangChoice, any BaseForm created afterwards is built in German.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LangChoice = "de"
        Me.Close()
        Main()
    End Sub

    ''' <summary>
    ''' The same restart as the German item, but with the English culture name.
    ''' </summary>
    Private Sub mnuIQuizLanguage_01_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LangChoice = "en"
        Me.Close()
        Main()
    End Sub
    ''' <summary>
    ''' If the culture cannot be created, the thread keeps its previous UI culture, and the message
    ''' names the requested culture.
    ''' </summary>
    Public Sub SetUICulture(ByVal culture As String)
        ' The CultureInfo constructor throws for a name it does not recognize, and the catch-all
        ' handler shows the message instead.
        Try
            Threading.Thread.CurrentThread.CurrentUICulture = _
                New System.Globalization.CultureInfo(culture)
        Catch
            ' The message is always in English, whatever the interface language.
            MessageBox.Show( _
                culture & _
                " unfortunately isn't supported." & vbCrLf & _
                "At present only German and English are available " & _
                "as options for the authoring interface.", _
                "Error", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Later checks override earlier ones, so SaveOption 3 beats SCORM, which beats ViewType; for
    ''' example ViewType 2 with SCORM True and SaveOption 0 gives
    ''' UserTempFolder\FTPUpload\index.html, and the function always returns Nothing.
    ''' </summary>
    Function GetMeAfterSave() As String
        Try
            If ViewType = 2 Then
                TempHTMLFile = UserProjectsFolder & "\temp.html"
            Else
                TempHTMLFile = CurrentQuizObject.SavedFileToLocation
            End If
            If SCORM = True Then
                TempHTMLFile = UserTempFolder & "\FTPUpload\index.html"
            End If
            If SaveOption = 3 Then
                TempHTMLFile = UserTempFolder & "\temp.mht"
            End If
            ' If m_DefaultBrowser is Nothing, the NullReferenceException raised here is caught
            ' below and reported as a viewing error after a save.
            m_DefaultBrowser.Launch(TempHTMLFile)
            Return Nothing
        Catch ex As System.Exception
            MsgBox("The file has been saved but cannot be viewed in your default browser." & vbCrLf & "Please check the quiz entries and try again." & vbCrLf & vbCrLf & "The error message is as follows:" & vbCrLf & ex.Message, , "Error Saving Quiz File")
            Return Nothing
        End Try

    End Function


    Private Sub MnuImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuImport.Click
        Dim myLocalHostLocation As String
        If My.Settings.LocalHostSet = True Then
            myLocalHostLocation = My.Settings.LocalHostLocation
            myLocalHostLocation = Replace(myLocalHostLocation, "getresults.php", "main_login.php")
            Process.Start(myLocalHostLocation)
        Else
            Process.Start("http://www.quizvendor.example/qrm/main.php")
        End If
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub mnuINew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuINew.Click

    End Sub

    Private Sub MenuIQuizImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImportWizard3.Click
        ' The import wizard menu item only forwards to the QuizImportButton hook, which a derived
        ' form must override for anything to happen.
        QuizImportButton()
    End Sub
End Class
