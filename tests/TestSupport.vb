''' <summary>
''' Points the program's folders at a fresh temporary home and runs its first-run set-up, as Main
''' does before any window opens.
''' </summary>
Public Module TestSupport
    Public Function NewProjectsFolder() As String
        Dim home As String = Path.Combine(Path.GetTempPath(), "mcq-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(home)
        UserProjectsFolder = home & "/My Quizzes"
        UserTempFolder = UserProjectsFolder & "/Resources/Temp"
        CommonApplicationFolder = home & "/common"
        Directory.CreateDirectory(CommonApplicationFolder)
        FirstorNewRun()
        mustBeThereFiles()
        Return UserProjectsFolder
    End Function
End Module
