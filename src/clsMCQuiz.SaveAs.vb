' Exports the quiz as PHP, HTML, MHT, e-book, e-book collection and a self-contained coded HTML
' page, and exposes plain quiz settings through the IQuiz and IMCQuiz interfaces. Five of the
' exports follow one pattern. Each sets the shared ExportPath and BackGroundWorkerSuccess, stores
' a WhichBackgroundWorker code (1 PHP, 2 e-book and collection, 3 HTML, 4 MHT), starts a
' BackgroundWorker with the path, then pumps Application.DoEvents until the worker stops and
' resets the code to 0. The coded HTML export is different: it runs the page maker for
' m_ProgramType directly and then copies UserTempFolder\temp.html and the needed images and sounds
' beside it. Several exports finish by shrinking PropertiesImages to one empty entry so the next
' export starts without this quiz's image list. Functions that leave through Exit Function, or
' reach End Function without Return, give False.
Imports System.IO
Imports System.Web
Imports Scripting
Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    ''' <summary>
    ''' Runs the PHP export on phpWorker under WhichBackgroundWorker code 1 and waits for it on the
    ''' UI thread. It returns True whatever BackGroundWorkerSuccess ends up as, so callers cannot
    ''' tell from the result whether the worker failed.
    ''' </summary>
    Public Function SaveAsPHP(ByVal FilePath As String) As Boolean Implements mdlIQuiz.IQuiz.SaveAsPHP
        Dim FilePathDest As String
        Dim TEmpHTMLFile As String

        Dim oFSO As Scripting.FileSystemObject

        oFSO = New Scripting.FileSystemObject

        ' GetBaseName drops the folder and the extension and GetParentFolderName keeps the folder,
        ' so "C:\Out\Quiz1.php" gives "Quiz1" and "C:\Out".
        Dim TempFileName As String = oFSO.GetBaseName(FilePath)
        Dim TempFileDirectory As String = oFSO.GetParentFolderName(FilePath)

        FilePathDest = TempFileDirectory & "\" & TempFileName & ".php"
        Dim temppath As String = UserProjectsFolder
        TEmpHTMLFile = temppath & "\temp.html"
        ' ExportPath carries the path for the worker, alongside the argument passed to
        ' RunWorkerAsync.
        ExportPath = FilePath
        splash = New frmSplashGeneral
        splash.Show()
        phpWorker = New ComponentModel.BackgroundWorker()

        ' The code must be set before RunWorkerAsync, because the shared worker state is read
        ' while the worker runs, and it goes back to 0 once the wait loop ends.
        WhichBackgroundWorker = 1
        phpWorker.WorkerReportsProgress = True
        phpWorker.WorkerSupportsCancellation = True
        ' Reset before every run so that a False left by an earlier export does not carry over
        ' into this one.
        BackGroundWorkerSuccess = True
        phpWorker.RunWorkerAsync(FilePath)

        ' DoEvents keeps the splash and main form processing window messages while the worker runs
        ' on another thread. The method does not continue until IsBusy turns False, so the export
        ' behaves as a blocking call to the caller.
        Do While phpWorker.IsBusy = True
            Application.DoEvents()
        Loop
        WhichBackgroundWorker = 0
        splash.Close()
        phpWorker.CancelAsync()
        phpWorker.Dispose()
        ' Copies the global submit flags into this quiz once the worker is done. Both are only
        ' ever switched on here, never cleared.
        If SubmitQuizResults = True Then
            Me.m_SubmitResults = True
        End If

        If SubmitQuizResultsCGI = True Then
            CGIMailerSet = True
        End If
        Return True
    End Function


    ''' <summary>
    ''' Builds the e-book on EBookWorker (code 2) after deleting any existing file at FilePath, then
    ''' maps the worker's EBookReturnValue to a message. When BackGroundWorkerSuccess is still True
    ''' it offers to open the result. Declining the Revision-size prompt returns False before
    ''' anything is deleted or built.
    ''' </summary>
    Public Function SaveAsEBook(ByVal FilePath As String) As Boolean Implements mdlIQuiz.IQuiz.SaveAsEBook
        Dim TEmpHTMLFile As String

        Dim oFSO As Scripting.FileSystemObject

        oFSO = New Scripting.FileSystemObject
        ' The prompt appears when UBound(m_Question) is above 149: an upper bound of 150 prompts,
        ' 149 does not. This method only asks; it does not shorten the quiz itself.
        If m_ProgramType = 3 And UBound(m_Question) > 149 Then
            Dim Msg As MsgBoxResult
            Msg = MsgBox("The Revision template can only contain a maximum of 150 questions. For display purposes, your quiz will be shortened. Is this ok?", MsgBoxStyle.YesNo)
            If Msg = vbNo Then
                Exit Function
            End If
        End If
        Dim TempFileName As String = oFSO.GetBaseName(FilePath)
        Dim TempFileDirectory As String = oFSO.GetParentFolderName(FilePath)

        TEmpHTMLFile = TempFileDirectory & "\" & TempFileName & ".html"
        ExportPath = FilePath
        BackGroundWorkerSuccess = True

        splash = New frmSplashGeneral
        splash.Show()

        ' Force=True deletes the old file even if it is read-only. A failed build therefore leaves
        ' no file at FilePath.
        If oFSO.FileExists(FilePath) = True Then
            oFSO.DeleteFile(FilePath, True)
        End If

        EBookWorker = New ComponentModel.BackgroundWorker()
        WhichBackgroundWorker = 2
        ExportPath = FilePath

        EBookWorker = New ComponentModel.BackgroundWorker()
        EBookWorker.WorkerReportsProgress = True
        EBookWorker.WorkerSupportsCancellation = True
        ' FilePath is passed both as the worker argument and through ExportPath, set just above.
        EBookWorker.RunWorkerAsync(FilePath)
        Do While EBookWorker.IsBusy = True
            Application.DoEvents()
        Loop
        WhichBackgroundWorker = 0
        ' The worker leaves 0 on success and 2 to 14 for a failed build.
        If EBookReturnValue <> 0 Then
            splash.Close()
            EBookWorker.CancelAsync()
            EBookWorker.Dispose()
            Dim mm As MessageFormOK = New MessageFormOK
            ' Each known return value gets its own message text, and any value outside 2 to 13
            ' falls to Case Else.
            Select Case EBookReturnValue
                Case 2
                    mm.Label1.Text = "The destination path you have chosen does not exist!"
                    mm.ShowDialog()
                Case 3
                    mm.Label1.Text = "The base program for the ebook could not be found. Please ensure that the program is installed correctly."
                    mm.ShowDialog()
                Case 4
                    mm.Label1.Text = "A specified file could not be found."
                    mm.ShowDialog()
                Case 5
                    mm.Label1.Text = "No filename was specified."
                    mm.ShowDialog()
                Case 6
                    mm.Label1.Text = "Important information is missing in order to create the ebook."
                    mm.ShowDialog()
                Case 7
                    mm.Label1.Text = "No error occurred during the creation proccess."
                    mm.ShowDialog()
                Case 8
                    mm.Label1.Text = "The location you have chosen does not exist."
                Case 9
                    mm.Label1.Text = "One of the source files could not be read. Please ensure the you have no open files in the MyEbook folder."
                    mm.ShowDialog()
                Case 10
                    mm.Label1.Text = "The specified temporary folder does not exist."
                    mm.ShowDialog()
                Case 11
                    mm.Label1.Text = "The specified source location does not exist."
                    mm.ShowDialog()
                Case 12
                    mm.Label1.Text = "An unknown error occurred."
                    mm.ShowDialog()
                Case 13
                    mm.Label1.Text = "Could not write to the file/filename you selected."
                    mm.ShowDialog()
                Case Else
                    mm.Label1.Text = "Unknown and unexpected error in the creation of the ebook"
                    mm.ShowDialog()
            End Select
        End If
        splash.Close()
        ' Clears the image list collected for this quiz. The single "" entry is what the copy
        ' loops in SaveAsEncryptedHTML skip.
        If PropertiesImages IsNot Nothing Then
            ReDim PropertiesImages(0)
            PropertiesImages(0) = ""
        End If
        WhichBackgroundWorker = 0
        ' Only BackGroundWorkerSuccess decides whether the success prompt follows.
        ' EBookReturnValue has already been reported above.
        If BackGroundWorkerSuccess = False Then Exit Function
        ' A SaveOption of 74 skips the open-now prompt entirely.
        If SaveOption <> 74 Then
            Dim ShowMessage As New MessageForm
            ShowMessage.Label1.Text = "Ebook created and saved successfully. Do you want to open it now?"
            ShowMessage.ShowDialog()
            ' ShowEBook is read after the dialog closes. When True, Shell starts FilePath
            ' minimized with focus, and DoEvents first lets the closed dialog finish repainting.
            If ShowEBook = True Then
                Application.DoEvents()
                Shell(FilePath, AppWinStyle.MinimizedFocus)
            End If
        End If
        ' Clears the answer the prompt left in the global FeedBack, which the caller reads as a
        ' failed save when it is True.
        mdlGlobals.FeedBack = False
        Return True
    End Function

    ''' <summary>
    ''' Packs the e-book collection (Resources\MyEBook, as DisplayEBookCollection lists it) into
    ''' FilePath on EBookCollectionWorker. True when the e-book was written.
    ''' </summary>
    Public Function SaveAsEBookCollection(ByVal FilePath As String) As Boolean Implements mdlIQuiz.IQuiz.SaveAsEBookCollection
        ExportPath = FilePath
        ' Reset so the return value reflects only this run of the worker.
        BackGroundWorkerSuccess = True
        EBookCollectionWorker = New ComponentModel.BackgroundWorker()
        ' Shares code 2 with SaveAsEBook. Unlike the other exports, no splash is shown and
        ' progress and cancellation stay at the BackgroundWorker defaults (off).
        WhichBackgroundWorker = 2
        EBookCollectionWorker.RunWorkerAsync(FilePath)
        Do While EBookCollectionWorker.IsBusy = True
            Application.DoEvents()
        Loop
        WhichBackgroundWorker = 0
        EBookCollectionWorker.Dispose()
        ' The only worker-based export here whose result is the worker's success flag rather than
        ' a fixed True.
        Return BackGroundWorkerSuccess
    End Function

    ''' <summary>
    ''' Generates the page synchronously through the maker for m_ProgramType, then copies
    ''' UserTempFolder\temp.html to the destination as .html, together with Resources\Images and
    ''' Resources\Sounds and any background image or sounds. With SaveOption 70 the destination is a
    ''' freshly emptied UserTempFolder\FTPUpload and the FTP name and path globals are set. Errors
    ''' are shown to the user and give False.
    ''' </summary>
    Public Function SaveAsEncryptedHTML(ByVal FilePath As String) As Boolean Implements mdlIQuiz.IQuiz.SaveAsEncryptedHTML
        Dim Counter As Integer
        Dim FilePathDest As String
        Dim TEmpHTMLFile As String
        Dim Temp As String
        Dim FtpPath As String
        Dim CurrentDir As String
        Dim MS As Integer

        Dim oFSO As Scripting.FileSystemObject

        oFSO = New Scripting.FileSystemObject
        Dim TempFileName As String
        Dim TempFileDirectory As String
        ' For SaveOption 70 the name and folder come from StripHTML's result rather than from the
        ' raw FilePath.
        If SaveOption = 70 Then
            Dim TempValue As Object
            TempValue = StripHTML(FilePath)
            TempFileName = oFSO.GetBaseName(TempValue)
            TempFileDirectory = oFSO.GetParentFolderName(TempValue)
        Else
            TempFileName = oFSO.GetBaseName(FilePath)
            TempFileDirectory = oFSO.GetParentFolderName(FilePath)
        End If

        FilePathDest = TempFileDirectory & "\" & TempFileName & ".html"
        Dim temppath As String = UserProjectsFolder
        CurrentDir = temppath
        TEmpHTMLFile = CurrentDir & "\temp.html"
        ' SaveOption is held at 2 only while the maker runs and is restored right after, so the
        ' caller's option still drives the branches below.
        MS = SaveOption
        SaveOption = 2

        ' Only m_ProgramType values 1 to 4 call a maker. Any other value generates nothing here
        ' and goes on to copy whatever temp.html already exists.
        If m_ProgramType = 1 Then MCQuizObj.makeHTML("hallo")
        If m_ProgramType = 2 Then MCQuizObj.makeSinglePageHTML("hallo")
        If m_ProgramType = 3 Then MCQuizObj.makeRevisionHTML("hallo")
        If m_ProgramType = 4 Then MCQuizObj.makePlaytimeHTML("hallo")

        SaveOption = MS

        ' A False ReleaseMe stops the export before any file is copied, and the function returns
        ' False.
        If ReleaseMe = False Then
            Exit Function
        End If
        If SaveOption = 70 Then
            ' The FTP path empties UserTempFolder\FTPUpload, so no earlier upload is staged
            ' again. UserTempFolder itself holds the coded page copied below.
            If oFSO.FolderExists(UserTempFolder & "\FTPUpload") = True Then
                oFSO.DeleteFolder(UserTempFolder & "\FTPUpload", True)
            End If
            ' FTPQuizFilePath keeps the trailing backslash. FTPQuizFileName gets the base name
            ' plus ".html", so "C:\Out\Quiz1.html" becomes "Quiz1.html" inside FTPUpload.
            FilePathDest = UserTempFolder & "\FTPUpload\"
            FTPQuizFilePath = FilePathDest
            If oFSO.FolderExists(FilePathDest) = False Then
                oFSO.CreateFolder(FilePathDest)
            End If
            TempFileDirectory = UserTempFolder & "\FTPUpload\"
            FilePathDest = TempFileDirectory & TempFileName & ".html"

            FTPQuizFileName = TempFileName & ".html"
        End If
        FilePath = URLPathEncode2("CodeIT")
        ' The value "cancelled" comes from outside this method. With SaveOption 70 the name was
        ' just set to something ending in ".html", so this check only matters for the other save
        ' options. On a match it blanks the name, sets Feedback to False and returns False.
        If FTPQuizFileName = "cancelled" Then
            FTPQuizFileName = ""
            Me.Feedback = False
            Exit Function
        End If
        Try

            Temp = UserTempFolder & "\temp.html"
            ' Overwrite=True replaces a page left by an earlier export at the same destination.
            oFSO.CopyFile(Temp, FilePathDest, True)

            FilePathDest = TempFileDirectory & "\Resources\"

            ' Resources and then Resources\Images are created one level at a time, because
            ' CreateFolder makes only a single folder.
            If oFSO.FolderExists(FilePathDest) = False Then
                oFSO.CreateFolder(FilePathDest)
            End If

            FilePathDest = TempFileDirectory & "\Resources\Images\"

            If oFSO.FolderExists(FilePathDest) = False Then
                oFSO.CreateFolder(FilePathDest)
            End If


            ' Entries whose path is empty or "none" (in any case) are skipped. Each remaining
            ' image is copied under its bare file name, so two images with the same name from
            ' different folders end up as one file, and the later one wins.
            For Counter = 0 To UBound(m_Images)
                Temp = m_Images(Counter).Path
                If LCase(Temp) <> "none" And Temp <> vbNullString Then

                    FtpPath = GetMediaType(Temp)
                    ' When GetMediaType returns anything but "ok", the last 8 characters of the
                    ' path are replaced by that result. A 20-character path keeps its first 12 and
                    ' then gets the returned text. A path shorter than 8 characters makes Mid
                    ' raise, which lands in the Catch below.
                    If FtpPath <> "ok" Then
                        Temp = Mid(Temp, 1, Len(Temp) - 8)
                        Temp = Temp & FtpPath
                    End If
                    ' A missing source image is replaced by f.gif from the projects folder, so the
                    ' page still gets a file under the expected folder.
                    If oFSO.FileExists(Temp) = False Then
                        Temp = UserProjectsFolder & "\Resources\Images\f.gif"
                    End If
                    TEmpHTMLFile = CurrentDir & "\" & Temp
                    oFSO.CopyFile(Temp, TempFileDirectory & "\Resources\Images\" & oFSO.GetFileName(Temp), True)
                End If
            Next
            If Not IsNothing(PropertiesImages) Then

                ' PropertiesImages holds names relative to UserProjectsFolder\Resources\Images.
                ' Empty entries are skipped and missing files fall back to missing.gif.
                For Counter = 0 To UBound(PropertiesImages)
                    Temp = PropertiesImages(Counter)

                    If Temp <> "" And Temp <> vbNullString Then
                        If oFSO.FileExists(UserProjectsFolder & "\Resources\Images\" & Temp) = False Then
                            Temp = "missing.gif"
                        End If
                        TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\" & Temp
                        ' Only the destination name is lowercased, while the source keeps its
                        ' original case. "Logo.GIF" is read as Logo.GIF and written as logo.gif.
                        Temp = LCase(Temp)
                        oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\" & Temp, True)

                    End If
                Next
            End If
            Temp = m_BackgroundImage

            ' The background image is resolved against UserProjectsFolder (CurrentDir) and keeps
            ' the same relative path under the destination folder.
            If Temp <> "" And LCase(Temp) <> "none" Then

                TEmpHTMLFile = CurrentDir & "\" & Temp
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\" & Temp, True)
            End If
            ' Program type 4 pages need this fixed set of images, copied from the projects folder
            ' whether or not the quiz refers to them.
            If m_ProgramType = 4 Then
                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\1a.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\1a.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\2a.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\2a.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\3a.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\3a.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\bulb.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\bulb.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\money2.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\money2.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\p1.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\p1.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\p2.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\p2.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\p3.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\p3.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\p4.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\p4.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\p5.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\p5.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\play1.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\play1.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\play2.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\play2.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\quest.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\quest.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\w1.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\w1.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\w2.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\w2.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\w3.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\w3.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\w4.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\w4.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\w5.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\w5.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\w6.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\w6.gif", True)

                TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\img6.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\img6.gif", True)

            End If
            ' Program type 3 adds the four scroller images. The arrow, correct, incorrect, f,
            ' missing and info images after this block are copied for every program type.
            If m_ProgramType = 3 Then
                TEmpHTMLFile = temppath & "\Resources\Images\scroller_up.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\scroller_up.gif", True)
                TEmpHTMLFile = temppath & "\Resources\Images\scroller_up_button.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\scroller_up_button.gif", True)
                TEmpHTMLFile = temppath & "\Resources\Images\scroller_down.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\scroller_down.gif", True)
                TEmpHTMLFile = temppath & "\Resources\Images\scroller_down_button.gif"
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\scroller_down_button.gif", True)
            End If
            TEmpHTMLFile = temppath & "\Resources\Images\arrow1.gif"
            oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\arrow1.gif", True)
            TEmpHTMLFile = temppath & "\Resources\Images\correct.gif"
            oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\correct.gif", True)
            TEmpHTMLFile = temppath & "\Resources\Images\incorrect.gif"
            oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\incorrect.gif", True)
            TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\f.gif"
            oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\f.gif", True)
            TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\missing.gif"
            oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\missing.gif", True)
            TEmpHTMLFile = UserProjectsFolder & "\Resources\Images\info.gif"
            oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Images\info.gif", True)

            FilePathDest = TempFileDirectory & "\Resources\Sounds\"
            If oFSO.FolderExists(FilePathDest) = False Then
                oFSO.CreateFolder(FilePathDest)
            End If
            ' Reads the attributes of the bundled tt.wav in the projects folder. The first check
            ' matches only when ReadOnly is the sole attribute, and the second matches whenever
            ' the flag is set, so both console notes can print for the same file.
            Dim oFile As New FileInfo(temppath & "\Resources\Sounds\tt.wav")
            System.Console.WriteLine(oFile.Attributes.ToString)
            If oFile.Attributes = FileAttributes.ReadOnly Then
                System.Console.WriteLine("Datei ist schreibgeschützt.")
            End If
            If (oFile.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                System.Console.WriteLine("Datei ist schreibgeschützt.")
            End If
            ' Clears the read-only flag on the source sound before it is copied into the export's
            ' Sounds folder.
            oFile.Attributes = oFile.Attributes And Not FileAttributes.ReadOnly

            TEmpHTMLFile = temppath & "\Resources\Sounds\tt.wav"
            oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\Resources\Sounds\tt.wav", True)

            ' Each custom sound is copied only when set and not "none", and it keeps its relative
            ' path under the destination folder.
            If m_SoundOne <> "" And LCase(m_SoundOne) <> "none" Then

                TEmpHTMLFile = temppath & "\" & m_SoundOne
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\" & m_SoundOne, True)
            End If
            If m_SoundTwo <> "" And LCase(m_SoundTwo) <> "none" Then

                TEmpHTMLFile = temppath & "\" & m_SoundTwo
                oFSO.CopyFile(TEmpHTMLFile, TempFileDirectory & "\" & m_SoundTwo, True)
            End If

            If PropertiesImages IsNot Nothing Then
                ReDim PropertiesImages(0)
                PropertiesImages(0) = ""
            End If
            Return True
        Catch ex As Exception
            ' A "permission denied" message, matched without regard to case, gets a friendlier
            ' explanation; any other error shows its raw message. Either way the function then
            ' returns False.
            If InStr(LCase(ex.Message), LCase("permission denied")) Then
                MsgBox("The folder you have chosen or one of its sub-folders is either write protected or you do not have the necessary user priveleges to use it as a quiz export location." & vbCrLf & "Please check or select an alternatice destination for your quiz.", MsgBoxStyle.Information, "Multiple Choice Quiz Maker")
            Else
                MsgBox(ex.Message)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs the HTML export on htmlWorker under code 3, waits for it, then clears PropertiesImages.
    ''' It returns True regardless of BackGroundWorkerSuccess.
    ''' </summary>
    Public Function SaveAsHTML(ByVal FilePath As String) As Boolean Implements mdlIQuiz.IQuiz.SaveAsHTML

        Dim FilePathDest As String
        Dim TEmpHTMLFile As String
        Dim oFSO As Scripting.FileSystemObject
        oFSO = New Scripting.FileSystemObject
        Dim TempFileName As String = oFSO.GetBaseName(FilePath)
        Dim TempFileDirectory As String = oFSO.GetParentFolderName(FilePath)
        FilePathDest = TempFileDirectory & "\" & TempFileName & ".html"
        Dim temppath As String = UserProjectsFolder
        TEmpHTMLFile = temppath & "\temp.html"
        ExportPath = FilePath

        splash = New frmSplashGeneral
        splash.Show()
        htmlWorker = New ComponentModel.BackgroundWorker()
        WhichBackgroundWorker = 3
        htmlWorker.WorkerReportsProgress = True
        htmlWorker.WorkerSupportsCancellation = True
        BackGroundWorkerSuccess = True
        htmlWorker.RunWorkerAsync(FilePath)
        Do While htmlWorker.IsBusy = True
            Application.DoEvents()
        Loop
        splash.Close()
        WhichBackgroundWorker = 0
        htmlWorker.CancelAsync()
        htmlWorker.Dispose()
        If PropertiesImages IsNot Nothing Then
            ReDim PropertiesImages(0)
            PropertiesImages(0) = ""
        End If

        Return True
    End Function


    ''' <summary>
    ''' Runs the MHT export on mhtWorker under code 4, then copies UserTempFolder\temp.mht either to
    ''' the destination folder as name.mht or, for SaveOption 7, to UserTempFolder\FTPUpload with
    ''' the FTP globals set. For example, "C:\Out\Quiz1.html" is saved as "C:\Out\Quiz1.mht".
    ''' </summary>
    Public Function SaveAsMHT(ByVal FilePath As String) As Boolean Implements mdlIQuiz.IQuiz.SaveAsMHT

        Dim FilePathDest As String

        Dim oFSO As Scripting.FileSystemObject

        oFSO = New Scripting.FileSystemObject
        Dim TempFileName As String
        Dim TempFileDirectory As String
        ' SaveOption 7 takes its name and folder from StripHTML's result, matching the FTP branch
        ' further down.
        If SaveOption = 7 Then
            Dim TempValue As Object
            TempValue = StripHTML(FilePath)
            TempFileName = oFSO.GetBaseName(TempValue)
            TempFileDirectory = oFSO.GetParentFolderName(TempValue)
        Else
            TempFileName = oFSO.GetBaseName(FilePath)
            TempFileDirectory = oFSO.GetParentFolderName(FilePath)
        End If
        FilePathDest = TempFileDirectory & "\" & TempFileName & ".html"
        mhtWorker = New ComponentModel.BackgroundWorker()
        BackGroundWorkerSuccess = True
        WhichBackgroundWorker = 4
        ExportPath = FilePath
        splash = New frmSplashGeneral
        splash.Show()
        mhtWorker.WorkerReportsProgress = True
        mhtWorker.WorkerSupportsCancellation = True
        mhtWorker.RunWorkerAsync(FilePath)

        Do While mhtWorker.IsBusy = True
            Application.DoEvents()
        Loop
        WhichBackgroundWorker = 0
        splash.Close()
        mhtWorker.CancelAsync()
        mhtWorker.Dispose()
        ' A False ReleaseMe returns False after the worker has run, before anything is copied out
        ' of UserTempFolder. In that case PropertiesImages is also left as it was.
        If ReleaseMe = False Then Exit Function
        If PropertiesImages IsNot Nothing Then
            ReDim PropertiesImages(0)
            PropertiesImages(0) = ""
        End If
        Try
            If SaveOption = 7 Then
                ' Unlike SaveAsEncryptedHTML, this branch does not empty FTPUpload first, so
                ' earlier files there stay beside the new .mht.
                FilePathDest = UserTempFolder & "\FTPUpload\"
                If oFSO.FolderExists(FilePathDest) = False Then
                    oFSO.CreateFolder(FilePathDest)
                End If
                FTPQuizFileName = TempFileName & ".mht"
                FTPQuizFilePath = UserTempFolder & "\FTPUpload\"
                oFSO.CopyFile(UserTempFolder & "\temp.mht", UserTempFolder & "\FTPUpload\" & TempFileName & ".mht", True)
            Else
                oFSO.CopyFile(UserTempFolder & "\temp.mht", TempFileDirectory & "\" & TempFileName & ".mht", True)
            End If
            Return True
        Catch ex As Exception
            If InStr(LCase(ex.Message), LCase("permission denied")) Then
                MsgBox("The folder you have chosen or one of its sub-folders is either write protected or you do not have the necessary user priveleges to use it as a quiz export location." & vbCrLf & "Please check or select an alternatice destination for your quiz.", MsgBoxStyle.Information, "Multiple Choice Quiz Maker")
            Else
                MsgBox(ex.Message)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Routes a temporary HTML save through Save by setting SaveOption to 12. SaveOption is not
    ''' restored afterwards, and since no value is assigned the function always returns False.
    ''' </summary>
    Public Function SaveAsTemporaryHTML() As Boolean Implements mdlIQuiz.IQuiz.SaveAsTemporaryHTML
        SaveOption = 12
        Save()

    End Function


    Public Property ShowCorrectAnswer() As Boolean Implements mdlIQuiz.IQuiz.ShowCorrectAnswer
        Get
            Return m_ShowCorrectAnswer
        End Get
        Set(ByVal value As Boolean)
            m_ShowCorrectAnswer = value

        End Set
    End Property


    Public Property SoundOne() As String Implements mdlIQuiz.IQuiz.SoundOne
        Get
            Return m_SoundOne
        End Get
        Set(ByVal value As String)
            m_SoundOne = value

        End Set
    End Property


    Public Property SoundTwo() As String Implements mdlIQuiz.IQuiz.SoundTwo
        Get
            Return m_SoundTwo
        End Get
        Set(ByVal value As String)
            m_SoundTwo = value

        End Set
    End Property


    Public Property SubmitResults() As Boolean Implements mdlIQuiz.IMCQuiz.SubmitResults
        Get
            Return m_SubmitResults
        End Get
        Set(ByVal value As Boolean)
            m_SubmitResults = value

        End Set
    End Property


    Public Property SubmitResultsEMailAddress() As String Implements mdlIQuiz.IMCQuiz.SubmitResultsEMailAddress
        Get
            Return m_SubmitResultsEMailAddress
        End Get
        Set(ByVal value As String)
            m_SubmitResultsEMailAddress = value

        End Set
    End Property


    Public Property TemplateVersion() As String Implements mdlIQuiz.IQuiz.TemplateVersion
        Get
            Return m_TemplateVersion
        End Get
        Set(ByVal value As String)
            m_TemplateVersion = value

        End Set
    End Property

    Public Property FeedbackChoices() As String Implements mdlIQuiz.IMCQuiz.FeedbackChoices
        Get
            Return m_FeedbackChoices
        End Get
        Set(value As String)
            m_FeedbackChoices = value
        End Set
    End Property


    Public Property TimeAllowed() As String Implements mdlIQuiz.IQuiz.TimeAllowed
        Get
            Return m_TimeAllowed
        End Get
        Set(ByVal value As String)
            m_TimeAllowed = value

        End Set
    End Property


    Public Property Timeout() As Boolean Implements mdlIQuiz.IQuiz.Timeout
        Get
            Return m_Timeout
        End Get
        Set(ByVal value As Boolean)
            m_Timeout = value

        End Set
    End Property


    Public ReadOnly Property Type() As String Implements mdlIQuiz.IQuiz.Type
        Get
            Return m_Type
        End Get
    End Property


    Public Property UserPassword() As String Implements mdlIQuiz.IQuiz.UserPassword
        Get
            Return m_UserPassword
        End Get
        Set(ByVal value As String)
            m_UserPassword = value

        End Set
    End Property


    ''' <summary>
    ''' Indexed per question. An index outside m_WrittenAnswer's bounds raises
    ''' IndexOutOfRangeException in both the getter and the setter.
    ''' </summary>
    Public Property WrittenAnswer(ByVal QuestionIndex As Integer) As Boolean Implements mdlIQuiz.IMCQuiz.WrittenAnswer
        Get
            Return m_WrittenAnswer(QuestionIndex)
        End Get
        Set(ByVal value As Boolean)
            m_WrittenAnswer(QuestionIndex) = value

        End Set
    End Property


    ''' <summary>
    ''' Same indexing rule as WrittenAnswer, applied to m_Critical.
    ''' </summary>
    Public Property Critical(ByVal QuestionIndex As Integer) As Integer Implements mdlIQuiz.IMCQuiz.Critical
        Get
            Return m_Critical(QuestionIndex)
        End Get
        Set(ByVal value As Integer)
            m_Critical(QuestionIndex) = value

        End Set
    End Property

    ''' <summary>
    ''' Exposed to callers as QuizModified but implements the interface member ModifiedQuiz, and it
    ''' is backed by m_QuizModifed.
    ''' </summary>
    Public Property QuizModified As Boolean Implements mdlIQuiz.IMCQuiz.ModifiedQuiz
        Get
            Return m_QuizModifed
        End Get
        Set(ByVal value As Boolean)
            m_QuizModifed = value
        End Set
    End Property


End Class
