Imports System.Windows.Forms

''' <summary>
''' The quiz option dialogs, each driven through its own handlers on paths without a message box.
''' </summary>
Public Class OptionsTests
    ''' <summary>
    ''' Every test reads and writes this one shared default settings object, so a value set here
    ''' lasts into later tests unless something resets it.
    ''' </summary>
    Private Shared Function Settings() As Global.MC_Exam_Maker_Suite.My.MySettings
        Return Global.MC_Exam_Maker_Suite.My.MySettings.Default
    End Function

    <Fact>
    Public Sub CgiAddressSetInTheSubmitDialogIsTheOneSubmitCgiShows()
        NewProjectsFolder()
        ResourcesManager = New System.Resources.ResourceManager("MC_Exam_Maker_Suite.Resources", GetType(mdlGlobals).Assembly)
        ' A fresh quiz object, so SubmitResults can only be True because the dialog set it.
        MCQuizObj = New clsMCQuiz()
        ' Seeded with a different value so the checks on the CGI dialog prove that the submit
        ' dialog replaced it.
        Settings.SubmitResultsCGI = "support@softwarevendor.example"
        Try
            Dim Submit As New FrmMailSubmit
            Submit.Show()
            Submit.RadioButton3.Checked = True
            ' Padded with spaces and wrapped in quotes, yet the CGI dialog is expected to show the
            ' bare address.
            Submit.TextBox1.Text = " ""results@school.example"" "
            Submit.TextBox2.Text = "http://127.0.0.1/cgi-bin/mail.pl"
            Submit.Button1.PerformClick()
            Assert.True(MCQuizObj.SubmitResults)
            ' The third radio of the submit choices is expected to be stored as option 2.
            Assert.Equal(2, Settings.SubmitResultsOptions)

            ' A new SubmitCGI fills its boxes from what Button1 saved, and its ticked Check1
            ' reflects the CGI choice made above.
            Dim Cgi As New SubmitCGI
            Cgi.Show()
            Assert.Equal("results@school.example", Cgi.Text1.Text)
            Assert.Equal("http://127.0.0.1/cgi-bin/mail.pl", Cgi.Text2.Text)
            Assert.Equal(CheckState.Checked, Cgi.Check1.CheckState)
            Cgi.Command2.PerformClick()
        Finally
            ' The CGI mode would otherwise decide the address the other tests' saves write.
            Settings.Reset()
            ' CGIMailerSet is a program global, not a setting, so Settings.Reset leaves it and it
            ' is cleared by hand.
            CGIMailerSet = False
        End Try
    End Sub

    <Fact>
    Public Sub RedirectIsKeptWhileSetLocationIsTickedAndABlankOneBecomesAboutBlank()
        Dim Redirect As New FrmTimeout
        Redirect.Show()
        Redirect.Check2.Checked = True
        ' Surrounding spaces are trimmed before saving, and the query string with its ampersand is
        ' kept unchanged.
        Redirect.Text2.Text = "  http://127.0.0.1:8755/thanks.html?from=quiz&id=1  "
        Redirect.Command1.PerformClick()
        Assert.True(Settings.Relocate)
        Assert.Equal("http://127.0.0.1:8755/thanks.html?from=quiz&id=1", Settings.reDirect)

        ' Unticking turns the redirect off and keeps the address.
        Redirect = New FrmTimeout
        Redirect.Show()
        ' A new form reads Relocate back into Check2, so the tick survives between openings.
        Assert.True(Redirect.Check2.Checked)
        Redirect.Check2.Checked = False
        Redirect.Command1.PerformClick()
        Assert.False(Settings.Relocate)
        Assert.Equal("http://127.0.0.1:8755/thanks.html?from=quiz&id=1", Settings.reDirect)

        Redirect = New FrmTimeout
        Redirect.Show()
        Redirect.Check2.Checked = True
        ' A whitespace-only address is saved as about:blank rather than as empty.
        Redirect.Text2.Text = " "
        Redirect.Command1.PerformClick()
        Assert.Equal("about:blank", Settings.reDirect)
    End Sub

    <Fact>
    Public Sub FieldsNotAskedShowAsTheRadiosTheMenuChecksAndChoicesAreSaved()
        ' The Settings indexer sets each of the seven Req values by name, and 0 is expected to
        ' show as the last radio of each group of three.
        For Each Name As String In {"ReqName", "ReqCompany", "ReqDepartment", "ReqJobTitle", "ReqEmail", "ReqAddress", "ReqAge"}
            Settings(Name) = 0
        Next
        Dim Logo As New FrmLogo
        Logo.Show()
        ' MnuDataCollection_Click shows the dialog again while these seven are all checked.
        For Each Radio As RadioButton In {Logo.RadioButton3, Logo.RadioButton6, Logo.RadioButton9, Logo.RadioButton12,
                                          Logo.RadioButton15, Logo.RadioButton18, Logo.RadioButton21}
            Assert.True(Radio.Checked, Radio.Name)
        Next
        ' Worked example: RadioButton1 is first in the name group (1–3) and saves 1, and
        ' RadioButton14 is second in the email group (13–15) and saves 2. The untouched company
        ' group keeps its 0.
        Logo.RadioButton1.Checked = True
        Logo.RadioButton14.Checked = True
        Logo.TextBox1.Text = "Your name:"
        Logo.Button3.PerformClick()
        Assert.True(FeedBack)
        Assert.Equal(1, Settings.ReqName)
        Assert.Equal(2, Settings.ReqEmail)
        Assert.Equal(0, Settings.ReqCompany)
        Assert.Equal("Your name:", Settings.dataName)
    End Sub

    <Fact>
    Public Sub SoundsArePickedFromTheFirstRunWavsAndKeptAsProjectPaths()
        Dim Folder As String = NewProjectsFolder()
        MCQuizObj = New clsMCQuiz()
        MCQuizObj.SoundOne = "Resources\Sounds\car.wav"
        MCQuizObj.SoundTwo = ""
        Dim Sound As New FrmSound
        Sound.Show()
        ' A stored project path shows as its bare file name, and an empty sound shows as none.
        Assert.Equal("car.wav", Sound.ComboBox1.Text)
        Assert.Equal("none", Sound.ComboBox2.Text)
        ' Index 0 is expected to store an empty SoundOne, the same empty value that shows as none.
        Sound.ComboBox1.SelectedIndex = 0
        Sound.ComboBox2.SelectedItem = "scream.wav"
        Sound.Button1.PerformClick()
        Assert.Equal("", MCQuizObj.SoundOne)
        Assert.Equal("Resources\Sounds\scream.wav", MCQuizObj.SoundTwo)
        ' The chosen wav is kept as a project-relative path and must exist under the projects
        ' folder.
        Assert.True(File.Exists(Folder & "/Resources/Sounds/scream.wav"))
    End Sub

    <Fact>
    Public Sub InstructionsGoToThePageAsOneLineAndComeBackAsTyped()
        Dim General As New FormGeneral
        General.Show()
        ' Worked example: & becomes &amp;, < becomes &lt;, the double quotes become single ones
        ' and the line feed becomes <br>. Together these give the one-line HTML checked below.
        General.RichTextBox1.Text = "Read each question & answer ""carefully""." & vbLf & "Marks < 50 fail."
        General.CheckBox1.Checked = False
        General.Button1.PerformClick()
        Assert.Equal("Read each question &amp; answer 'carefully'.<br>Marks &lt; 50 fail.", Settings.InstructionsHTML)
        Assert.False(Settings.InstructionsNecessary)

        General = New FormGeneral
        General.Show()
        ' Reopening turns &amp;, &lt; and <br> back, but the quotes stay single, so the text does
        ' not return exactly as typed.
        Assert.Equal("Read each question & answer 'carefully'." & vbLf & "Marks < 50 fail.", General.RichTextBox1.Text)
        ' An empty box leaves the page its built-in instructions.
        General.RichTextBox1.Text = " "
        General.Button1.PerformClick()
        Assert.Equal("", Settings.InstructionsHTML)
    End Sub

    <Fact>
    Public Sub EditedCaptionIsSavedAndPutInThePageText()
        Settings.Classic42Txt = "How well do you score on this test?"
        Dim Captions As New ScreenEditForm1
        Captions.Show()
        ' Each grid row pairs a setting name in column 0 with its text in column 1, and the row is
        ' found by name, so row order does not matter.
        Dim Row As DataGridViewRow = Captions.DataGridView1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "Classic42Txt")
        Assert.Equal("How well do you score on this test?", Row.Cells(1).Value)
        Row.Cells(1).Value = "Wie gut sind Sie?"
        Captions.Button1.PerformClick()
        Assert.Equal("Wie gut sind Sie?", Settings.Classic42Txt)
        ' MakeSQClassicTextOne swaps the TEXT#16 marker, comment prefix included, for the saved
        ' Classic42Txt.
        Assert.Equal("<p>Wie gut sind Sie?</p>", MakeSQClassicTextOne("<p>//<!--TEXT#16--></p>"))
    End Sub
End Class
