Partial Public Class FrmMailSubmit
    Inherits System.Windows.Forms.Form

    ' Default values the rest of the code falls back to when a setting is empty.
    Private Const DefaultAddress As String = "myaddress@myserver.com"
    Private Const DefaultCGILocation As String = "http://www.myserver.com/cgi-bin/MySendMail.pl"
    Private Const DefaultUserName As String = "myusername"
    Private Const DefaultLocalHost As String = "http://localhost/QRM/getresults.php"

    Private Sub FrmMailSubmit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The position that FormClosing saved at the last close is restored here.
        Me.Location = My.Settings.frmSubmitMailLocation

        ' SubmitResultsOptions: 0 none, 1 e-mail, 2 CGI, 3 QRM database, 4 QRM on a local host.
        ' With results switched off (and no CGI mailer) the dialog starts on "none".
        Dim Choice As Integer = My.Settings.SubmitResultsOptions
        If MCQuizObj.SubmitResults = False And CGIMailerSet = False Then Choice = 0
        ' Choice picks the radio button in option order; any value outside 1 to 4, including the
        ' forced 0, checks RadioButton1 ("none").
        Select Case Choice
            Case 1 : RadioButton2.Checked = True
            Case 2 : RadioButton3.Checked = True
            Case 3 : RadioButton4.Checked = True
            Case 4 : RadioButton5.Checked = True
            Case Else : RadioButton1.Checked = True
        End Select

        ' Each empty setting is shown with its default, so all four fields open filled.
        TextBox1.Text = My.Settings.SubmitResultsEMailAddress
        If TextBox1.Text = "" Then TextBox1.Text = DefaultAddress
        TextBox2.Text = My.Settings.CGILocationAddress
        If TextBox2.Text = "" Then TextBox2.Text = DefaultCGILocation
        ' TextBox3 holds two different user names: the local host one when option 4 was saved,
        ' otherwise the QRM database one. Button1 writes it back to the setting that matches the
        ' option chosen at that time.
        If Choice = 4 Then
            TextBox3.Text = My.Settings.LocalHostUserName
        Else
            TextBox3.Text = My.Settings.SubmitResultsUserName
        End If
        If TextBox3.Text = "" Then TextBox3.Text = DefaultUserName
        TextBox4.Text = My.Settings.LocalHostLocation
        If TextBox4.Text = "" Then TextBox4.Text = DefaultLocalHost
    End Sub

    ''' <summary>
    ''' Cleans the address the same way SubmitCGI does (quotes removed, trimmed) and returns ""
    ''' after telling the user when it has no "@", no "." or fewer than 10 characters.
    ''' </summary>
    Private Function CheckedAddress(ByVal Text As String) As String
        ' All three tests are evaluated, and any one that fails returns the empty string the
        ' caller checks for. For example, a five-character value with "@" and "." is still
        ' refused, because the length test needs at least 10.
        Dim mailaddress As String = Trim(Replace(Text, Chr(34), ""))
        If InStr(mailaddress, "@") = 0 Or InStr(mailaddress, ".") = 0 Or Len(mailaddress) < 10 Then
            ShowMessage("msgErrorSubmit.Text")
            Return ""
        End If
        Return mailaddress
    End Function

    Private Sub ShowMessage(ByVal Key As String)
        ' The message text is looked up by resource key in ResourcesManager and shown in a modal
        ' OK box.
        Dim Dialog As New MessageFormOK
        Dialog.Label1.Text = ResourcesManager.GetString(Key)
        Dialog.ShowDialog()
        Dialog = Nothing
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The checked radio button sets Choice; with none checked it stays 0, the same as "none".
        Dim Choice As Integer = 0
        If RadioButton2.Checked Then Choice = 1
        If RadioButton3.Checked Then Choice = 2
        If RadioButton4.Checked Then Choice = 3
        If RadioButton5.Checked Then Choice = 4

        Dim Address As String = ""
        ' Only e-mail and CGI submission need the address; an invalid one keeps the dialog open
        ' with nothing changed.
        If Choice = 1 Or Choice = 2 Then
            Address = CheckedAddress(TextBox1.Text)
            If Address = "" Then Exit Sub
        End If
        ' The CGI location is only tested for being blank, not for its form.
        If Choice = 2 And Trim(TextBox2.Text) = "" Then
            ShowMessage("SubmitCGImBox1.Text")
            Exit Sub
        End If

        ' The caller reads SubmitResults, SubmitResultsOptions and CGIMailerSet afterwards to set
        ' its menus.
        MCQuizObj.SubmitResults = (Choice <> 0)
        ' At most one of CGIMailerSet and DataBaseSaveOption is True; option 4 (local host) leaves
        ' both False while SubmitResults is True.
        CGIMailerSet = (Choice = 2)
        DataBaseSaveOption = (Choice = 3)

        ' Only the values of the chosen option are stored; what was typed for the other options is
        ' dropped, and their saved settings stay as they were.
        Select Case Choice
            Case 1
                MCQuizObj.SubmitResultsEMailAddress = Address
                My.Settings.SubmitResultsEMailAddress = Address
            Case 2
                MCQuizObj.SubmitResultsEMailAddress = Address
                MCQuizObj.CGILocation = Trim(Replace(TextBox2.Text, Chr(34), ""))
                My.Settings.CGILocationAddress = MCQuizObj.CGILocation
                My.Settings.SubmitResultsEMailAddress = Address
            Case 3
                ' A blank user name falls back to the default before it is stored, so the global
                ' and the setting get the same value.
                DataBaseUserName = Trim(TextBox3.Text)
                If DataBaseUserName = "" Then DataBaseUserName = DefaultUserName
                My.Settings.SubmitResultsUserName = DataBaseUserName
            Case 4
                LocalHostUserName = Trim(TextBox3.Text)
                If LocalHostUserName = "" Then LocalHostUserName = DefaultUserName
                LocalHostLocation = Trim(TextBox4.Text)
                If LocalHostLocation = "" Then LocalHostLocation = DefaultLocalHost
                My.Settings.LocalHostUserName = LocalHostUserName
                My.Settings.LocalHostLocation = LocalHostLocation
        End Select

        ' Load reads this value back next time, unless results are off and no CGI mailer is set.
        My.Settings.SubmitResultsOptions = Choice
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FrmMailSubmit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This runs for OK, Cancel and the close box alike, so the position is kept even when
        ' nothing else is saved.
        My.Settings.frmSubmitMailLocation = Me.Location
        My.Settings.Save()
    End Sub
End Class
