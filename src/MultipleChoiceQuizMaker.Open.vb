' Opens a quiz through MCQuizObj.Open and, if that succeeds, rebuilds the editor for question 1:
' the title, question text, answer fields, correct-answer checkbox, written-answer radio buttons
' and the preview image with its size option. It then copies the quiz's flags into paired menu
' items. It works out the results-delivery mode from SubmitResultsEMailAddress, which holds an
' address, a script or server location, or a one-digit code from "0" to "4". Each delivery branch
' writes its choice back into My.Settings and saves at once, so the choice lasts beyond the
' session. The delivery checks are separate If blocks run one after another, so a later match
' overrides menu state set by an earlier one, and the quiz is finally marked unmodified.
Imports Scripting

Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm

    Public Overrides Sub OpenQuizButton()

        Dim A As Integer

        Dim X As String = ""
        Dim CheckBox As CheckBox
        Dim TextField As RichTextBox

        Dim Width As Integer
        Dim Height As Integer
        Dim locX As Integer
        Dim locY As Integer

        ' FileSystemObject from the Scripting COM library is used here only to strip the directory
        ' from the stored image path.
        Dim FS As New FileSystemObject

        ' Open reports success as True, and every field and menu set below depends on a quiz
        ' having been loaded.
        If MCQuizObj.Open = True Then
            GoToQuestionButton.Visible = True

            m_CheckBoxes(0).Checked = True
            m_CheckBoxes(0).BackColor = Color.GreenYellow

            ' Image state left over from the quiz that was open before is cleared here, and the
            ' zero width makes the image's natural size be measured again further down.
            CurrentPicture = vbNullString
            ImageMaxWidth = 0
            ImageMaxHeight = 0
            OriginalImageSize.Checked = False
            OriginalImageSize.Visible = False

            m_CurrentQuestion = 1

            ' The answer panel controls at indices 4, 7, 10 and 13, one in every three, are
            ' blanked by position, so the order of the panel's child controls must not change.
            panAnswers.Controls(4).Text = ""
            panAnswers.Controls(7).Text = ""
            panAnswers.Controls(10).Text = ""
            panAnswers.Controls(13).Text = ""
            txtQuizTitle.Text = MCQuizObj.QuizTitle
            txtQuestion.Text = MCQuizObj.Question(m_CurrentQuestion - 1).Trim
            LblQuestionNumber.Text = m_CurrentQuestion
            ' VB evaluates the For bounds once, so ResetAnswers runs m_ControlCount - 5 times as
            ' counted on entry (3 times when it is 8), and not at all when it is 5 or less.
            For A = 1 To m_ControlCount - 5
                ResetAnswers()
            Next

            ' Every field is blanked first, so a field beyond the new question's answer count does
            ' not keep text from before.
            For A = 0 To m_Textfields.Length - 1
                m_Textfields(A).Text = ""
            Next
            ' Existing fields are reused while A is below m_ControlCount; for a higher A,
            ' AddAnswer is called first, and m_Textfields must then hold index A. With 4 controls
            ' and 5 answers, fields 0 to 3 are reused and only the fifth answer adds a field.
            For A = 0 To MCQuizObj.AnswerCount(m_CurrentQuestion - 1) - 1
                If m_ControlCount > A Then
                    TextField = m_Textfields(A)
                    TextField.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, A).Trim
                Else
                    AddAnswer()
                    TextField = m_Textfields(A)
                    TextField.Text = MCQuizObj.Answers(m_CurrentQuestion - 1, A).Trim
                End If
            Next
            ' CorrectAnswer is a 1-based answer number, so a stored 3 checks m_CheckBoxes(2); it
            ' must lie between 1 and the number of checkboxes, since 0 would give index -1.
            CheckBox = m_CheckBoxes(MCQuizObj.CorrectAnswer(m_CurrentQuestion - 1) - 1)
            CheckBox.Checked = True

            ' The selected radio button is highlighted and the other is made transparent, so the
            ' colour matches the written-answer flag in both branches.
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
            LblQuestionNumber.Text = m_CurrentQuestion
        ' Question numbers are 1-based and the quiz arrays are 0-based, hence the "- 1".
        CurrentPicture = MCQuizObj.Image(m_CurrentQuestion - 1).Path
        ' No image is loaded when the path is empty or says "none" in any letter case, and the
        ' size option then stays hidden and unchecked as reset above.
        If CurrentPicture <> vbNullString And LCase(CurrentPicture) <> "none" Then
            ' Only the file name of the stored path is kept, so "C:\Old\cat.png" is loaded from
            ' UserProjectsFolder & "\Resources\Images\cat.png", whatever folder it was saved from.
            CurrentPicture = UserProjectsFolder & "\Resources\Images\" & FS.GetFileName(CurrentPicture)
            pbPreview.Image = GetImageFromFile(CurrentPicture)
            ' The preview box takes the display size stored in the quiz, which can differ from the
            ' file's pixel size read below.
            pbPreview.Width = MCQuizObj.Image(m_CurrentQuestion - 1).Width
            pbPreview.Height = MCQuizObj.Image(m_CurrentQuestion - 1).Height
            ' The file is read a second time to get its own pixel size, which becomes the maximum
            ' shown in the size-option label.
            If ImageMaxWidth = 0 Then
                Dim Img As Image = GetImageFromFile(CurrentPicture)
                ImageMaxHeight = Img.Height
                ImageMaxWidth = Img.Width
                Img = Nothing
            End If
            ' ImageBorder is a flag for the whole quiz; the False branch only unchecks the box and
            ' leaves pbPreview.BorderStyle as it was.
            If MCQuizObj.ImageBorder = True Then
                pbPreview.BorderStyle = BorderStyle.FixedSingle
                ImageBorder.Checked = True
            Else
                ImageBorder.Checked = False
            End If

            ' Str puts a leading space before a positive number and Trim removes it, so a 640 by
            ' 480 file gives "(640 x480)".
            OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
            ' The German text replaces the English one when the interface language is "de".
            If LangChoiceInterface = "de" Then
                OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
            End If

            ' Only the image border values 10 and 11 show and check the retain-size option; any
            ' other value leaves it hidden and unchecked from the reset above.
            If MCQuizObj.Image(m_CurrentQuestion - 1).Border = 11 Or MCQuizObj.Image(m_CurrentQuestion - 1).Border = 10 Then
                OriginalImageSize.Checked = True
                OriginalImageSize.Visible = True
                OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                If LangChoiceInterface = "de" Then
                    OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
                End If
            End If
        End If
        Else
            ' A cancelled or failed open leaves the menus, the settings and the modified flag of
            ' the quiz that is still loaded as they were.
            Exit Sub
        End If

        ' Each menu pair works as a two-way switch: each branch checks one item of the pair and
        ' unchecks the other.
        If MCQuizObj.ShowCorrectAnswer Then
            mnuIShowCorrectAnswerYes.Checked = True
            mnuIShowCorrectAnswerNo.Checked = False
        Else
            mnuIShowCorrectAnswerYes.Checked = False
            mnuIShowCorrectAnswerNo.Checked = True
        End If


        If MCQuizObj.SubmitResults Then
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
        Else
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
        End If

        ' The Unicode menu state comes from the form's UnicodeEnabled, not from the quiz file.
        If UnicodeEnabled Then
            MenuIUnicodeEnabled.Checked = True
            MenuIUnicodeDisabled.Checked = False
        Else
            MenuIUnicodeEnabled.Checked = False
            MenuIUnicodeDisabled.Checked = True
        End If

        ' The SubmitResultsOptions setting picks which delivery item is checked, and 3 also turns
        ' on DataBaseSaveOption; a value outside 0 to 3 leaves the items as set above. With
        ' submission off, both delivery items are cleared and Remove is checked, whatever the
        ' setting says.
        If MCQuizObj.SubmitResults Then
            If My.Settings.SubmitResultsOptions = 0 Then
                mnuISetEMailAddress.Checked = False
                MenuISubmitCGI.Checked = False
            End If

            If My.Settings.SubmitResultsOptions = 1 Then
                mnuISetEMailAddress.Checked = True
                MenuISubmitCGI.Checked = False
                mnuIIncludeSubmitOption.Checked = True
                mnuIRemoveSubmitOption.Checked = False
            End If
            If My.Settings.SubmitResultsOptions = 2 Then
                mnuISetEMailAddress.Checked = False
                MenuISubmitCGI.Checked = True
                mnuIIncludeSubmitOption.Checked = True
                mnuIRemoveSubmitOption.Checked = False
            End If
            If My.Settings.SubmitResultsOptions = 3 Then
                mnuISetEMailAddress.Checked = False
                MenuISubmitCGI.Checked = False
                mnuIIncludeSubmitOption.Checked = True
                mnuIRemoveSubmitOption.Checked = False
                DataBaseSaveOption = True
            End If
        Else
            mnuISetEMailAddress.Checked = False
            MenuISubmitCGI.Checked = False
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
        End If

        ' An address containing "@" selects e-mail delivery when submission is on and is saved as
        ' the stored address; with submission off, the menus are set to no submission and the
        ' three mode flags are cleared.
        If InStr(MCQuizObj.SubmitResultsEMailAddress, "@") <> 0 And MCQuizObj.SubmitResults = True Then
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = True
            My.Settings.SubmitResultsEMailAddress = MCQuizObj.SubmitResultsEMailAddress
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = False
            My.Settings.Save()

        ElseIf InStr(MCQuizObj.SubmitResultsEMailAddress, "@") <> 0 And MCQuizObj.SubmitResults = False Then
            MCQuizObj.SubmitResults = False
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = False
            My.Settings.Save()
        End If

        ' A location containing ".cgi" or ".pl" selects the CGI mailer and is saved as the CGI
        ' address.
        If (InStr(MCQuizObj.SubmitResultsEMailAddress, ".cgi") <> 0 Or InStr(MCQuizObj.SubmitResultsEMailAddress, ".pl") <> 0) And MCQuizObj.SubmitResults = True Then
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = True
            mnuISetEMailAddress.Checked = False
            My.Settings.CGILocationAddress = MCQuizObj.SubmitResultsEMailAddress
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = True
            My.Settings.QRMSet = False
            My.Settings.Save()
        ElseIf (InStr(MCQuizObj.SubmitResultsEMailAddress, ".cgi") <> 0 Or (InStr(MCQuizObj.SubmitResultsEMailAddress, ".pl") <> 0)) And Not MCQuizObj.SubmitResults Then
            MCQuizObj.SubmitResults = False
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = False
            My.Settings.Save()
        End If

        If Len(MCQuizObj.SubmitResultsEMailAddress) > 2 And InStr(MCQuizObj.SubmitResultsEMailAddress, "@") = 0 And InStr(MCQuizObj.SubmitResultsEMailAddress, "http://") = 0 And MCQuizObj.SubmitResults = True Then
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.SubmitResultsUserName = MCQuizObj.SubmitResultsEMailAddress
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = True
            My.Settings.Save()
        ElseIf Len(MCQuizObj.SubmitResultsEMailAddress) > 2 And InStr(MCQuizObj.SubmitResultsEMailAddress, "@") = 0 And InStr(MCQuizObj.SubmitResultsEMailAddress, "http://") = 0 And MCQuizObj.SubmitResults = False Then
            MCQuizObj.SubmitResults = False
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = False
            My.Settings.Save()
        End If

        ' A location containing "/qrm" in any case selects local host mode and is saved as its
        ' location. It runs last of the text checks, so "srv/QRM/get.php", which also passes the
        ' user-name check above, ends with LocalHostSet True and QRMSet False.
        If Len(MCQuizObj.SubmitResultsEMailAddress) > 2 And InStr(LCase(MCQuizObj.SubmitResultsEMailAddress), "/qrm") <> 0 And MCQuizObj.SubmitResults = True Then
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostLocation = MCQuizObj.SubmitResultsEMailAddress
            My.Settings.LocalHostSet = True
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = False
            My.Settings.Save()

        ElseIf Len(MCQuizObj.SubmitResultsEMailAddress) > 2 And InStr(LCase(MCQuizObj.SubmitResultsEMailAddress), "/qrm") <> 0 And MCQuizObj.SubmitResults = False Then
            MCQuizObj.SubmitResults = False
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.QRMSet = False
            My.Settings.Save()
        End If

        ' A one-digit code is one character long, so none of the text checks above match it. Codes
        ' "0" to "4" are handled here, each replaced by the saved address or by a placeholder when
        ' none is saved, and "0" also turns submission off.
        If MCQuizObj.SubmitResultsEMailAddress = "0" Then
            MCQuizObj.SubmitResultsEMailAddress = My.Settings.SubmitResultsEMailAddress
            If MCQuizObj.SubmitResultsEMailAddress = "" Then MCQuizObj.SubmitResultsEMailAddress = "myaddress@myserver.com"
            MCQuizObj.SubmitResults = False
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False

            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If
        ' Code "1" turns submission on with e-mail delivery.
        If MCQuizObj.SubmitResultsEMailAddress = "1" Then
            MCQuizObj.SubmitResultsEMailAddress = My.Settings.SubmitResultsEMailAddress
            If MCQuizObj.SubmitResultsEMailAddress = "" Then MCQuizObj.SubmitResultsEMailAddress = "myaddress@myserver.com"
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = True
            My.Settings.LocalHostSet = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.Save()
        End If
        ' Code "2" selects the CGI mailer and also restores the CGI location from the settings,
        ' falling back to a sample script location.
        If MCQuizObj.SubmitResultsEMailAddress = "2" Then

            MCQuizObj.SubmitResultsEMailAddress = My.Settings.SubmitResultsEMailAddress
            If MCQuizObj.SubmitResultsEMailAddress = "" Then MCQuizObj.SubmitResultsEMailAddress = "myaddress@myserver.com"

            MCQuizObj.CGILocation = My.Settings.CGILocationAddress
            If MCQuizObj.CGILocation = "" Then MCQuizObj.CGILocation = "http://www.myserver.com/cgi-bin/MySendMail.pl"

            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = True
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = True
            My.Settings.Save()
        End If
        ' Code "3" selects QRM mode and restores the database user name as well as the address and
        ' the CGI location.
        If MCQuizObj.SubmitResultsEMailAddress = "3" Then

            DataBaseUserName = My.Settings.SubmitResultsUserName
            If DataBaseUserName = "" Then DataBaseUserName = "myusername"

            MCQuizObj.SubmitResultsEMailAddress = My.Settings.SubmitResultsEMailAddress
            If MCQuizObj.SubmitResultsEMailAddress = "" Then MCQuizObj.SubmitResultsEMailAddress = "myaddress@myserver.com"

            MCQuizObj.CGILocation = My.Settings.CGILocationAddress
            If MCQuizObj.CGILocation = "" Then MCQuizObj.CGILocation = "http://www.myserver.com/cgi-bin/MySendMail.pl"

            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = False
            My.Settings.QRMSet = True
            My.Settings.CGIMailerSet = False
            My.Settings.Save()
        End If
        ' Code "4" selects local host mode and, besides the values restored for code "3", restores
        ' the local host location and user name.
        If MCQuizObj.SubmitResultsEMailAddress = "4" Then

            DataBaseUserName = My.Settings.SubmitResultsUserName
            If DataBaseUserName = "" Then DataBaseUserName = "myusername"

            LocalHostLocation = My.Settings.LocalHostLocation
            If LocalHostLocation = "" Then LocalHostLocation = "http://localhost/QRM/getresults.php"

            LocalHostUserName = My.Settings.LocalHostUserName
            If LocalHostUserName = "" Then LocalHostUserName = "myusername"

            MCQuizObj.SubmitResultsEMailAddress = My.Settings.SubmitResultsEMailAddress
            If MCQuizObj.SubmitResultsEMailAddress = "" Then MCQuizObj.SubmitResultsEMailAddress = "myaddress@myserver.com"

            MCQuizObj.CGILocation = My.Settings.CGILocationAddress
            If MCQuizObj.CGILocation = "" Then MCQuizObj.CGILocation = "http://www.myserver.com/cgi-bin/MySendMail.pl"

            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.LocalHostSet = True
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.Save()
        End If
        GetQuizStatus()
        ResetAnswersMulti()
        ' This is cleared last, after this method has itself rewritten SubmitResults,
        ' SubmitResultsEMailAddress and CGILocation on the quiz, so a quiz that was just opened
        ' does not count as changed.
        MCQuizObj.QuizModified = False
    End Sub
End Class
