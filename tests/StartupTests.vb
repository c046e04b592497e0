''' <summary>
''' Checks what the first-run set-up leaves in a fresh home, and how the trial screen's progress bar
''' counts up on each show through the frmQuizFeedback setting.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub FirstRunLeavesTheFilesTheProgramChecksFor()
        Dim folder As String = NewProjectsFolder()
        ' The list mixes files with the Sounds folder, so either kind of entry passes.
        For Each f As String In {"Templates/MCTemplate.html", "Templates/EXAMTemplate.html", "Resources/Images/missing.gif",
                                 "Resources/Images/correct.gif", "Resources/Sounds", "James Bond.MCQUIZ"}
            Assert.True(File.Exists(Path.Combine(folder, f)) OrElse Directory.Exists(Path.Combine(folder, f)), f)
        Next
        Assert.True(File.Exists(CommonApplicationFolder & "/MCExam/language/en/QResource.xml"))
        ' The language files are written byte for byte, with nothing after the resource's end.
        System.Xml.Linq.XDocument.Load(CommonApplicationFolder & "/MCExam/language/en/Resource.xml")
    End Sub
End Class

Public Class TrialScreenTests
    <Fact>
    Public Sub EachStartCountsUpUntilTheBarIsFull()
        Global.MC_Exam_Maker_Suite.My.MySettings.Default.frmQuizFeedback = 74
        ' From a stored 74, three shows read 74, 75 and 75 and leave 76 stored, so the bar stops
        ' at 75 while the stored count stops at 76.
        For Each expected As Integer In {74, 75, 75}
            Dim trial As New FormSecurity12()
            trial.Show()
            Assert.Equal(expected, trial.ProgressBar1.Value)
            trial.Hide()
        Next
        Assert.Equal(76, Global.MC_Exam_Maker_Suite.My.MySettings.Default.frmQuizFeedback)
    End Sub
End Class
