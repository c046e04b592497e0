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

    ''' <summary>Presses the button named Answer in the next message box that opens.</summary>
    Public Sub AnswerNextMessageBox(ByVal Answer As String)
        Dim Clock As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Clock.Tick, Sub()
                                   For Each Box As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                                       If Box.GetType().Name.Contains("MessageBox") Then
                                           Clock.Stop()
                                           Box.Controls.OfType(Of System.Windows.Forms.Button)().First(Function(b) b.Text.Replace("&", "") = Answer).PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        Clock.Start()
    End Sub
End Module
