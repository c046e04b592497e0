Imports System.Web
Imports System.IO
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.runtime.InteropServices
Imports System.runtime.CompilerServices
Imports System.Environment
Imports System.Net
Imports System.Net.NetworkInformation

Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm


    Private Sub ResetSettings()

        Width = 850

        Height = 550


        ' A DPI other than 96 gets 20 extra pixels of width, giving 870 instead of 850.
        If DpiSetting <> 96 Then
            Width = 870
        End If


        ' Size is the reset size, but Location is wherever the form currently sits.
        My.Settings.MultipleChoiceQuizMakerSize = Size
        My.Settings.MultipleChoiceQuizMakerLocation = Location
        My.Settings.FrmHTMLViewSize = New System.Drawing.Size(635, 446)
        My.Settings.FmrHTMLViewLocation = New System.Drawing.Point(100, 100)
        My.Settings.FrmPrinterSize = New System.Drawing.Size(640, 480)
        My.Settings.FrmPrinterLocation = New System.Drawing.Point(100, 100)
        My.Settings.FrmPrinterSize = New System.Drawing.Size(640, 480)
        My.Settings.FrmPrinterLocation = New System.Drawing.Point(100, 100)
        My.Settings.FrmPrintHTMLShowSize = New System.Drawing.Size(640, 480)
        My.Settings.FrmPrintHTMLShowLocation = New System.Drawing.Point(100, 100)
        My.Settings.frmMainFTPSize = New System.Drawing.Size(640, 480)
        My.Settings.frmMainFTPLocation = New System.Drawing.Point(100, 100)
        My.Settings.frmViewTemplateSize = New System.Drawing.Size(640, 480)
        My.Settings.frmViewTemplateLocation = New System.Drawing.Point(100, 100)
        My.Settings.frmTaskManagerSize = New System.Drawing.Size(640, 480)
        My.Settings.frmTaskManagerLocation = New System.Drawing.Point(100, 100)
        My.Settings.frmTaskManagerSize = New System.Drawing.Size(640, 480)
        My.Settings.frmTaskManagerLocation = New System.Drawing.Point(100, 100)
        My.Settings.BackImageLocation = New Point(100, 100)
        My.Settings.frmSoundLocation = New Point(100, 100)
        My.Settings.frmMCQ_ListLocation = New Point(100, 100)
        My.Settings.frmMCQ_ListSize = New Size(792, 530)
        My.Settings.QuizStatusLocation = New Point(100, 100)
        My.Settings.frmSubmitMailLocation = New Point(100, 100)
        ' Saving here makes the reset survive a restart.
        My.Settings.Save()


    End Sub


    'Resizes the image to standard file sizes.
    'Saves it in the user's temp directory.
    Private Function ImageResizer(ByVal ImageName As String, ByVal ImW As Integer, ByVal ImH As Integer, ByVal FileType As Integer) As Boolean

        ' Scales the picture in pbPreview to exactly ImW x ImH pixels and writes it as
        ' UserTempFolder\ImageName. FileType 1 gives JPEG, 2 gives GIF and 3 gives BMP. Any other
        ' value writes no file but still returns True. Any exception, such as an empty preview or
        ' a size below 1, returns False.
        Try

            Dim InputBMP As New Bitmap(Me.pbPreview.Image)
            Dim OutputBMP As Bitmap
            Dim DestinationImage As Graphics
            Dim intWidth As Integer
            Dim intHeight As Integer

            Dim strWidth As Integer = ImW
            Dim strHeight As Integer = ImH

            intWidth = Val(strWidth)
            intHeight = Val(strHeight)

            OutputBMP = New Bitmap(intWidth, intHeight)
            DestinationImage = Graphics.FromImage(OutputBMP)

            DestinationImage.InterpolationMode = InterpolationMode.HighQualityBicubic
            ' The whole source is stretched into the whole target with no aspect ratio kept. For
            ' example, 800x600 drawn into 400x400 is halved in width but only reduced to two
            ' thirds in height.
            DestinationImage.DrawImage(InputBMP, New Rectangle(0, 0, intWidth, intHeight), New Rectangle(0, 0, InputBMP.Width, InputBMP.Height), GraphicsUnit.Pixel)
            DestinationImage.Dispose()

            ' An existing file is deleted first so the save writes a fresh file under the same
            ' name.
            If My.Computer.FileSystem.FileExists(UserTempFolder & "\" & ImageName) Then
                My.Computer.FileSystem.DeleteFile(UserTempFolder & "\" & ImageName)
            End If

            If FileType = 1 Then
                OutputBMP.Save(UserTempFolder & "\" & ImageName, System.Drawing.Imaging.ImageFormat.Jpeg)
            End If

            If FileType = 2 Then
                OutputBMP.Save(UserTempFolder & "\" & ImageName, System.Drawing.Imaging.ImageFormat.Gif)
            End If

            If FileType = 3 Then
                OutputBMP.Save(UserTempFolder & "\" & ImageName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If

            InputBMP.Dispose()
            OutputBMP.Dispose()

        Catch
            Return False
        End Try


        Return True


    End Function

    Private Sub ConvertMyBMPImage(ByVal Filename As String, ByVal DesiredFormat As ImageFormat, ByVal NewFilename As String)
        Try
            Dim AnImage As Image
            AnImage = Image.FromFile(Filename)
            AnImage.Save(NewFilename, DesiredFormat)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub




    Public Overrides Sub QuizImportButton()
        'This routine allows the user to import an already created quiz into the current quiz

        GetQuizStatus()

        Dim CurrentQuestionStart As Integer = 1
        ' This is the question to return to after the import. It is clamped to the current
        ' question count so it never points past the end, and set to 1 when the question array is
        ' empty.
        Dim CurrentQuestionFin As Object = m_CurrentQuestion

        If IsNothing(MCQuizObj.m_Question) = False Then
            If MCQuizObj.m_Question.Length < CurrentQuestionFin Then
                CurrentQuestionFin = MCQuizObj.m_Question.Length
                If CurrentQuestionFin = 0 Then
                    CurrentQuestionFin = 1
                End If
            End If
        End If

        If IsNothing(MCQuizObj.m_Question) = True And txtQuestion.Text = "" Then
            QuizRestoreName = ""
        End If

        Dim ImportDialog As New ImportIntro
        ImportDialog.ShowDialog()

        ' If the intro dialog asked to save first, the quiz is saved and the dialog is shown
        ' again, so the import continues on the saved quiz.
        If SaveBeforeImport = True Then
            SaveQuizButton()
            ImportDialog.ShowDialog()
        End If

        'Need to reset this feedback just to be sure
        SaveBeforeImport = False


        'This coming part will only execute if the user has no current quiz open...
        If IsNothing(MCQuizObj.m_Question) Then
            ' With no quiz open, the answer tips (8 slots, 0 to 7) and the explanations are reset
            ' to a single empty entry and a new quiz is started. This form closes and nothing
            ' below runs.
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

            ReDim QuestionExplanation(0)
            QuestionExplanation(0) = ""

            Starter2()
            Me.Close()
            Exit Sub
        End If

        FeedBack = FeedBack


        ' This is the question count after the import has run.
        CurrentQuestionStart = MCQuizObj.m_Question.Length

        If FeedBack = True Then

            'If the user uses the done button returning from the imported quiz then we still have the previous
            'total question number saved in #CurrentQuestionStart .. so we just need to save the current quiz
            'title in order to reset this to the new value
            txtQuizTitle.Text = MCQuizObj.QuizTitle

            FeedBack = False
        Else
            GetQuizStatus()
        End If


        'This button needs to be visible so that the user is able to flick through the quiz in the
        'Question Choice Screen if desired
        GoToQuestionButton.Visible = True


        Try

            ' This shows the last question first, then moves back to the question the user had
            ' open. If that position is at or beyond the last question, it stays on the last one.
            ' Any failure falls back to question 1.
            GoToSelectedQuestion(CurrentQuestionStart)

            If CurrentQuestionFin >= CurrentQuestionStart Then
                Return
            End If
            GoToSelectedQuestion(CurrentQuestionFin)

        Catch
            GoToSelectedQuestion(1)
        End Try

    End Sub


    Private Sub MnuIUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuIUndo.Click

        If Me.ActiveControl.Name = "txtQuestion" Then
            txtQuestion.Undo()
        End If

        If Me.ActiveControl.Name = "txtQuizTitle" Then
            txtQuizTitle.Undo()
        End If

        ' check all the txtBoxes for the answers
        Dim loopCount As Integer = m_Textfields.Length
        For IA As Integer = 0 To loopCount - 1

            ' Answer boxes are matched by name, so they must be named txtAnswer_1, txtAnswer_2 and
            ' so on, in the same order as m_Textfields.
            If Me.ActiveControl.Name = "txtAnswer_" & IA + 1 Then
                m_Textfields(IA).Undo()
            End If

        Next
    End Sub

    Private Sub rbNo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbNo.CheckedChanged
    End Sub

    Private Sub mnuISubmitResultsOption_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuISubmitResultsOption.Click

    End Sub

    Private Sub MenuItem8Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem8.Click

        Dim CounterTwo As Integer
        Dim bFirst As Boolean
        Dim bCancelled As Boolean
        Dim bShowMessage As Boolean
        Dim strFolder As String
        Dim OKMessage As MessageFormOK
        Dim fnameTwo As String
        Dim TempStr2 As String
        Dim QuestionCount As Integer
        Dim ProcedeOK As Boolean
        Dim bDone As Boolean
        Dim MyQuestStr As String
        Dim MoveDialog As New MoveQuestions
        Dim objWriterTwo As System.IO.StreamWriter

        MyQuestStr = ""
        bCancelled = False
        bFirst = True
        bDone = False
        bShowMessage = True
        OKMessage = New MessageFormOK
        bShowMessage = False
        ProcedeOK = True

        ProcedeOK = CheckProcedeConditions(1)

        If ProcedeOK = False Then
            Exit Sub
        End If

        QuestionCount = MCQuizObj.Count

        ' Reordering is refused above 500 questions, and below two questions there is nothing to
        ' reorder.
        If QuestionCount > 500 Then
            MsgBox("Sorry, but at present it is not possible to re-order the items in quizzes containing more than 500 questions!")
            Exit Sub
        End If

        GetQuizStatus()

        If MCQuizObj.Count < 2 Then
            Exit Sub
        End If

        ' The list read by MoveQuestions is written here as "<number>|;<question text>*|*" per
        ' question, with line feeds turned into spaces so each question stays on one line. Str
        ' adds a leading space before positive numbers, so question 3 becomes " 3|;What is...*|*".
        For CounterTwo = 0 To MCQuizObj.Count - 1
            TempStr2 = Replace(MCQuizObj.Question(CounterTwo), vbLf, " ")
            MyQuestStr = MyQuestStr & Str(CounterTwo + 1) & "|;" & Trim(TempStr2) & "*|*"
        Next CounterTwo

        Try

            strFolder = UserProjectsFolder
            fnameTwo = strFolder & "\tempques.txt"
            objWriterTwo = New System.IO.StreamWriter(fnameTwo)
            objWriterTwo.WriteLine(MyQuestStr)
            objWriterTwo.Close()

            SelectedQuestion = 0
            FeedBack = False

            MoveDialog.ShowDialog()

            ' Only when the dialog sets FeedBack to True is the view refreshed. It is then cleared
            ' so later dialogs start from False.
            If FeedBack = False Then
                Exit Sub
            End If

            FeedBack = False
            SelectedQuestion += 1

            txtQuizTitle.Text = MCQuizObj.QuizTitle
            ' After reordering, the view restarts at question 1.
            ProcedeOK = GoToNewQuizSelectedQuestion(1)

        Catch

        End Try

    End Sub

    Private Sub mnuViewOnline_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuViewOnline.Click

        ' A quiz with no stored questions and an empty question box is not uploaded.
        If IsNothing(MCQuizObj.m_Question) = True And txtQuestion.Text = "" Then
            'we do not want to save an empty quiz
            Exit Sub
        End If


        Dim MyMessage As New BigMessageForm
        Dim StrB As String

        If LangChoiceInterface = "de" Then
            StrB = "Als spezieller VelbeNor Service haben Sie die Möglichkeit ihre Quizzes auf unseren Server hochzuladen und online zu betrachten." & vbCrLf & _
            "Diese Option setzt eine aktive Internetverbindung voraus und ist derzeit nur mit Quizdateien im *.mht (Web Archive) Format möglich" & vbCrLf & vbCrLf & _
            "Wollen Sie mit dieser Option fortfahren?"
        Else
            StrB = "As a special VelbeNor service you have the opportunity to upload your quiz file to our server and to view it online." & vbCrLf & _
            "This of course requires an active Internet connection and is at present only possible with quizzes saved as .mht (web archive) files." & vbCrLf & vbCrLf & _
            "Would you like to procede with this option?"
        End If

        MyMessage.Label1.Text = StrB
        MyMessage.ShowDialog()

        If FeedBack = True Then
            ' SaveOption and MHTViewOnline apply only to this save and are cleared right after it.
            SaveOption = 3
            MHTViewOnline = True
            SaveQuizButton()

            FeedBack = FeedBack

            SaveOption = 0
            MHTViewOnline = False

            ' FeedBack now reflects the save just made, and the browser is opened only when it is
            ' True.
            If FeedBack = True Then

                Try
                    FeedBack = False
                    ' Backslashes become forward slashes so the saved path can be passed as the
                    ' var1 query value.
                    MHTSavePath = Replace(MHTSavePath, "\", "/")

                    SaveOption = SaveOption
                    FeedBack = False
                    Dim MyString As String = "http://www.quizvendor.example/upload.php?var1=" & MHTSavePath

                    System.Diagnostics.Process.Start(MyString)

                Catch
                    MsgBox("Sorry, but it is not possible at present to upload and view this quiz online")
                End Try

            End If


        End If

    End Sub


    Private Sub ResetAnswersMulti()
        Dim CheckBx As CheckBox

        Dim XY As Integer = 0

        Try


            For XY = 0 To m_CheckBoxes.Length - 1
                ' Every answer box is painted tomato first, then the correct one is painted green
                ' and checked.
                m_CheckBoxes(XY).BackColor = Color.Tomato
            Next
            CheckBx = m_CheckBoxes(1)
            If CheckBx.Checked = True Then
                CheckBx.Checked = False
            Else
                CheckBx.Checked = True
            End If

            CheckBx.Checked = False
            ' m_CorrectAnswer holds 1-based answer numbers and m_CurrentQuestion is 1-based, hence
            ' the two -1 offsets. For example, question 3 with correct answer 2 reads
            ' m_CorrectAnswer(2) and checks m_CheckBoxes(1).
            CheckBx = m_CheckBoxes(MCQuizObj.m_CorrectAnswer(m_CurrentQuestion - 1) - 1)
            CheckBx.Checked = True
            CheckBx.BackColor = Color.GreenYellow
        Catch

        End Try

    End Sub

    Public Sub NetworkChange_NetworkAvailabilityChanged(ByVal sender As Object, ByVal e As NetworkAvailabilityEventArgs)
        ' The 'NetworkAvailabilityChanged' event indicates a transition is occurring.

        ' Synchronize UI thread and network information callback thread.
        If Me.InvokeRequired Then
            ' Network events arrive on a worker thread, so the call is re-sent through Invoke to
            ' run UpdateNetworkInfo on the UI thread. netAvailHandler must already refer to this
            ' method, otherwise Invoke receives Nothing.
            Dim deleg As NetworkAvailabilityChangedEventHandler = netAvailHandler
            Me.Invoke(deleg, New Object() {sender, e})
            Return
        End If

        UpdateNetworkInfo()
    End Sub

    Public Sub NetworkChange_NetworkAddressChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The 'NetworkAddressChanged' event indicates that either the DHCP settings changed, the IP address changed,
        ' or routes to the network have changed. If a network connectivity change is due to a fail-over, it is useful
        ' to dispose of all existing TCP connections on the failed path. Connections on that path no longer function
        ' properly and the application should be notified to re-do them.

        ' Synchronize UI thread and network information callback thread.
        If Me.InvokeRequired Then
            ' This is marshalled the same way and needs addressChangeHandler set beforehand.
            Dim deleg As NetworkAddressChangedEventHandler = addressChangeHandler
            Me.Invoke(deleg, New Object() {sender, e})
            Return
        End If

        UpdateNetworkInfo()

    End Sub

    Private Sub UpdateNetworkInfo()

        Dim sbAddresses As New System.Text.StringBuilder

        ' The reachability ping, and with it the update check, is started only when a network is
        ' reported available.
        If NetworkInterface.GetIsNetworkAvailable Then

            CheckHostReachable("www.quizvendor.example")

            Dim highestSpeed As Long = 0
            For Each ni As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
                If ni.OperationalStatus = OperationalStatus.Up AndAlso _
                ni.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                    ' This may not be the right way to get the IP Address.
                    ' It should be retrieved from the DHCP server if possible.
                    For Each ip As UnicastIPAddressInformation In ni.GetIPProperties.UnicastAddresses
                        If ip.Address.ToString.Length > 15 Then
                            'ignore IPv6 addresses for now
                        Else
                            sbAddresses.Append(ip.Address.ToString).Append(", ")
                        End If
                    Next

                    Dim tmpSpeed As Long = 0
                    tmpSpeed = ni.Speed

                    If tmpSpeed > highestSpeed Then
                        highestSpeed = tmpSpeed
                    End If

                End If
            Next

        End If
    End Sub


    Private Sub CheckHostReachable(ByVal host As String)
        Try

            ' The ping is asynchronous with a 20 second timeout, and its result arrives through
            ' pingHandler. If sending throws, the method returns and hostReachableCheckBox keeps
            ' its previous state.
            Dim p As New Ping

            ' Add PingCompleted event to your Form.
            AddHandler p.PingCompleted, pingHandler

            ' Set the timeout to 20 seconds (20000 milliseconds).
            p.SendAsync(host, 20000, Nothing)
            ' The event handler will be called when the ping completes.
        Catch
            Return

        End Try

    End Sub

    Public Sub p_PingCompleted(ByVal sender As Object, ByVal e As PingCompletedEventArgs)

        ' Synchronize UI thread and network information callback thread.
        If Me.InvokeRequired Then
            ' This is marshalled the same way and needs pingHandler set beforehand.
            Dim deleg As PingCompletedEventHandler = pingHandler
            Me.Invoke(deleg, New Object() {sender, e})
            Return
        End If

        ' A host counts as reachable only when there is no error and the status is Success.
        ' AndAlso keeps e.Reply from being read when e.Error is set.
        hostReachableCheckBox.CheckState = IIf(e.Error Is Nothing AndAlso e.Reply.Status = IPStatus.Success, CheckState.Checked, CheckState.Unchecked)

        If hostReachableCheckBox.Checked = True Then

            Dim tmpStrNewVersionNotice As String = ""
            Dim tmpStrOutOfDateNotice As String = ""

            Dim tmpHostVelbeNor As String = "www.quizvendor.example"

            'online version.dat file
            Dim tmpDownloadSite As String = "http://www.quizvendor.example/update/mcexamupdate.dat"

            Dim tmpNewVersionNo As String = ""

            Try


                'Read in the distant version file ...
                Dim TheWebClient As New WebClient
                ' The version file is expected to be '|'-separated with the version in the third
                ' field (index 2). It is compared as a version against the program's own. A
                ' file with fewer than three fields throws, and the catch below ends the check
                ' without any message.
                Dim sReader As New StreamReader(TheWebClient.OpenRead(tmpDownloadSite))
                Dim versionString As String = sReader.ReadToEnd
                sReader.Close()

                'continue only if the distant version file was read in
                If versionString <> "" Then

                    'split the distant version file up into the individual lines
                    Dim versionArray() As String = Split(versionString, "|")
                    'Interupt the user IF they have an old version of the software running.
                    If New Version(versionArray(2)) <= My.Application.Info.Version Then
                        'up to date
                        tmpStrOutOfDateNotice = "No updates are at present available."

                        ' When up to date, the method returns without showing anything.
                        Exit Sub
                    ElseIf New Version(versionArray(2)) > My.Application.Info.Version Then
                        'out of date
                        tmpStrOutOfDateNotice = "An update is available."
                        tmpStrNewVersionNotice = "Would you like to download it now?"
                        tmpNewVersionNo = versionArray(2)

                    End If
                End If


            Catch
                ' Any download or read error ends the check silently, so being offline never
                ' interrupts the user.
                Exit Sub
            End Try

            FeedBack = False

            'If we are here then the user has at least an old version of the software ... and we may well
            'have a usafe version available

            If My.Settings.ShowUpdateMessage = True Then
                Dim UpdateMessage As New MessageUpdateForm
                UpdateMessage.Label1.Text = tmpStrOutOfDateNotice & " ( v. " & tmpNewVersionNo & " )" & vbCrLf & vbCrLf & _
                tmpStrNewVersionNotice

                UpdateMessage.ShowDialog()

            End If

            If FeedBack = False Then
                Exit Sub
            End If

            'The user wishes to download this update so now just prompt that the progran will shutdown 
            'so that the download and install can take place ...
            FeedBack = False

            Try


                ' Yes opens the download page in the default browser, then End stops the process
                ' at once without running form closing handlers.
                Dim MyMsgBox As Object = MsgBox("The MC Quiz Maker will now shutdown to allow you to download and install the update. Is this OK?", MsgBoxStyle.YesNo, "MC Quiz Maker - Update")
                If MyMsgBox = vbYes Then
                    tmpDownloadSite = "http://www.quizvendor.example/update/Download/DownloadMCQMExam.html"
                    Dim myProcess As Process = System.Diagnostics.Process.Start(tmpDownloadSite)

                    'Now exit the current program ...

                    End

                End If
            Catch
                MsgBox("Unable to connect to the download site", MsgBoxStyle.OkOnly, "Online Update")
            End Try

        End If

    End Sub

    Private Sub UpdatePowerInfo()

    End Sub

    'The functionality of the save to file options works as follows:
    'If the #mnuISaveToFileNo is clicked #SaveToFileOption is set to false
    'If the #mnuISaveToFileYes is clicked #SaveToFileOption is set to #true
    Private Sub mnuISaveToFileYes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuISaveToFileYes.Click
        ' The two menu checks are kept mutually exclusive, and the choice is saved at once so it
        ' persists across restarts.
        mnuISaveToFileYes.Checked = True
        mnuISaveToFileNo.Checked = False
        SaveToFileOption = True
        My.Settings.SaveToFileOption = True
        My.Settings.Save()
    End Sub


    'The functionality of the save to file options works as follows:
    'If the #mnuISaveToFileNo is clicked #SaveToFileOption is set to false
    'If the #mnuISaveToFileYes is clicked #SaveToFileOption is set to #true
    Private Sub mnuISaveToFileNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuISaveToFileNo.Click
        mnuISaveToFileYes.Checked = False
        mnuISaveToFileNo.Checked = True
        SaveToFileOption = False
        My.Settings.SaveToFileOption = False
        My.Settings.Save()
    End Sub

    Private Sub MnuISaveToFileAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuISaveToFileAbout.Click
        MsgBox("It is rather surprising but at present both Firefox and Internet Explorer allow writing a Results.txt file to disk. " & _
        "Firefox always stores the Results.txt file on the user's desktop. Internet Explorer permits the quiz taker to select the location. " & vbCrLf & vbCrLf & _
        "Please note that the save to file operation can be rendered impossible if the browser security settings are too high or " & _
        "a security program running in the background blocks the process. " & vbCrLf & vbCrLf & _
        "Please also note that the option is not activated when viewing your quiz files locally in the Multiple Choice Quiz Maker's internal browser. ", _
        MsgBoxStyle.Information, _
        "Multiple Choice Exam Maker")

    End Sub

    Private Sub panAnswers_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panAnswers.Paint

    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Catcher = 1 records that no quiz was open before the wizard ran. Afterwards every path moves
    ''' to the last question (MCQuizObj.Count), except when Catcher2 is neither 1 nor 2 and no quiz
    ''' was open before. In that case m_Question is cleared instead, so the quiz still counts as not
    ''' open.
    ''' </summary>
    Private Sub MenuItemImportWizard1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemImportWizard1.Click

        'Call the import wizard
        Catcher = 0
        Dim ImportWiz As New ImportWizard

        'the following is to test whether a quiz is open or not EG the counter should not start on
        ' the MCQuizObj when there is no quiz open

        If IsNothing(MCQuizObj.m_Question) Then
            Catcher = 1
        End If

        ImportWiz.ShowDialog()

        If Catcher2 = 1 Then
            Catcher2 = 0

            GoToNewQuizSelectedQuestion(MCQuizObj.Count)

        ElseIf Catcher2 = 2 Then
            Catcher2 = 0

            GoToNewQuizSelectedQuestion(MCQuizObj.Count)

        ElseIf Catcher = 1 Then
            Catcher = 0

            MCQuizObj.m_Question = Nothing

        Else

            GoToNewQuizSelectedQuestion(MCQuizObj.Count)

        End If


    End Sub

    Private Sub MenuItemImportWizard2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemImportWizard2.Click

        'Shows all the questions in a sub Form using a WB control
        'User then chooses import machines

        Dim LoopCounter As Integer
        Dim TempStr2 As String
        Dim MyQuestStr As String = ""

        Dim fnameTwo As String
        Dim strFileSize As String

        LoopCounter = 0
        Catcher = 0

        Dim ListForm As New MELSALINQuizMaker

        'the following is to test whether a quiz is open or not EG the counter should not start on
        ' the MCQuizObj when there is no quiz open

        If IsNothing(MCQuizObj.m_Question) = True Then
            Catcher = 1
        End If


        GetQuizStatus()


        ' This uses the same list format as the reorder menu: " n|;question*|*" per question.
        For CounterTwo As Integer = 0 To MCQuizObj.Count - 1
            TempStr2 = Replace(MCQuizObj.Question(CounterTwo), vbLf, " ")
            'anti cr code
            MyQuestStr = MyQuestStr & Str(CounterTwo + 1) & "|;" & Trim(TempStr2) & "*|*"

        Next CounterTwo


        ' A failed write is ignored, so the list form still opens.
        Try

            strFileSize = UserProjectsFolder
            fnameTwo = strFileSize & "\tempques.txt"
            Dim objWriterTwo As New System.IO.StreamWriter(fnameTwo)
            objWriterTwo.WriteLine(MyQuestStr)
            objWriterTwo.Close()

        Catch

        End Try


        ListForm.Text = "MC Exam Maker: " & MCQuizObj.QuizTitle
        ListForm.btnSelected.Visible = False

        ListForm.ShowDialog()

        'the following is to test whether a quiz is open or not EG the counter should not start on
        ' the MCQuizObj when there is no quiz open
        If IsNothing(MCQuizObj.m_Question) = True Then
            'since the user has cancelled the import operation ..
            m_CurrentQuestion -= 1
            ' With no quiz after the dialog, the view starts again at question 1.
            m_CurrentQuestion = 1
        Else
            If UBound(MCQuizObj.m_Question) < m_CurrentQuestion Then
            End If
        End If

        ' The view moves to the last question, where newly imported questions end up.
        GoToNewQuizSelectedQuestion(MCQuizObj.Count)

        GetQuizStatus()


    End Sub

End Class
