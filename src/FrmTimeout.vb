' Lets the user choose whether a quiz taker is relocated and to which address, keeping both
' choices in My.Settings. The Load handler fills the text box and check box from the saved
' settings, and the empty address always becomes "about:blank". Command1 checks the typed address
' for forbidden characters before saving, and Command2 resets the settings only after the user
' confirms in a MessageForm dialog. VerifyButton tries to open the address with a WebClient. A
' single shared form instance is created on demand through DefInstance.
Imports System.Net
Imports System.IO

Friend Class FrmTimeout
	Inherits System.Windows.Forms.Form

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As FrmTimeout
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As FrmTimeout
        Get
            ' A disposed form cannot be shown again, so a closed instance is replaced with a fresh
            ' one as well as a missing one.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag is True only while the constructor runs.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New FrmTimeout()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As FrmTimeout)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		Dim Minutes As Integer
		Dim Seconds As Integer
		Dim Esp As String
		Dim NumChars As Integer
		Dim i As Integer
		
		i = 0
		Minutes = 0
		Seconds = 0
		Esp = ""
		
        'INPUT VALIDATION 
		
        If Check2.CheckState = System.Windows.Forms.CheckState.Checked Then
            Dim Reps As String
            Dim invL As String
            Reps = Trim(Text2.Text)
            ' An empty address becomes "about:blank", so the saved address is never empty.
            If Reps = "" Then Reps = "about:blank"
            Text2.Text = Reps
            ' The forbidden characters are asterisk, double quote, less-than, greater-than and
            ' pipe.
            invL = "*" & Chr(34) & "<>|"
            NumChars = Len(Trim(Text2.Text))
            For i = 1 To NumChars
                Esp = Mid(Text2.Text, i, 1)
                If InStr(invL, Esp) <> 0 And Text2.Text <> "about:blank" Then
                    MsgBox("Sorry! Something appears to be wrong with the relocation address that you entered. Please check it carefully.", MsgBoxStyle.OkOnly, "Relocation Options")
                    Text2.Focus()
                    Exit Sub
                End If
            Next i
            My.Settings.Relocate = True
            My.Settings.reDirect = Trim(Text2.Text)
        End If
        ' Relocate is written on both branches. When unchecked, reDirect keeps its old value and
        ' is not validated.
        If Check2.CheckState = System.Windows.Forms.CheckState.Checked Then
            My.Settings.Relocate = True
        Else
            My.Settings.Relocate = False
        End If

        My.Settings.Save()
        'Me.Close unloads the frmTimeout form unconditionally
        Me.Close()
		
	End Sub
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim newmessageform As New MessageForm
        Dim MessageString As String = ResourcesManager.GetString("msgTimeoutCancel.Text")
        newmessageform.Label1.Text = MessageString
        FeedBack = FeedBack
        Dim result As DialogResult = newmessageform.ShowDialog()

        ' FeedBack is read after the modal dialog closes. Only a True value clears it and resets
        ' the relocation to "about:blank".
        If FeedBack Then
            FeedBack = False
            My.Settings.Relocate = False
            My.Settings.reDirect = "about:blank"
            My.Settings.Save()
            Me.Close()
        Else
            newmessageform = Nothing
            Return
        End If
    End Sub
	
	Private Sub FrmTimeout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The address is saved before it is shown, so the stored value is never empty after
        ' loading.
        If My.Settings.reDirect = "" Then My.Settings.reDirect = "about:blank"
        My.Settings.Save()
        Text2.Text = My.Settings.reDirect
        If Text2.Text = "" Then Text2.Text = "about:blank"
        If My.Settings.Relocate Then
            Check2.Checked = True
        Else
            Check2.Checked = False
        End If
        Label6.Text = "Please make sure that you enter the COMPLETE path to the relocation address:" & vbLf & vbLf & _
        "                    For example: http://www.quizsite.example/index.html" & vbLf & _
        vbLf & "If you choose to leave the 'about:blank' text in the relocation box, the quiz taker will be sent to the familar Microsoft blank page."
    End Sub
	
	Private Sub Text1_Change()
		
	End Sub
	
	Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged
	End Sub
	'A simple function to check for an valid http path ex: http://www.mydomainname.com/mypage.html
	Public Function verifyURL(ByRef theURL As String) As Boolean
		Dim wC As WebClient = New WebClient
		Dim tempStream As Stream
		'Checks for the start of the http string
		If InStr(LCase(theURL), "http://") Then
            Try
                ' A failed connection or an error response raises an exception. The Catch branch
                ' turns that into False.
                tempStream = wC.OpenRead(theURL)
                tempStream.Close()

                MsgBox("The selected HTTP path exists.", MsgBoxStyle.Information, "Information")
                verifyURL = True
            Catch ex As Exception
                MsgBox("The selected HTTP path does not seem to exist or is invalid. Please check.", MsgBoxStyle.Information, "Information")
                verifyURL = False
            Finally
                wC.Dispose()
            End Try
		Else
            MsgBox("Not a valid URL, cannot verify the HTTP path.", MsgBoxStyle.Information, "Information")
            wC.Dispose()
            Return False
		End If
	End Function
	
	Private Sub VerifyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerifyButton.Click
        ' A blank address or "about:blank" is not checked online.
        If Trim(Text2.Text) = "" Or Trim(Text2.Text) = "about:blank" Then Exit Sub
		
        Dim Verified As Boolean
        Verified = verifyURL(Trim(Text2.Text))
	End Sub
	Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
		
	End Sub
	
	Private Sub MaskEdBox1_MaskInputRejected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles MaskEdBox1.MaskInputRejected
		
	End Sub
End Class
