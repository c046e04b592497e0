Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Linq

''' <summary>
''' The exports other than the plain web page, called as the program calls them: through Save for
''' the FTP variants and SCORM, through SaveAs* for the rest. A three-question quiz with one picture.
''' </summary>
Public Class ExportTests

    ''' <summary>
    ''' Builds an answer array one entry longer than the highest index of Texts, so two texts give
    ''' entries 0 and 1; an empty call gives UBound -1, an empty array, and the loop does not run.
    ''' </summary>
    Private Shared Function Answers(ParamArray Texts() As String) As clsMCQuiz.structAnswer()
        Dim list(UBound(Texts)) As clsMCQuiz.structAnswer
        For i As Integer = 0 To UBound(Texts)
            list(i).Answer = Texts(i)
        Next
        Return list
    End Function

    Private Shared Function Picture(ByVal PicturePath As String) As clsMCQuiz.structPicture
        Dim p As clsMCQuiz.structPicture
        ' Only the path differs between the picture records built here; size, border and alignment
        ' are the same fixed values every time.
        p.Path = PicturePath : p.Width = 120 : p.Height = 80 : p.Border = 1 : p.Alignment = 1
        Return p
    End Function

    ''' <summary>The first question has the picture paris.gif (or PictureName) from Resources\Images.</summary>
    Private Function ThreeQuestions(Optional ByVal PictureName As String = "paris.gif") As clsMCQuiz
        ' File.Copy below does not overwrite, so the target PictureName must not already exist in
        ' the images folder this sets up.
        NewProjectsFolder()
        Dim Images As String = UserProjectsFolder & "/Resources/Images/"
        File.Copy(Images & "f.gif", Images & PictureName)
        ' Both globals are pointed at the same new quiz, and it is also returned, so code reaching
        ' the quiz through either global sees the one object the test holds.
        MCQuizObj = New clsMCQuiz()
        CurrentQuizObject = MCQuizObj
        With MCQuizObj
            .QuizTitle = "Capitals"
            .m_Question = {"Capital of France?", "Capital of Spain?", "Capital of Italy?"}
            .m_Answers = {Answers("Lyon", "Paris"), Answers("Madrid", "Porto"), Answers("Rome", "Milan")}
            ' Correct answers are counted from one: 2 marks Paris, the second answer of the first
            ' question, which the encrypted page later shows as right[0]="b".
            .m_CorrectAnswer = {2, 1, 1}
            .m_WrittenAnswer = {False, False, False}
            .m_Critical = {0, 0, 0}
            .m_Hints = {"", "", ""}
            ' Only the first record names a copied file; the other two carry the path "none".
            .m_Images = {Picture(Images & PictureName), Picture("none"), Picture("none")}
        End With
        MultiAnswers = {False, False, False}
        ' The second bound of 2 gives one column for each question index from 0 to 2, matching the
        ' three questions above.
        ReDim AnsTips(7, 2)
        QuestionExplanation = {"", "", ""}
        PropertiesImages = Nothing
        m_ProgramType = 2 : SQClassic = False : SCORM = False : ViewType = 2
        ReleaseMe = True : BackGroundWorkerSuccess = True
        Return MCQuizObj
    End Function

    Private Shared Function ZipNames(ByVal ZipPath As String) As List(Of String)
        ' ToList copies the entry names before the Using block disposes the archive.
        Using Zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(ZipPath)
            Return Zip.EntryFileNames.ToList()
        End Using
    End Function

    Private Shared Function ZipText(ByVal ZipPath As String, ByVal Name As String) As String
        ' Decodes the entry as UTF-8; GetString keeps a leading byte order mark as the character
        ' U+FEFF, which is why the manifest is trimmed before parsing.
        Using Zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(ZipPath), Stream As New MemoryStream
            Zip(Name).Extract(Stream)
            Return Encoding.UTF8.GetString(Stream.ToArray())
        End Using
    End Function

    <Fact>
    Public Sub EncryptedPageForUploadHidesTheQuizDataAndIsStagedWithItsPicture()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        SaveOption = 70
        ' The upload variants end Save with False once their file is staged.
        Assert.False(quiz.Save())

        Dim Staged As String = UserTempFolder & "/FTPUpload/"
        Assert.Equal("Capitals.html", FTPQuizFileName)
        ' The staged page is read as UTF-16 (Encoding.Unicode); another encoding would garble the
        ' text the checks look for.
        Dim Page As String = File.ReadAllText(Staged & "Capitals.html", Encoding.Unicode)
        For Each Text As String In {"Capital of France?", "Paris", "Madrid", "paris.gif", "right[0]=""b"""}
            Assert.DoesNotContain(Text, Page)
        Next
        Assert.Contains("function decodeIT(s){return decodeURIComponent(s);}", Page)
        ' Name is spliced into the pattern, so its brackets are passed already escaped; the group
        ' captures the quoted argument of decodeIT, and a missing match yields an empty string
        ' that fails the equality checks.
        Dim Coded As Func(Of String, String) = Function(Name) quiz.URLDecode(0, RegularExpressions.Regex.Match(Page, Name & "=decodeIT\(""([^""]*)""\)").Groups(1).Value)
        Assert.Equal("Capital of France?", Coded("qtext\[0\]"))
        Assert.Equal("b", Coded("right\[0\]"))
        Assert.Contains("Resources/Images/paris.gif", Coded("pics\[0\]"))
        Assert.True(File.Exists(Staged & "Resources/Images/paris.gif"))
        ' The sound file is staged even though no question names it.
        Assert.True(File.Exists(Staged & "Resources/Sounds/tt.wav"))
    End Sub

    <Fact>
    Public Sub OtherUploadVariantsStageTheirFile()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        ' Each pair is a SaveOption and the file it is expected to stage; 72 and 73 both give
        ' Capitals.php, and the one quiz is reused for every pass.
        For Each Upload As KeyValuePair(Of Integer, String) In {New KeyValuePair(Of Integer, String)(7, "Capitals.mht"),
                                                                  New KeyValuePair(Of Integer, String)(71, "Capitals.html"),
                                                                  New KeyValuePair(Of Integer, String)(72, "Capitals.php"),
                                                                  New KeyValuePair(Of Integer, String)(73, "Capitals.php")}
            SaveOption = Upload.Key
            Assert.False(quiz.Save())
            Assert.Equal(Upload.Value, FTPQuizFileName)
            ' The message carries the option and name, so a failure shows which pair broke.
            Assert.True(File.Exists(UserTempFolder & "/FTPUpload/" & Upload.Value), Upload.Key & ": " & Upload.Value)
        Next
    End Sub

    <Fact>
    Public Sub PhpPageSendsTheResultsToTheLocalHostOrTheQuizDatabase()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        Dim Folder As String = UserProjectsFolder & "/export"
        Directory.CreateDirectory(Folder)
        quiz.SubmitResults = True
        LocalHostLocation = "http://localhost/qrm/getresults.php"
        DataBaseUserName = "Teacher"
        ' The default settings object is shared, so the Finally block puts both flags and the user
        ' name back for other tests.
        Dim Settings As Global.MC_Exam_Maker_Suite.My.MySettings = Global.MC_Exam_Maker_Suite.My.MySettings.Default
        Try
            Settings.LocalHostSet = True : Settings.QRMSet = False
            SaveOption = 4
            quiz.SaveAsPHP(Folder & "/Local.php")
            Dim Page As String = File.ReadAllText(Folder & "/Local.php")
            Assert.Contains("Capital of France?", Page)
            Assert.Contains("<?php", Page)
            ' With the local host flag set, the form posts to LocalHostLocation exactly as it was
            ' given.
            Assert.Contains("action=""http://localhost/qrm/getresults.php""", Page)

            Settings.LocalHostSet = False : Settings.QRMSet = True
            SaveOption = 5
            quiz.SaveAsPHP(Folder & "/Database.php")
            Page = File.ReadAllText(Folder & "/Database.php")
            ' The database user name "Teacher" appears in lower case, while QN carries the quiz
            ' title unchanged.
            Assert.Contains("window.document.forms.host.QA.value='teacher';", Page)
            Assert.Contains("window.document.forms.host.QN.value='Capitals';", Page)
            Assert.True(File.Exists(Folder & "/Resources/Images/paris.gif"))
        Finally
            Settings.LocalHostSet = False : Settings.QRMSet = False
            DataBaseUserName = ""
        End Try
    End Sub

    <Fact>
    Public Sub WebArchiveHoldsThePageAndItsPictureAndKeepsTheAllowedTries()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        quiz.AllowedTries = 2
        ' The ñ gives the bytes C3 B1 in UTF-8, which the archive must escape as =C3=B1.
        quiz.m_Question(1) = "Capital of España?"
        Dim Folder As String = UserProjectsFolder & "/export"
        Directory.CreateDirectory(Folder)
        SaveOption = 3
        Assert.True(quiz.SaveAsMHT(Folder & "/Capitals.mht"))

        ' Quoted-printable lines end in a soft break "=".
        Dim Archive As String = File.ReadAllText(Folder & "/Capitals.mht").Replace("=" & vbCrLf, "")
        ' Dropping the soft breaks joins the wrapped lines, so text split across lines can be
        ' found.
        Assert.Contains("Content-Location: file:///C:/html/temp.html", Archive)
        Assert.Contains("Capital of France", Archive)
        ' Bytes above 126 are escaped as =XX.
        Assert.Contains("Espa=C3=B1a", Archive)
        Assert.Contains("Content-Location: file:///C:/html/Resources/Images/paris.gif", Archive)
        ' Sixty base64 characters are a multiple of four, so the prefix encodes exactly 45 whole
        ' bytes and matches the start of the embedded picture whatever follows it.
        Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(UserProjectsFolder & "/Resources/Images/paris.gif")).Substring(0, 60), Archive)
        ' The archive's page allows no retries, the quiz keeps its own.
        Assert.Contains("var Amber=3D 0", Archive)
        Assert.Equal(2, quiz.AllowedTries)
    End Sub

    <Fact>
    Public Sub WebArchiveIsRefusedForQuizzesWithMedia()
        ' SaveQuizButton refuses SaveOption 3 and 7 when CheckMedia finds a media file.
        Assert.Equal("ok", ThreeQuestions().CheckMedia("checker"))
        ' The name ends in .gif, yet CheckMedia still reports the inner .mp3; this second
        ' ThreeQuestions call copies the picture under that new name.
        Assert.Equal(".mp3", ThreeQuestions("song.mp3.gif").CheckMedia("checker"))
    End Sub

    <Fact>
    Public Sub EBookForUploadPacksThePageAndItsPicture()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        SaveOption = 74
        ' As the "open it now?" answer leaves it; the export clears it again.
        FeedBack = True
        Assert.False(quiz.Save())

        ' The export resets FeedBack even though it was set to True just before the call.
        Assert.False(FeedBack)
        Assert.Equal(0, EBookReturnValue)
        Assert.Equal("Capitals.exe", FTPQuizFileName)
        Dim EBook As String = UserTempFolder & "/FTPUpload/Capitals.exe"
        ' The picture sits at the root of the package under its bare name, not under
        ' Resources/Images.
        Assert.Contains("paris.gif", ZipNames(EBook))
        Dim Page As String = ZipText(EBook, "index.html")
        Assert.Contains("Capital of France?", Page)
        ' The e-book keeps its pictures beside the page.
        Assert.DoesNotContain("Resources/Images/paris.gif", Page)
        ' Saving the e-book again under a bare file name still reports success.
        Assert.True(quiz.SaveAsEBook("Capitals.exe"))
    End Sub

    <Fact>
    Public Sub EBookCollectionPacksAndListsTheMyEBookFolder()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        ' File.WriteAllText does not create folders, so Resources/MyEBook must already exist in
        ' the projects folder.
        File.WriteAllText(UserProjectsFolder & "/Resources/MyEBook/Capitals.html", "<html>Capitals</html>")
        Dim List As New ListView
        quiz.DisplayEBookCollection(List)
        ' The list shows only file names, one item for each file in the folder.
        Assert.Equal({"Capitals.html"}, List.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text))

        Dim EBook As String = UserProjectsFolder & "/Collection.exe"
        Assert.True(quiz.SaveAsEBookCollection(EBook))
        Assert.Equal("<html>Capitals</html>", ZipText(EBook, "Capitals.html"))
    End Sub

    <Fact>
    Public Sub ScormPackageHoldsThePageItsPictureAndTheManifest()
        Dim quiz As clsMCQuiz = ThreeQuestions()
        Dim Package As String = UserProjectsFolder & "/Capitals.zip"
        ' The save dialog leaves the chosen .zip in SCORMPath; ViewType 1 saves without it.
        SCORM = True : SCORMPath = Package : ViewType = 1 : SaveOption = 1
        Try
            ' Unlike the upload variants, the SCORM save returns True.
            Assert.True(quiz.Save())
        Finally
            SCORM = False : ViewType = 2
        End Try

        Dim Names As List(Of String) = ZipNames(Package)
        Assert.Contains("index.html", Names)
        Assert.Contains("Resources/Images/paris.gif", Names)
        Assert.Contains("Capital of France?", ZipText(Package, "index.html"))
        ' The manifest is decoded with its byte order mark, which XDocument.Parse would reject as
        ' leading text, so it is trimmed first.
        Dim Manifest As XDocument = XDocument.Parse(ZipText(Package, "imsmanifest.xml").TrimStart(ChrW(&HFEFF)))
        ' Elements of the manifest live in the IMS content packaging namespace, so every lookup
        ' below is qualified with it.
        Dim cp As XNamespace = "http://www.imsproject.org/xsd/imscp_rootv1p1p2"
        Assert.Equal("1.2", Manifest.Descendants(cp + "schemaversion").Single().Value)
        Dim Resource As XElement = Manifest.Descendants(cp + "resource").Single()
        Assert.Equal("index.html", Resource.Attribute("href").Value)
        ' The scormtype attribute is in the ADL namespace, not the content packaging one.
        Assert.Equal("sco", Resource.Attribute(XNamespace.Get("http://www.adlnet.org/xsd/adlcp_rootv1p2") + "scormtype").Value)
        Assert.Contains("Resources/Images/paris.gif", Resource.Elements(cp + "file").Select(Function(f) f.Attribute("href").Value))
        ' The single item points at its resource through identifierref.
        Assert.Equal("RES1", Manifest.Descendants(cp + "item").Single().Attribute("identifierref").Value)
    End Sub
End Class
