''' <summary>
''' Runs a registration and trial screen. When RegisteredUser is set, loading it goes straight to a
''' modal MultipleChoiceQuizMaker dialog. Otherwise a counter kept in My.Settings goes up by one on
''' each load and fills a progress bar capped at 75. Clicking Picture2 or Label5 opens a purchase or
''' support page in the browser, but only after WebSiteIsAvailable probes it; if the probe fails, a
''' message is shown instead. Once this form finishes closing, End in FormClosed stops the whole
''' application.
''' </summary>
Friend Class FormSecurity12
	Inherits System.Windows.Forms.Form

	Public FeedBack As Boolean

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As FormSecurity12
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Returns the cached instance and builds a new form when there is none or the old one was
	''' disposed. m_InitializingDefInstance is True only while that constructor runs. Setting
	''' Nothing makes the next Get build a fresh form.
	''' </summary>
	Public Shared Property DefInstance() As FormSecurity12
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New FormSecurity12()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As FormSecurity12)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	
	''' <summary>
	''' End stops the whole process, not just this form.
	''' </summary>
	Private Sub FormSecurity12_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		End
	End Sub
	
	Private Sub FormSecurity2_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
	End Sub
	
	Private Sub FormSecurity2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim intFeedBack As Integer
		' Registered users skip the trial counter entirely.
		If RegisteredUser Then
			Me.Hide()
			Me.Close()
			Dim f As New MultipleChoiceQuizMaker
			f.ShowDialog()
			Exit Sub
		End If
		
		ProgressBar1.Maximum = 75
		intFeedBack = My.Settings.frmQuizFeedback
		' A stored 10 shows 10 on the bar and saves 11. A stored 75 shows 75 and saves 76. From
		' then on the Else branch holds the bar at 75 and the counter stops changing.
		If intFeedBack < 76 Then
			ProgressBar1.Value = intFeedBack
			intFeedBack = intFeedBack + 1
			My.Settings.frmQuizFeedback = intFeedBack
			' Saving keeps the count across restarts.
			My.Settings.Save()
		Else
			ProgressBar1.Value = 75
		End If
		
	End Sub
	
	Function IsCorrect(ByRef Yes As String) As String
	End Function
	
	Function IsCorrectFile(ByRef Yes As String) As String
		Dim ii, iii As Short
		Dim Temp1 As String
		
		On Error GoTo ErrorHandler
		Dim intErrorCode As Short
		intErrorCode = 1
		
		' Jumps over the handler, so the handler is reached only through On Error. It reports the
		' stage reached in intErrorCode (1 to 4) and then ends the application.
		GoTo Springroll
		
ErrorHandler: 
		MsgBox("Error number " & Str(Err.Number) & "  in FormSecurity2 [IsCorrectFile] at location " & Str(intErrorCode) & "   For help, please notify support at www.examplevendor.example")
		End
		
		Exit Function
		'-------------
Springroll: 
		intErrorCode = 2
		ii = Len(Yes)
		' Temp1 becomes "Yes" only for a string of exactly 73 characters.
		If ii <> 73 Then
			Temp1 = "No"
		End If
		If ii = 73 Then
			Temp1 = "Yes"
		End If
		
		intErrorCode = 3
		
		ii = Len(Yes)
		iii = InStr(Yes, "-2E0-809-908-0E2-")
		' InStr returns 0 when the marker is absent, and 0 equals False. So a 73-character string
		' without the marker ends as "No".
		If iii = False Then
			Temp1 = "No"
		End If
		
		
		intErrorCode = 4
		
	End Function
	
	Private Sub FormSecurity2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		
		' Moving over the form turns Label5 back to black, undoing the red set in
		' Label5_MouseMove.
		Label5.ForeColor = System.Drawing.Color.Black
		
	End Sub
	
	Private Sub FormSecurity2_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
	End Sub
	
	Private Sub Label5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label5.Click
		
		' ConsultMe runs before On Error is set, so its errors are not caught by the handler
		' below.
		ConsultMe()
		
		On Error GoTo ErrorHandler
		Label5.ForeColor = System.Drawing.Color.Black
		
		Exit Sub
