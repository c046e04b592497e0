' Lets the user turn on sending quiz results through a CGI mailer script, and stores the address
' and script location in the shared MCQuizObj and in My.Settings. The Load handler fills the text
' boxes from the settings, and ticks Check1 from the shared CGIMailerSet flag. Command1 validates,
' cleans and saves the values, Command3 restores placeholder defaults, and Command2 just closes.
' Both confirmation prompts read the user's answer from the shared FeedBack flag after the dialog
' closes, not from the returned DialogResult.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class SubmitCGI
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unchecking Check1 switches the CGI mailer off. Otherwise both text boxes must be filled, the
    ''' user must confirm, and the address must pass three checks before anything is written.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim SubmitResultsOK As Integer
        Dim Dialog As MessageFormOK

        ' Leaving Check1 unchecked clears CGIMailerSet and closes at once, so MCQuizObj and
        ' My.Settings keep their earlier values.
        If Check1.CheckState = CheckState.Unchecked Then
            SubmitResultsOK = 0

            CGIMailerSet = False
            Me.Close()
            Exit Sub
        End If

        ' An empty address and an empty script location each get their own resource message, and
        ' the form stays open for correction.
        If Text1.Text = "" And Check1.CheckState = 1 Then
			Dialog = New MessageFormOK
            Dim TempStr As String = ResourcesManager.GetString("msgErrorSubmit.Text")
            Dialog.Label1.Text = TempStr

            Dialog.ShowDialog()
            Dialog = Nothing
            Exit Sub
        End If
        If Text2.Text = "" And Check1.CheckState = 1 Then
			Dialog = New MessageFormOK
            Dim TempStr As String = ResourcesManager.GetString("SubmitCGImBox1.Text")
            Dialog.Label1.Text = TempStr

            Dialog.ShowDialog()
            Dialog = Nothing
            Exit Sub
        End If

        Dim ReplyCGI As DialogResult
        Dim Dialog2 As MessageForm

        If Check1.CheckState = 1 Then
            'ask the user if s/he wants to submit it
            Dialog2 = New MessageForm
            Dim TempStr As String = ResourcesManager.GetString("SubmitCGImBox2.Text")
            Dim TempStr2 As String = ResourcesManager.GetString("SubmitCGImBox3.Text")
            Dialog2.Label1.Text = TempStr & ": " & Text1.Text & vbLf & TempStr2
            ReplyCGI = Dialog2.ShowDialog()
            ' Any answer but True in FeedBack abandons the save, and the form stays open.
            If FeedBack = False Then
                FeedBack = False
                Dialog2 = Nothing
                Exit Sub
            End If
        End If

        ' The script location is copied into MCQuizObj before the address checks, so it stays
        ' there even if a later check rejects the address.
        MCQuizObj.CGILocation = Text2.Text

        Dim mailaddress As String
        Dim length As Integer
        Dim index As Integer
        Dim BeginText, EndText As String

        mailaddress = Text1.Text

        Do
            mailaddress = Trim(mailaddress)
            length = Len(mailaddress)
            index = InStr(mailaddress, VB.ChrW(34))
            If index = 0 Then Exit Do
            BeginText = Mid(mailaddress, 1, index - 1)
            EndText = Mid(mailaddress, index + 1, length)
            mailaddress = BeginText & EndText
        Loop
        ' The @ and dot checks test only that each character is present, not their order, so a dot
        ' before the @ and none after still passes.
        index = InStr(mailaddress, "@")
        If index = 0 Then
            Dialog = New MessageFormOK
            Dim TempStr As String = ResourcesManager.GetString("msgErrorSubmit.Text")
            Dialog.Label1.Text = TempStr

            Dialog.ShowDialog()
            Dialog = Nothing
            Exit Sub
        End If
        index = InStr(mailaddress, ".")
        If index = 0 Then
			Dialog = New MessageFormOK
            Dim TempStr As String = ResourcesManager.GetString("msgErrorSubmit.Text")
            Dialog.Label1.Text = TempStr

            Dialog.ShowDialog()
            Dialog = Nothing
            Exit Sub
        End If
        index = Len(mailaddress)
        If index < 10 Then
			Dialog = New MessageFormOK
            Dim TempStr As String = ResourcesManager.GetString("msgErrorSubmit.Text")
            Dialog.Label1.Text = TempStr

            Dialog.ShowDialog()
            Dialog = Nothing
            Exit Sub
        End If
        ' Applies the same quote stripping to the script location, editing MCQuizObj.CGILocation
        ' in place.
        Do
            MCQuizObj.CGILocation = Trim(MCQuizObj.CGILocation)
            length = Len(MCQuizObj.CGILocation)
            index = InStr(MCQuizObj.CGILocation, VB.ChrW(34))
            If index = 0 Then Exit Do
            BeginText = Mid(MCQuizObj.CGILocation, 1, index - 1)
            EndText = Mid(MCQuizObj.CGILocation, index + 1, length)
            MCQuizObj.CGILocation = BeginText & EndText
        Loop

        'All validations are positive.
        MCQuizObj.SubmitResults = False
        ' The cleaned address, not the raw box text, is what gets stored here and in My.Settings.
        MCQuizObj.SubmitResultsEMailAddress = mailaddress
        MCQuizObj.MelsalinMailer = False

        ' When CGIMailerSet is True, the Load handler ticks Check1 the next time the form opens.
        CGIMailerSet = True

        My.Settings.CGILocationAddress = MCQuizObj.CGILocation
        ' Option 2 marks CGI mode and Command3 writes 0.
        My.Settings.SubmitResultsOptions = 2
        My.Settings.SubmitResultsEMailAddress = mailaddress
        ' Save persists all three settings, so the choice survives a restart.
        My.Settings.Save()

        ' Under Mono, hiding the dialog would leave the main window disabled.
        Me.Close()
        Text1.Text = mailaddress
        Dim SaveOK2, LoadOK2 As Integer
        SaveOK2 = 0 : LoadOK2 = 0
        SubmitResultsOK = 1
    End Sub


    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Me.Close()
    End Sub


    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Dim Dialog As MessageForm = New MessageForm
        Dim SaveOK1, SaveOK2 As String
        Dim myInteger As Integer
        Dim text, CGIText2 As String
        ' Set cue message.
		Dim CancelQuestion As String = ResourcesManager.GetString("msgCancelSubmit.Text")
        ' Falls back to a built-in English question when the resource is empty or returns n/a.
        If CancelQuestion = "" Or CancelQuestion = "n/a" Then
            CancelQuestion = "This will restore the settings to the default values. Is this what you want?"
        End If
		Dialog.Label1.Text = CancelQuestion
		Dim Answer As DialogResult = Dialog.ShowDialog()
        ' On confirmation, the placeholder address and script location go back into the boxes,
        ' MCQuizObj and My.Settings, with SubmitResults set True and CGIMailerSet False. Declining
        ' leaves everything as it was and keeps the form open.
        If FeedBack = True Then
            Check1.CheckState = 0
            Text1.Text = "myaddress@myserver.com"
            CGIText2 = "http://www.myserver.com/cgi-bin/MySendMail.pl"
            Text2.Text = CGIText2
            myInteger = 0
            text = "myaddress@myserver.com"
            SaveOK1 = CStr(0)
            SaveOK2 = CStr(0)
            MCQuizObj.SubmitResults = True
            MCQuizObj.SubmitResultsEMailAddress = "myaddress@myserver.com"
            MCQuizObj.MelsalinMailer = False
            MCQuizObj.CGILocation = "http://www.myserver.com/cgi-bin/MySendMail.pl"
            CGIMailerSet = False

            My.Settings.CGILocationAddress = MCQuizObj.CGILocation
            My.Settings.SubmitResultsEMailAddress = text
            My.Settings.SubmitResultsOptions = 0
            My.Settings.Save()
            Me.Close()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The address box shows My.Settings directly. The script location takes the saved setting, or
    ''' the placeholder when that is empty. Check1 mirrors CGIMailerSet.
    ''' </summary>
    Private Sub SubmitCGI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim text As String = ""
        text = My.Settings.SubmitResultsEMailAddress
        If MCQuizObj.SubmitResultsEMailAddress = "" Then
            text = "myaddress@myserver.com"
        Else
            text = MCQuizObj.SubmitResultsEMailAddress
        End If
        If My.Settings.SubmitResultsCGI = "" Then
            ' Seeds an empty SubmitResultsCGI setting with a default and saves it at once, even if
            ' the form is then cancelled.
            My.Settings.SubmitResultsCGI = "support@softwarevendor.example"
            My.Settings.Save()
        End If
        Text1.Text = My.Settings.SubmitResultsEMailAddress

        MCQuizObj.CGILocation = My.Settings.CGILocationAddress
        If MCQuizObj.CGILocation = "" Then
            MCQuizObj.CGILocation = "http://www.myserver.com/cgi-bin/MySendMail.pl"
        End If
        Text2.Text = MCQuizObj.CGILocation

        If CGIMailerSet = True Then
            Check1.CheckState = 1
        Else
            Check1.CheckState = 0
        End If


        ' Every caption is replaced from ResourcesManager keys, so the form's language follows the
        ' loaded resource set.
        Dim TempString As String = ResourcesManager.GetString("SubmitCGI.Text")
        Me.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGILabel1.Text")
        Me.Label1.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGILabel2.Text")
        Me.Label2.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGILabel4.Text")
        Me.Label4.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGILabel5.Text")
        Me.Label5.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGILabel6.Text")
        Me.Label6.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGILabel7.Text")
        Me.Label7.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGICheck1.Text")
        Me.Check1.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGICommand1.Text")
        Me.Command1.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGICommand2.Text")
        Me.Command2.Text = TempString
        TempString = ResourcesManager.GetString("SubmitCGICommand3.Text")
        Me.Command3.Text = TempString

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start hands the link to the system's default handler rather than opening it
        ' inside the application.
        System.Diagnostics.Process.Start("http://www.scriptarchive.com/")
    End Sub
End Class
