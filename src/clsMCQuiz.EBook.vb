' Builds an e-book executable from a multiple-choice quiz on background-worker threads. The main
' worker deletes leftover e-book folders from the system temp path and recreates UserTempFolder.
' It then has MCQuizObj build the page for the current program type, copies
' UserProjectsFolder\temp.html in as index.html, and adds the images and sounds the quiz uses plus
' fixed artwork. TACEBook.Create packs UserTempFolder into the output file, and its error number
' becomes a code in EBookReturnValue; failures also clear BackGroundWorkerSuccess. When SaveOption
' is 74 the output goes to an FTPUpload subfolder and the FTP path and name fields are filled; the
' collection worker packs the MyEBook folder directly.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports MELSALINSoftware.EBookCreator
Imports System.IO

Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz
    ' Member Elements

    '************************************************
    ' E BOOK METHODS
    '************************************************
#Region "EBook Methods"

    ' EBOOK Variables

    Private Sub EBookWorker_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs) Handles EBookWorker.DoWork

        ' HTMLSource is filled only in the SaveOption 74 branch; in every other case it stays
        ' empty and is not read.
        Dim HTMLSource As String = ""
        Dim TxtSearch As String
        Dim M As String
        Dim FName As String
        Dim dir As String
        Dim MediaString As String
        Dim MediaFileName As String
        Dim ProgramName As String
        Dim n As Integer
        Dim story As String
        Dim fs As Scripting.FileSystemObject

        ' story starts as ExportPath and, unless the FTP branch rebuilds it, is the path whose
        ' folder and file name TACEBook.Create receives.
        story = ExportPath
        fs = New Scripting.FileSystemObject
        Dim OutputFile As String = fs.GetBaseName(story)
        Dim Folder As String = fs.GetParentFolderName(story)
        ' For example, ExportPath "C:\Quiz\maths.exe" gives "C:\Quiz\maths.html".
        FName = String.Concat(Folder, "\", OutputFile, ".html")

        ' Clean up the User Temp Directory
        Dim cp As Object = System.IO.Path.GetTempPath
        Dim cc As Integer
        cc = 0
        ProgramName = String.Concat(Application.StartupPath, "multiple choice.exe")
        'First Check how many directories there are may need to pause the cleanup if too many (>10 )
        Dim ml() As String = System.IO.Directory.GetFiles(cp)
        With fs
            ' First delete all User Temp Folders not required for security.

            Dim dirs() As String

            Try
                If .FolderExists(cp) Then

                    dirs = System.IO.Directory.GetDirectories(cp)
                    ' The loop variable reuses ProgramName, so the startup path stored in it above
                    ' is overwritten by each temp directory path.
                    For Each ProgramName In dirs
                        dir = ProgramName

                        ' Both substrings must appear, and the Binary compare makes the match
                        ' case-sensitive: "...\TTEbook_melsalin1" is deleted,
                        ' "...\ttebook_melsalin1" is kept. A folder that cannot be deleted is
                        ' skipped, and a failure of the whole scan is swallowed so the build still
                        ' goes on.
                        If InStr(dir, "TTEbook", CompareMethod.Binary) <> 0 And InStr(dir, "melsalin", CompareMethod.Binary) <> 0 Then
                            cc = cc + 1

                            Try
                                .DeleteFolder(dir, True)
                            Catch
                            End Try

                        End If
                    Next ProgramName

                    Erase dirs
                End If
            Catch
            End Try


            Try
                ' FileSystemObject.DeleteFolder is called here without the force flag, so
                ' read-only content left in UserTempFolder would make it fail and end in the catch
                ' below.
                RemoveWriteProtection()
                If .FolderExists(UserTempFolder) = True Then
                    .DeleteFolder(UserTempFolder)
                End If

                .CreateFolder(UserTempFolder)

                M = UserProjectsFolder

                TxtSearch = String.Concat(M, "\temp.html")

                ' SaveOption is held in opt and set to 8 only while the page is built; it is put
                ' back before the ReleaseMe exit and before the FTP check.
                Dim opt As Integer
                opt = SaveOption
                SaveOption = 8
                ' m_ProgramType 1 to 4 each pick one page builder; any other value builds no page,
                ' and whatever temp.html already exists is copied below.
                If m_ProgramType = 1 Then
                    MCQuizObj.makeHTML("hallo")
                End If

                If m_ProgramType = 2 Then
                    MCQuizObj.makeSinglePageHTML("hallo")
                End If

                If m_ProgramType = 3 Then
                    MCQuizObj.makeRevisionHTML("hallo")
                End If

                If m_ProgramType = 4 Then
                    MCQuizObj.makePlaytimeHTML("hallo")
                End If

                ' With ReleaseMe False only the page is built: no files are gathered, no e-book is
                ' made, and BackGroundWorkerSuccess is left as it was.
                If ReleaseMe = False Then
                    SaveOption = opt
                    Exit Sub
                End If
                SaveOption = opt
                If SaveOption = 74 Then

                    ' Only the base name of StripHTML's result is used for the upload name; for a
                    ' base name "maths" FTPQuizFileName becomes "maths.exe" and FTPQuizFilePath is
                    ' UserTempFolder\FTPUpload\.
                    HTMLSource = StripHTML(story)

                    OutputFile = .GetBaseName(HTMLSource)

                    Folder = .GetParentFolderName(HTMLSource)

                    ' This is where the uploaded file is!
                    FName = String.Concat(UserTempFolder, "\FTPUpload\")
                    FTPQuizFilePath = FName
                    If .FolderExists(FName) = False Then
                        .CreateFolder(FName)
                    End If

                    Folder = String.Concat(UserTempFolder, "\FTPUpload\")
                    FName = String.Concat(Folder, OutputFile, ".exe")

                    FTPQuizFileName = String.Concat(OutputFile, ".exe")
                End If
            Catch ex As System.Exception
                ' On any setup error the worker reports progress 10, pauses 100 ms, shows the
                ' message, clears the success flag and stops before anything is copied.
                EBookWorker.ReportProgress(10)
                Threading.Thread.Sleep(100)
                MsgBox(ex.Message)
                BackGroundWorkerSuccess = False
                Exit Sub
            End Try


            Try

                ' The True argument overwrites an existing file; a missing temp.html throws and
                ' ends the build through the outer catch.
                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\index.html"), True)

                FName = UserTempFolder

                ' UBound gives the last index, so every element from 0 through it is visited.
                For n = 0 To UBound(m_Images, 1)

                    MediaFileName = m_Images(n).Path
                    ' Comparing a String with Nothing treats Nothing as "", so this is a non-empty
                    ' check; And evaluates both sides, and LCase of Nothing returns "", so a
                    ' Nothing path raises no error.
                    If LCase(MediaFileName) <> "none" And MediaFileName <> Nothing Then
                        MediaString = GetMediaType(MediaFileName)
                        If MediaString <> "ok" Then
                            ' Mid drops the last 8 characters before MediaString is appended: a
                            ' 20-character path keeps its first 12. A path shorter than 8
                            ' characters gives Mid a negative length, which raises an error caught
                            ' by the outer catch.
                            MediaFileName = Mid(MediaFileName, 1, Len(MediaFileName) - 8)
                            MediaFileName = String.Concat(MediaFileName, MediaString)

                        End If

                        TxtSearch = String.Concat(UserProjectsFolder, "\", MediaFileName)

                        ' The copy reads MediaFileName as stored, not TxtSearch, and the
                        ' destination keeps only its file name.
                        .CopyFile(MediaFileName, String.Concat(UserTempFolder, "\", .GetFileName(MediaFileName)), True)
                    End If

                Next
                MediaFileName = m_BackgroundImage

                ' "none" is tested without regard to case but "silver" is compared exactly, so a
                ' value of "Silver" is treated as a file name.
                If MediaFileName <> "" And LCase(MediaFileName) <> "none" And MediaFileName <> "silver" Then

                    TxtSearch = String.Concat(UserProjectsFolder, "\", MediaFileName)
                    If .FileExists(TxtSearch) Then
                        .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\", .GetFileName(MediaFileName)), True)
                    Else
                        ' The fallback rewrites the field itself, so after a missing background
                        ' image m_BackgroundImage holds the full path to f.gif rather than the
                        ' original name.
                        m_BackgroundImage = String.Concat(UserProjectsFolder, "\Resources\Images\f.gif")
                        .CopyFile(m_BackgroundImage, String.Concat(UserTempFolder, "\", .GetFileName(m_BackgroundImage)), True)
                    End If

                End If

                If IsNothing(PropertiesImages) = True Then
                Else
                    For n = 0 To UBound(PropertiesImages, 1)
                        MediaFileName = PropertiesImages(n)
                        If MediaFileName <> "" And MediaFileName <> Nothing Then
                            ' A property image absent from Resources\Images is replaced by
                            ' missing.gif instead of failing the build.
                            If .FileExists(String.Concat(UserProjectsFolder, "\Resources\Images\", MediaFileName)) = False Then
                                MediaFileName = "missing.gif"
                            End If


                            TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\", MediaFileName)

                            ' force to lower case to cope with FTP to lower case filenames
                            MediaFileName = LCase(MediaFileName)

                            ' Only the destination is lowercased; the source keeps its case, so
                            ' "Logo.GIF" is copied to "logo.gif".
                            .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\", MediaFileName), True)

                        End If
                    Next
                End If ' prop images

                ' Each fixed file must exist: a missing one throws and skips every later copy
                ' through the outer catch.
                If m_ProgramType = 4 Then

                    ' Have to copy other stuff although it does not matter for the demo program
                    ' Copy all gif images into the temp folder
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\1a.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\1a.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\2a.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\2a.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\3a.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\3a.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\bulb.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\bulb.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\money2.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\money2.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\p1.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\p1.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\p2.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\p2.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\p3.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\p3.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\p4.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\p4.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\p5.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\p5.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\play1.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\play1.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\play2.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\play2.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\quest.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\quest.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\w1.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\w1.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\w2.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\w2.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\w3.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\w3.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\w4.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\w4.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\w5.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\w5.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\w6.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\w6.gif"), True)

                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\img6.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\img6.gif"), True)

                End If

                If m_ProgramType = 3 Then
                    ' Need some extra images
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\scroller_up.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\scroller_up.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\scroller_up_button.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\scroller_up_button.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\scroller_down.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\scroller_down.gif"), True)
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\scroller_down_button.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\scroller_down_button.gif"), True)

                End If

                ' seal.gif is added only when both SQClassic and the PrintCert setting are True.
                If SQClassic = True And My.Settings.PrintCert = True Then
                    TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\seal.gif")
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\seal.gif"), True)
                End If

                ' These are used for all programs
                TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\arrow1.gif")
                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\arrow1.gif"), True)
                TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\correct.gif")
                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\correct.gif"), True)
                TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\incorrect.gif")

                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\incorrect.gif"), True)

                TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\f.gif")
                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\f.gif"), True)

                TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\missing.gif")
                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\missing.gif"), True)

                TxtSearch = String.Concat(UserProjectsFolder, "\Resources\Images\info.gif")
                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\info.gif"), True)

                ' M still holds UserProjectsFolder, so sound paths are resolved relative to the
                ' projects folder.
                TxtSearch = String.Concat(M, "\Resources\Sounds\tt.wav")
                .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\tt.wav"), True)

                ' "none" is matched without regard to case; only the sound's file name is kept in
                ' the temp folder.
                If m_SoundOne <> "" And LCase(m_SoundOne) <> "none" Then
                    TxtSearch = String.Concat(M, "\", m_SoundOne)

                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\", .GetFileName(TxtSearch)), True)
                End If

                If m_SoundTwo <> "" And LCase(m_SoundTwo) <> "none" Then
                    TxtSearch = String.Concat(M, "\", m_SoundTwo)
                    .CopyFile(TxtSearch, String.Concat(UserTempFolder, "\", .GetFileName(TxtSearch)), True)
                End If

                ' zip
                Dim strPath As String
                ' strPath and Info are first set from the program's own executable; the loop below
                ' reuses strPath as its variable and replaces Info for each file.
                strPath = String.Concat(Application.StartupPath, "Multiple Choice.exe")

                Dim Info As New FileInfo(strPath)

                If My.Computer.FileSystem.DirectoryExists(String.Concat(UserProjectsFolder, "\Resources\MyEBook\AddFiles")) Then

                    Dim Files As String() = System.IO.Directory.GetFiles(String.Concat(UserProjectsFolder, "\Resources\MyEBook\AddFiles"))
                    ' Directory.GetFiles lists only the top level of AddFiles, and an error on one
                    ' file is swallowed so the rest are still tried.
                    For Each strPath In Files
                        Try
                            If .FileExists(strPath) Then
                                ' Set Information to the file.
                                Info = New FileInfo(strPath)
                                ' take away read only attributes 
                                Info.Attributes = (Info.Attributes And Not FileAttributes.ReadOnly)

                                ' The read-only flag is cleared on the source file itself.
                                ' Matching is a substring test on the whole lowercased path, so
                                ' "Pic.JPG" is copied, a name such as "a.gif.bak" also matches,
                                ' and other types such as .png are not copied.
                                If InStr(LCase(strPath), LCase(".gif"), CompareMethod.Binary) <> 0 Then

                                    .CopyFile(strPath, String.Concat(UserTempFolder, "\", .GetFileName(strPath)), True)
                                End If
                                If InStr(LCase(strPath), LCase(".jpeg"), CompareMethod.Binary) <> 0 Then

                                    .CopyFile(strPath, String.Concat(UserTempFolder, "\", .GetFileName(strPath)), True)
                                End If
                                If InStr(LCase(strPath), LCase(".jpg"), CompareMethod.Binary) <> 0 Then

                                    .CopyFile(strPath, String.Concat(UserTempFolder, "\", .GetFileName(strPath)), True)
                                End If

                            End If
                        Catch

                        End Try
                    Next
                    Erase Files
                End If


                Dim Ebook As New TACEBook

                ' In the FTP case the output is redirected to UserTempFolder\FTPUpload with
                ' HTMLSource as its file name; otherwise story is still ExportPath.
                If SaveOption = 74 Then
                    story = String.Concat(UserTempFolder, "\FTPUpload\", HTMLSource)
                End If
                ' The packed source is UserTempFolder; the output folder and file name are split
                ' from story, and the startup path and system temp path are passed through.
                Ebook.Create(UserTempFolder, .GetParentFolderName(story), .GetFileName(story), Application.StartupPath, Path.GetTempPath, True)

                If Ebook.EBookError.CreationStatus = True Then
                    EBookReturnValue = 0
                End If
                ' EBookReturnValue 1 is only transient: every failure is overwritten below with a
                ' code from 2 to 14.
                If Ebook.EBookError.CreationStatus = False Then
                    ' E BOOK ERRORS
                    EBookReturnValue = 1
                    EBookWorker.ReportProgress(10)
                    System.Threading.Thread.Sleep(100)
                    BackGroundWorkerSuccess = False
                    Dim nMessageForm As New MessageFormOK

                    ' Each TACEBook error number maps to its own code, for example -1 gives 7 and
                    ' 3 gives 4; a number outside -1 to 10, such as 11, gives 14.
                    Select Case Ebook.EBookError.ErrorNumber
                        Case -1
                            EBookReturnValue = 7
                        Case 0
                            EBookReturnValue = 9
                        Case 1
                            EBookReturnValue = 13
                        Case 2
                            EBookReturnValue = 6
                        Case 3
                            EBookReturnValue = 4
                        Case 4
                            EBookReturnValue = 8
                        Case 5
                            EBookReturnValue = 5
                        Case 6
                            EBookReturnValue = 11
                        Case 7
                            EBookReturnValue = 2
                        Case 8
                            EBookReturnValue = 10
                        Case 9
                            EBookReturnValue = 3
                        Case 10
                            EBookReturnValue = 12
                        Case Else
                            EBookReturnValue = 14
                    End Select

                End If
                Ebook = Nothing

                Ebook = Nothing


                ' Reset the file handle
                Reset()
            Catch ex As Exception

                ' This catch uses the same progress-10 and 100 ms pause as the setup catch; the
                ' message test lowercases first, so any letter case of the phrase matches.
                EBookWorker.ReportProgress(10)
                Threading.Thread.Sleep(100)
                ' The message is matched only when it contains "permission denied".
                ' Every other error shows its own text.
                If InStr(LCase(ex.Message), "permission denied", CompareMethod.Binary) <> 0 Then
                    MsgBox("The folder you have chosen or one of its sub-folders is either write protected or you do not have the necessary user priveleges to use it as a quiz export location." & vbCrLf & "Please check or select an alternatice destination for your quiz.", MsgBoxStyle.Information, "Multiple Choice Quiz Maker")
                Else


                    MsgBox(ex.Message)
                End If

                ' This method only ever sets BackGroundWorkerSuccess to False; it never sets it
                ' True.
                BackGroundWorkerSuccess = False
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Runs on the worker thread for SaveAsEBookCollection: packs the e-book collection, the files
    ''' in UserProjectsFolder\Resources\MyEBook, into the e-book ExportPath names.
    ''' </summary>
    Private Sub EBookCollectionWorker_DoWork(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs) Handles EBookCollectionWorker.DoWork
        ' The MyEBook folder is packed as it stands, with no temp folder, page build or file
        ' gathering first.
        Dim fs As New Scripting.FileSystemObject
        Dim Ebook As New TACEBook
        ' ExportPath is split into folder and file name, for example "C:\Out\book.exe" gives
        ' "C:\Out" and "book.exe".
        Ebook.Create(UserProjectsFolder & "\Resources\MyEBook", fs.GetParentFolderName(ExportPath), fs.GetFileName(ExportPath), Application.StartupPath, Path.GetTempPath, True)
        ' Only the success flag is cleared on failure; unlike the main worker, no EBookReturnValue
        ' code is set and no message is shown.
        If Ebook.EBookError.CreationStatus = False Then BackGroundWorkerSuccess = False
    End Sub


#End Region


End Class