ErrorHandler: 
		Select Case Err.Number
			Case 55
				MsgBox("File already open..", MsgBoxStyle.Critical)
			Case Else
				MsgBox("An unknown error occurred in module FormSecurity2" & Err.Number & ". Please write down the error number and contact support.", MsgBoxStyle.Critical)
		End Select
		
		Label5.ForeColor = System.Drawing.Color.Black
		
	End Sub
	
	Private Sub Picture1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.Click
		
		Try
			' Any exception is swallowed. If FunctionOne throws, Hide is skipped and this form
			' stays visible.
			ControlForm.FunctionOne()
			Me.Hide()
		Catch ex As Exception
		End Try
		
	End Sub
	
	Private Sub Label5_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		
		Label5.ForeColor = System.Drawing.Color.Red
		
	End Sub
	
	Private Sub Picture2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture2.Click
		BuyMe()
	End Sub
	
	Private Sub cmdExit_Click()
		Me.Close()
	End Sub
	
	Private Sub cmdcancel_Click()
		Me.Close()
	End Sub
	
	Private Sub Picture5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		Dim f As Form56
		
		f = New Form56
		f.ShowDialog()
		
		' Form56 is shown modally first, and RegisteredUser is checked only after it closes. If
		' the user is then registered, this follows the same path as Picture1.
		If RegisteredUser = True Then
			f.Close()
			f = Nothing
			
			Try
				ControlForm.FunctionOne()
				Me.Hide()
			Catch ex As Exception
			End Try
		End If
		
	End Sub
	
	Private Function WebSiteIsAvailable(ByVal linkText As String) As Boolean
		
		' The Uri is built outside the Try, so malformed text throws to the caller instead of
		' returning False.
		Dim siteUri As New System.Uri(linkText)

		Dim siteReq As System.Net.WebRequest
		Dim siteResp As System.Net.WebResponse

		Try
			'create the required request objects
			siteReq = System.Net.WebRequest.Create(siteUri)
			' Any failure of the request, including an error HTTP status, which WebRequest raises
			' as an exception, leads to False.
			siteResp = siteReq.GetResponse()
			siteResp.Close()
			WebSiteIsAvailable = True
		Catch notAvailable As Exception
			WebSiteIsAvailable = False
		End Try
		siteResp = Nothing
		siteReq = Nothing
		siteUri = Nothing


	End Function
	
	Private Sub BuyMe()
		
		Dim Lat As String
		Dim Account As String
		
		Account = "www.examplevendor.example"
		
		Lat = "http://www.examplevendor.example/mc-exam-maker/mc-exam-maker-purchase.html"
		
		' Probing first means an unreachable page produces the message box instead of launching
		' the browser.
		If WebSiteIsAvailable(Lat) Then
			System.Diagnostics.Process.Start(Lat)
		Else
			Dim Msg As String = "Unable to connect to the site" & vbNewLine & Account & vbNewLine & vbNewLine & "(Are you connected to the Internet?!?)"
			Dim Title As String = "No Response"
			MessageBox.Show(Msg, Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End If
		
	End Sub
	
	Private Sub Picture2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.MouseEnter
		
	End Sub
	
	Private Sub ConsultMe()
		
		Dim Lat As String
		Dim Account As String
		
		Account = "www.examplevendor.example"
		
		Lat = "http://www.examplevendor.example/multiple-choice-quiz-maker-support.html"
		
		' Same probe-then-open flow as BuyMe, for the support page.
		If WebSiteIsAvailable(Lat) Then
			System.Diagnostics.Process.Start(Lat)
		Else
			Dim Msg As String = "Unable to connect to the site" & vbNewLine & Account & vbNewLine & vbNewLine & "(Are you connected to the Internet?!?)"
			Dim Title As String = "No Response"
			MessageBox.Show(Msg, Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End If
		
	End Sub
	
	Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
		
	End Sub
	
	Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.Close()
	End Sub
End Class
