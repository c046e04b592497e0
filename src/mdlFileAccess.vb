' Handles the quiz editor's disk work: open and save dialogs, preview files in UserProjectsFolder,
' and copying embedded sounds, images, example quizzes, the database, templates and language files
' onto disk. Shared settings steer it. SaveOption and SCORM pick the save filter, and HTABlocker,
' MyBrowserIE and ViewerSelected decide whether an index.hta wrapper is used. Results flow back
' through TempHTMLFile, SCORMPath and CurrentQuizObject.SavedFileToLocation. FirstorNewRun builds
' the folder trees that the temp writers expect, and mustBeThereFiles, MySoundFiles,
' UpdateLanguageFiles and UpdateTemplates later restore or replace their contents.
Imports Scripting
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Microsoft.Win32
Imports MC_Exam_Maker_Suite.Exam_Compiler
Imports System.Environment

Module mdlFileAccess

    ''' <summary>
    ''' Holds the assembly last loaded by GetResourceFile; each call replaces it, and no other
    ''' method in this module reads it.
    ''' </summary>
    Private m_TargetAssembly As [Assembly]

    ''' <summary>
    ''' Shows an Open dialog for quiz files and returns either the chosen full path or the literal
    ''' string "Cancel". The filter is fixed to two entries, so FilterIndex 1 preselects *.MCQuiz
    ''' and FilterIndex 2 the older *MC.html files, while InitialFolder sets the folder the dialog
    ''' starts in.
    ''' </summary>
    Function OpenQuizCommonDialog(ByVal Extension As String, ByVal Filter As String, ByVal FilterIndex As Integer, ByVal Filename As String, ByVal InitialFolder As String) As String

        Dim pathString As String
        ' ShowDialog returns a DialogResult. Storing it in a MsgBoxResult and comparing it with
        ' MsgBoxResult.Cancel works because both enumerations give Cancel the value 2.
        Dim option2 As MsgBoxResult

        Dim fdlg As New OpenFileDialog

        fdlg.AddExtension = True
        fdlg.CheckPathExists = True
        fdlg.DefaultExt = Extension
        fdlg.FileName = "" 'current document name
        ' Each description|pattern pair is one entry in the file-type list; the second pattern,
        ' *MC.html, only matches names that end in MC.html.
        fdlg.Filter = "Mutiple Choice files (*.MCQuiz)|*.MCQuiz|Old Multiple Choice Files (*MC.html)|*MC.html"
        fdlg.FilterIndex = FilterIndex
        fdlg.InitialDirectory = InitialFolder 'current document path
        fdlg.Title = "Open Quiz"

        'Use one of the ShowDialog methods to show the common dialog.
        option2 = fdlg.ShowDialog()

        ' Cancel chosen
        If option2 = MsgBoxResult.Cancel Then
            fdlg.Dispose()
            ' Callers compare the result with "Cancel" to learn that no file was chosen, since no
            ' path comes back in that case.
            Return "Cancel"
        End If

        ' DoEvents processes pending window messages, so the form under the closed dialog can
        ' repaint before the caller starts loading the file.
        Application.DoEvents()
        Return fdlg.FileName

    End Function

    ''' <summary>
    ''' Shows a Save dialog whose filter follows SaveOption, or SCORM, and cleans the suggested name
    ''' with FileNameCheck. For .MCQuiz saves it keeps reopening the dialog while the chosen folder
    ''' differs from InitialFolder, and after the third such choice it gives up, turns off the
    ''' custom projects folder setting and accepts that choice. The chosen path is stored in
    ''' SCORMPath and returned. A cancelled dialog returns "Cancel" instead and leaves SCORMPath as
    ''' it was.
    ''' </summary>
    Function SaveQuizCommonDialog(ByVal Extension As String, ByVal Filter As String, ByVal FilterIndex As Integer, ByVal Filename As String, ByVal InitialFolder As String, ByVal OverwritePrompt As Boolean) As String

        Dim pathString As String
        Dim option2 As MsgBoxResult
        Dim fileNameToSave As String
        ' Counts how many times during this call the user has picked a folder other than
        ' InitialFolder for an .MCQuiz save.
        Dim counterCMF As Integer
        Dim counterCMFMes As String

        Dim fs As FileSystemObject
        Dim fdlg As SaveFileDialog

        ' Reset on every call, so each save starts again from zero warnings.
        counterCMF = 0

        Do

            fs = New FileSystemObject
            ' A new dialog is built on each pass because the previous one is set to Nothing at the
            ' end of the loop body.
            fdlg = New SaveFileDialog

            ' FileNameCheck keeps only the last path component and strips the characters Windows
            ' forbids in file names, so the dialog's folder comes from InitialFolder rather than
            ' from any folder inside Filename. Writing the result back to Filename makes later
            ' passes reuse the cleaned name.
            fileNameToSave = FileNameCheck(Filename)
            Filename = fileNameToSave

            fdlg.AddExtension = True
            fdlg.CheckPathExists = True
            fdlg.DefaultExt = Extension
            fdlg.FileName = Filename 'current document name

            ' SaveOption chooses the filter: 0 gives .MCQuiz, 1 and 2 give HTML, 3 gives MHT, 4
            ' and 5 give PHP, and 8 and 15 give EXE. Any other value leaves the caller's Filter
            ' argument in place, so SaveOption 6, for example, shows whatever filter was passed
            ' in.
            If SaveOption = 0 Then Filter = "Mutiple Choice files (*.MCQuiz)|*.MCQuiz"
            If SaveOption = 1 Then Filter = "HTML files (*.html)|*.html"
            If SaveOption = 2 Then Filter = "HTML files (*.html)|*.html"
            If SaveOption = 3 Then Filter = "MHT files (*.mht)|*.mht"
            If SaveOption = 4 Then Filter = "PHP files (*.php)|*.php"
            If SaveOption = 5 Then Filter = "PHP files (*.php)|*.php"
            If SaveOption = 15 Then Filter = "EXE files (*.exe)|*.exe"
            If SaveOption = 8 Then Filter = "EXE files (*.exe)|*.exe"
            ' Tested after all the SaveOption checks, so a SCORM export always gets the ZIP filter
            ' whatever SaveOption holds.
            If SCORM = True Then
                Filter = "ZIP files (*.zip)|*.zip"
            End If

            fdlg.Filter = Filter 'format and file types

            ' FilterIndex is a 1-based index into the entries of the filter string built above.
            fdlg.FilterIndex = FilterIndex
            fdlg.InitialDirectory = InitialFolder 'current document path
            ' When OverwritePrompt is True, the dialog itself asks before an existing file is
            ' replaced; this method does no further check.
            fdlg.OverwritePrompt = OverwritePrompt
            fdlg.Title = "Save Quiz"

            'Use one of the ShowDialog methods to show the common dialog.
            option2 = fdlg.ShowDialog()

            ' Cancel chosen
            If option2 = MsgBoxResult.Cancel Then Return "Cancel"

            ' Only .MCQuiz saves go through the folder check; every other format leaves the loop
            ' after the first dialog that is not cancelled.
            If SaveOption = 0 Then

                Dim dirName As String

                'OK so we are saving a MCQuiz file so we need to check if it is being saved to the default User Project Directory -
                'if not it may mean we want to change that Project Forlder location!
                dirName = My.Computer.FileSystem.GetParentPath(fdlg.FileName)
                ' GetParentPath returns the folder without a trailing separator and the test is a
                ' plain string comparison. An InitialFolder such as C:\Quizzes\ with a trailing
                ' backslash therefore does not match C:\Quizzes.
                If Not dirName = InitialFolder Then
                    counterCMF = counterCMF + 1
                    ' Worked count: the first and second outside choices raise the counter to 1
                    ' and 2, show the warning and reopen the dialog. The third raises it to 3,
                    ' which passes this test, so the counter is cleared and the third choice is
                    ' accepted.
                    If counterCMF > 2 Then
                        counterCMF = 0

                        'OK so maybe we are not going to set a new Project location -
                        'Set UseCustomProjects folder = false whatever we chose!
                        My.Settings.UserCustomProjectsFolder = False
                        ' Save writes UserCustomProjectsFolder = False to the user settings store
                        ' at once rather than waiting for the application to exit.
                        My.Settings.Save()
                        'We also want ot reset any custom locations to the intial folder (in users my documents folder
                        UserProjectsFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/My Quizzes"
                        ' Both shared folder paths fall back to My Quizzes under the user's
                        ' Documents folder, with Temp nested inside Resources. They are joined
                        ' with forward slashes, which Windows file APIs accept.
                        UserTempFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/My Quizzes/Resources/Temp"
                        ' Leaving here keeps fdlg alive, so the path read after the loop is the
                        ' one chosen on this third attempt, even though it lies outside
                        ' InitialFolder.
                        Exit Do
                    End If


                    'OK so the user is trying to save a Quiz in a different location to the default "User Project Folder Location"

                    Dim cmf As New MessageFormOK
                    ' The warning text is looked up by key from the localised resources and shown
                    ' in a modal MessageFormOK; after it closes, the loop runs again and the
                    ' dialog reopens.
                    counterCMFMes = ResourcesManager.GetString("MessCatchAllSeven.Text")

                    cmf.Label1.Text = counterCMFMes
                    cmf.ShowDialog()
                    'The user is offered the chance to save in the Project Location again, but ONLY gets 3 chances before we ignore this stuff!
                Else
                    ' The chosen folder equals InitialFolder, so the save is accepted without any
                    ' warning.
                    Exit Do
                End If

            Else
                Exit Do

            End If

            ' Reached only after a warning; the next pass creates a new dialog before fdlg is used
            ' again.
            fdlg = Nothing

        Loop

        ' set the global variable
        SCORMPath = fdlg.FileName

        ' Every exit from the loop that is not a cancel sets SCORMPath before returning, whatever
        ' the format, so SCORMPath holds the latest chosen save path and not just SCORM packages.
        Return fdlg.FileName

    End Function

    ''' <summary>
    ''' Writes the preview page Text to temp.html in UserProjectsFolder and records it in
    ''' TempHTMLFile and CurrentQuizObject.SavedFileToLocation. When HTABlocker is off, MyBrowserIE
    ''' is set and SaveOption is neither 8 nor 9, the preview target becomes index.hta. If
    ''' ViewerSelected is also set, a fresh index.hta is first built from the embedded template and
    ''' Text is rewritten to drop its own full-screen handling. No return value is set, so callers
    ''' receive Nothing.
    ''' </summary>
    Function SaveTempFile(ByVal Text As String) As String
        Dim TempFileLocation As String = UserProjectsFolder
        Dim TempHTMLFileLocation2 As String
        ' The path is joined with a backslash. UserProjectsFolder must already exist, because this
        ' method never creates it, and the StreamWriter further down throws when the folder is
        ' missing.
        Dim temp As String = TempFileLocation & "\temp.html"

        If Not HTABlocker Then

            'Experimental Section to allow Unicode pages to be viewed in IE
            If MyBrowserIE And ViewerSelected And Not SaveOption = 8 And Not SaveOption = 9 Then
                ' Cleared so later calls skip rebuilding index.hta until ViewerSelected is set
                ' again. Those calls still point TempHTMLFile at the existing index.hta further
                ' down.
                ViewerSelected = False

                Dim textHTA As String = My.Resources.index
                ' The placeholder title in the template is replaced by the quiz title with its
                ' HTML tags stripped, giving the window a plain-text title.
                textHTA = Replace(textHTA, "My HTML Application", MCQuizObj.StripHTML(MCQuizObj.QuizTitle))

                ' InStr returns the 1-based position of a match, or 0, and VB treats any non-zero
                ' value as True. Lowering both sides makes the test case-insensitive, so FULL=1 or
                ' full=1 anywhere in Text asks for a maximised window.
                If InStr(LCase(Text), LCase("FULL=1")) Then

                    textHTA = Replace(textHTA, "normal", "maximize")

                End If

                ' FULL=2 maximises the window as well.
                If InStr(LCase(Text), LCase("FULL=2")) Then

                    textHTA = Replace(textHTA, "normal", "maximize")

                End If

                ' FULL=2 also hides the window caption and system menu. Example: a page containing
                ' FULL=2; yields a maximised HTA window with no caption, and the page text itself
                ' is then rewritten to FULL=0;.
                If InStr(LCase(Text), LCase("FULL=2")) Then

                    textHTA = Replace(textHTA, "CAPTION='yes'", "CAPTION='no'")
                    textHTA = Replace(textHTA, "SYSMENU='yes'", "SYSMENU='no'")

                End If

                ' Frame references made through parent are shortened to framer1, and both FULL
                ' flags are set to 0. These replacements need the trailing semicolon, so a FULL=1
                ' written without one is detected above but left unchanged here.
                Text = Replace(Text, "parent.framer1", "framer1")
                Text = Replace(Text, "FULL=1;", "FULL=0;")
                Text = Replace(Text, "FULL=2;", "FULL=0;")


                ' The HTA sits in UserProjectsFolder next to temp.html, and any earlier copy is
                ' deleted before the new one is written.
                TempHTMLFileLocation2 = UserProjectsFolder & "\index.hta"

                If My.Computer.FileSystem.FileExists(TempHTMLFileLocation2) Then
                    My.Computer.FileSystem.DeleteFile(TempHTMLFileLocation2)
                End If
                ' A StreamWriter created without an encoding writes UTF-8.
                Dim tempFile22 As New StreamWriter(TempHTMLFileLocation2)

                tempFile22.WriteLine(textHTA)
                tempFile22.Close()

            End If

        End If


        'Save the file as .html to the user projFolder for web viewing
        Dim tempFileH As New StreamWriter(temp)
        ' When the HTA branch ran, the Text written here already carries the framer1 and FULL=0
        ' rewrites.
        tempFileH.WriteLine(Text)
        tempFileH.Close()
        TempHTMLFile = temp

        ' Any exception from the assignment, for example when CurrentQuizObject is Nothing, is
        ' ignored, so the file stays written and TempHTMLFile stays set.
        Try
            CurrentQuizObject.SavedFileToLocation = temp
        Catch
        End Try

        'Save file as index.hta for viewing without the restrictions of local browser security
        If HTABlocker Then Exit Function
        ' HTABlocker has already returned above when it is set. This test leaves out
        ' ViewerSelected, so while MyBrowserIE is set the preview target switches to index.hta on
        ' every call, whether or not index.hta was rebuilt this time.
        If MyBrowserIE And Not SaveOption = 8 And Not SaveOption = 9 Then
            'Save file as index.hta for viewing without the restrictions of local browser security
            temp = TempFileLocation & "\index.hta"
            TempHTMLFile = temp

            Try
                CurrentQuizObject.SavedFileToLocation = temp
            Catch
            End Try
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Writes Text, plus the line break WriteLine adds, to temp.txt in UserProjectsFolder and
    ''' replaces any earlier file. Nothing is recorded in shared state, and the return value is
    ''' Nothing.
    ''' </summary>
    Function SaveTextTempFile(ByVal Text As String) As String
        Dim TempFileLocation As String = UserProjectsFolder
        Dim temp As String = TempFileLocation & "\temp.txt"
        'Save the temp.txt file that is un-coded for this quiz
        Dim tempFile As New StreamWriter(temp)
        tempFile.WriteLine(Text)
        tempFile.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Writes Text to temp.html inside UserTempFolder as UTF-16 (UnicodeEncoding, little-endian
    ''' with a byte-order mark), creating the folder first if needed. Unlike in SaveTempFile, the
    ''' assignment to SavedFileToLocation is not inside a Try, so an exception there reaches the
    ''' caller after the file is written.
    ''' </summary>
    Function SaveCodedTempFile(ByVal Text As String) As String
        Dim TempFileLocation As String = UserProjectsFolder

        'Check that the UserTempFolder exists!
        If Not My.Computer.FileSystem.DirectoryExists(UserTempFolder) Then
            ' CreateDirectory also creates any missing parent folders, so this works even when
            ' Resources does not exist yet.
            My.Computer.FileSystem.CreateDirectory(UserTempFolder)
        End If

        ' This temp.html is a different file from the one SaveTempFile writes whenever
        ' UserTempFolder differs from UserProjectsFolder, as it does after the reset in
        ' SaveQuizCommonDialog, which puts it under Resources/Temp.
        Dim temp As String = UserTempFolder & "\temp.html"

        'Save a .html file that has been coded (for NN and Opera)
        Dim cTF As New StreamWriter(temp, False, New System.Text.UnicodeEncoding)

        cTF.WriteLine(Text)
        cTF.Close()

        'Save the temp.html file for viewing as a safe filetype
        CurrentQuizObject.SavedFileToLocation = temp
        Exit Function
    End Function

    ''' <summary>
    ''' Writes Text to tempPHP.html in UserProjectsFolder with the default UTF-8 encoding and
    ''' replaces any earlier copy. The path goes into SavedFileToLocation without error handling,
    ''' and the result is Nothing.
    ''' </summary>
    Function SaveTempPHPFile(ByVal Text As String) As String
        Dim TempFileLocation As String = UserProjectsFolder
        Dim temp As String = TempFileLocation & "\tempPHP.html"
        'Save a .html file that has been coded (for NN and Opera)
        Dim cTF As New StreamWriter(temp)
        cTF.WriteLine(Text)
        cTF.Close()

        CurrentQuizObject.SavedFileToLocation = temp
        Exit Function
    End Function

    ''' <summary>
    ''' Loads the compiler executable as an assembly and returns the text of one of its embedded
    ''' resources. The path is built from the startup folder with its last three characters removed,
    ''' so a startup path such as C:\App\bin is trimmed to C:\App\ before \bin\Multiple Choice.exe
    ''' is appended. If the resource is not found, the function returns that executable path rather
    ''' than resource text.
    ''' </summary>
    Public Function GetResourceFile(ByVal ResourceName As String) As String

        Dim exeFullPath As String = Application.StartupPath
        Dim temp As String = ResourceName

        exeFullPath = exeFullPath.Substring(0, (exeFullPath.Length - 3))
        Dim compileExe As String = exeFullPath & "\bin\Multiple Choice.exe"

        ' LoadFile throws when the executable is missing or is not a .NET assembly, and the
        ' exception is not caught here.
        m_TargetAssembly = [Assembly].LoadFile(compileExe)
        ' Manifest resource names are the root namespace plus the file name, so a ResourceName of
        ' Page.html is looked up as MC_Quiz_Maker_Suite.Page.html. The lookup is case-sensitive
        ' and returns Nothing when there is no match.
        Dim resource As Stream = m_TargetAssembly.GetManifestResourceStream("MC_Quiz_Maker_Suite." & temp)
        Application.DoEvents()

        If Not (resource Is Nothing) Then
            'Open a reader stream to the resource
            Dim reader As StreamReader
            ' StreamReader honours a byte-order mark and otherwise reads UTF-8, and closing the
            ' reader also closes the resource stream.
            reader = New StreamReader(resource)
            'Read the resource into a string
            compileExe = reader.ReadToEnd()
            'Close the steam and the reader
            reader.Close()
        End If

        ' Holds the resource text when it was found; otherwise it still holds the executable path
        ' assigned above.
        Return compileExe

    End Function

    ''' <summary>
    ''' Open dialog for language XML files. Unlike the quiz dialog, it preselects Filename, and it
    ''' returns the chosen path or the literal "Cancel".
    ''' </summary>
    Function OpenXMLCommonDialog(ByVal Extension As String, ByVal Filter As String, ByVal FilterIndex As Integer, ByVal Filename As String, ByVal InitialFolder As String) As String

        Dim pathString As String
        Dim option2 As MsgBoxResult

        Dim fdlg As New OpenFileDialog

        fdlg.AddExtension = True
        fdlg.CheckPathExists = True
        fdlg.DefaultExt = Extension
        fdlg.FileName = Filename
        fdlg.Filter = "Quiz language files (*.xml)|*.xml"
        fdlg.FilterIndex = FilterIndex
        fdlg.InitialDirectory = InitialFolder
        fdlg.Title = "Open Quiz"

        'Use one of the ShowDialog methods to show the common dialog.
        option2 = fdlg.ShowDialog()

        ' Cancel chosen
        If option2 = MsgBoxResult.Cancel Then
            fdlg.Dispose()
            Return "Cancel"
        End If

        ' As in OpenQuizCommonDialog, DoEvents lets the window repaint before the caller reads the
        ' file.
        Application.DoEvents()
        Return fdlg.FileName

    End Function

    ''' <summary>
    ''' Writes Text plus a trailing line break to FileLocation as UTF-8 and replaces any existing
    ''' file. A missing folder or a locked file throws to the caller, and the result is Nothing.
    ''' </summary>
    Function SaveNewXMLFile(ByVal Text As String, ByVal FileLocation As String) As String

        Dim tempFile As New StreamWriter(FileLocation)
        tempFile.WriteLine(Text)
        tempFile.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Prepares the disk layout on first use. If UserProjectsFolder is absent, it creates the
    ''' folder tree and fills it with the background image, sounds, five example quizzes, the mc.mdb
    ''' database, two HTML templates and sampler.html; if the folder exists, all of that is skipped.
    ''' It then does the same for the MCExam language tree under CommonApplicationFolder, skipping
    ''' it when MCExam already exists. If folder creation fails in both attempts, a critical message
    ''' is shown and End closes the program. bool keeps its default, so the result is False.
    ''' </summary>
    Function FirstorNewRun() As Boolean

        Dim fs As FileSystemObject
        fs = New FileSystemObject

        Dim iResult As Integer
        Dim temp As String

        Dim imageName As String
        Dim bool As Boolean
        Dim Ctempfile2 As String
        Dim Ctempfile3 As String
        Dim Ctempfile As String
        Dim strFile As String
        Dim bite() As Byte
        Dim files() As String
        Dim fi As FileInfo
        Dim rs As Stream

        Dim fs2 As System.IO.FileStream

        temp = Application.StartupPath & "multiple choice quiz maker.exe"
        Dim strPath As String = temp

        'Create the necessary folders in the UserProjectsFolder directory

        Try

            ' FileSystemObject.CreateFolder makes one level at a time and raises an error if the
            ' folder exists or its parent is missing, so folders are created parent first. An
            ' existing UserProjectsFolder jumps straight to try_again and skips every extraction
            ' into the user folder.
            If fs.FolderExists(UserProjectsFolder) Then GoTo try_again
            fs.CreateFolder(UserProjectsFolder)
            fs.CreateFolder(UserProjectsFolder & "\Resources")
            fs.CreateFolder(UserProjectsFolder & "\Resources\Database")
            fs.CreateFolder(UserProjectsFolder & "\Resources\Images")
            fs.CreateFolder(UserProjectsFolder & "\Resources\MyEBook")
            fs.CreateFolder(UserProjectsFolder & "\Resources\MyEBook\AddFiles")
            fs.CreateFolder(UserProjectsFolder & "\Resources\Sounds")
            fs.CreateFolder(UserProjectsFolder & "\Resources\Temp")
            fs.CreateFolder(UserProjectsFolder & "\Templates")

        Catch
            'Create the necessary folders in the UserProjectsFolderArea 
            Try
                ' Second attempt, run after any FileSystemObject error. CreateDirectory makes
                ' missing parents and does not fail on folders that exist. If the first attempt
                ' had already created UserProjectsFolder before failing, this test also jumps to
                ' try_again.
                If My.Computer.FileSystem.DirectoryExists(UserProjectsFolder) Then
                    GoTo try_again
                End If
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder)
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources")
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Database")
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Images")
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\MyEBook")
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\MyEBook\AddFiles")
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Sounds")
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Temp")
                My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Templates")

            Catch
                ' Both attempts failed, so the message is shown and End stops the whole
                ' application at once, running nothing further here.
                MsgBox("There has been a serious problem creating the files required by the Quiz Maker. Please check that you have the necessary user rights to run the program. You are recommended to contact support@quizmaker.example if the problem persists", MsgBoxStyle.Critical)
                End
            End Try
        End Try

        ' Writes the bkground25 background image into Resources\Images; TransferResourceFile
        ' swallows its own save errors.
        TransferResourceFile("Resources/Images/bkground25.gif")

        'Transfer all the Sounds
        Dim myStream As Stream = My.Resources.cuckoo
        Dim fileStreamSound As FileStream

        ' Every sound follows the same pattern. The embedded stream is read into a byte array and
        ' written to Resources\Sounds with FileMode.Create, which replaces any existing file. Each
        ' Try swallows its own failure, so one bad sound does not stop the rest.
        Try
            myStream = My.Resources.cuckoo
            bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fileStreamSound = New FileStream(UserProjectsFolder & "\Resources\Sounds\cuckoo.wav", FileMode.Create)
            With fileStreamSound
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.bonus
            bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fileStreamSound = New FileStream(UserProjectsFolder & "\Resources\Sounds\bonus.wav", FileMode.Create)
            With fileStreamSound
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' The camera sound is not wrapped in a Try. An error here propagates out of FirstorNewRun,
        ' and none of the later sounds, examples, database, templates or language files are
        ' written.
        myStream = My.Resources.camera : bite = New Byte(myStream.Length) {}
        myStream.Read(bite, 0, CInt(Int(myStream.Length)))
        fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\camera.wav", FileMode.Create)
        With fs2
            .Write(bite, 0, bite.Length)
            .Close()
            .Dispose()
        End With

        Try
            myStream = My.Resources.car : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\car.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.cash : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\cash.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.cavalry : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\cavalry.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.chimes : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\chimes.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.creak : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\creak.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.ding : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\ding.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.doorbell : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\doorbell.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.drive : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\drive.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.doorbell : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\doorbell.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.drum : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\drum.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources._end : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\end.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.evilaff : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\evilaff.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.explode : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\explode.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.glass : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\glass.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.gong : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\gong.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.good : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\good.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.gun : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\gun.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.kiss : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\kiss.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.luja : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\luja.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.magun : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\magun.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.moo : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\moo.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.no : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\no.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.phone : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\phone.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.ringout : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\ringout.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.scream : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\scream.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.sheep : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\sheep.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.snore : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\snore.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.tt : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\tt.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.whoosh : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\whoosh.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.wow : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\wow.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.zish : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\zish.wav", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        'Insert Examples
        Try
            ' The example quizzes go to the root of UserProjectsFolder with the extension in
            ' capitals, and each write is guarded on its own.
            myStream = My.Resources.Days : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Days of the Week.MCQUIZ", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.Flags : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Flags of the World.MCQUIZ", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.Prepositions : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Prepositions.MCQUIZ", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.Bible : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\The Bible.MCQUIZ", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Try
            myStream = My.Resources.JamesBond : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\James Bond.MCQUIZ", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        fi = New FileInfo(strPath)
        ' Directory.GetFiles throws DirectoryNotFoundException when QuizResources is missing
        ' beside the executable. It is not caught, so the database, templates and language files
        ' below would then not be written.
        files = Directory.GetFiles(Application.StartupPath & "\QuizResources")

        Try
            ' This mc.mdb is the file that mustBeThereFiles later copies to mcReserve.mdb when no
            ' reserve exists.
            myStream = My.Resources.mc : bite = New Byte(myStream.Length) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Database\mc.mdb", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        'Transfer the MCTemplate.html file
        temp = My.Resources.MCTemplate
        ' Templates are written as text with WriteLine, which adds a line break after the resource
        ' content. These writes are not guarded, so an error stops the method here.
        Dim file As New StreamWriter(UserProjectsFolder & "\Templates\MCTemplate.html")
        file.WriteLine(temp)
        file.Close()
        file.Dispose()

        'Transfer the EXAMTemplate.html file
        temp = My.Resources.EXAMTemplate
        Dim EXAMfile As New StreamWriter(UserProjectsFolder & "\Templates\EXAMTemplate.html")
        EXAMfile.WriteLine(temp)
        EXAMfile.Close()
        EXAMfile.Dispose()

        'Transfer the sampler.html file
        temp = My.Resources.sampler
        ' sampler.html goes to the root of UserProjectsFolder, while mustBeThereFiles checks for
        ' and restores a copy under Templates.
        Dim Sampfile As New StreamWriter(UserProjectsFolder & "\sampler.html")
        Sampfile.WriteLine(temp)
        Sampfile.Close()
        Sampfile.Dispose()

' Reached either after the user folder was filled or directly when UserProjectsFolder already
' existed, so the language tree is handled independently of the user folder.
try_again:
        Try

            ' Only the existence of MCExam is checked, so an MCExam folder that lacks its language
            ' or List subfolders still counts as present and jumps to all_done.
            If fs.FolderExists(CommonApplicationFolder & "\MCExam") Then GoTo all_done
            fs.CreateFolder(CommonApplicationFolder & "\MCExam")
            fs.CreateFolder(CommonApplicationFolder & "\MCExam\language")
            fs.CreateFolder(CommonApplicationFolder & "\MCExam\language\en")
            fs.CreateFolder(CommonApplicationFolder & "\MCExam\List")

        Catch
            'Attempt to create the installation folder in the CommonAllUsersAppDataDirectory area
            Try
                ' The fallback tests the deepest folder, List, rather than MCExam.
                If My.Computer.FileSystem.DirectoryExists(CommonApplicationFolder & "\MCExam\List") Then
                    GoTo all_done
                End If
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam")
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam\language")
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam\language\en")
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam\List")

            Catch
                MsgBox("There has been a serious problem creating the language files required by the Quiz Maker. Please check that you have the necessary user rights to run the program. You are recommended to contact support@quizmaker.example if the problem persists", MsgBoxStyle.Critical)
                End
            End Try

        End Try

        ' QResource.xml
        Try
            ' VB array bounds are inclusive, so New Byte(Length - 1) holds exactly Length bytes
            ' and the written file matches the embedded resource in size.
            myStream = My.Resources.QResourceen : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\language\en\QResource.xml", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        'Transfer the Resource.xml file
        Try
            myStream = My.Resources.Resourceen : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\language\en\Resource.xml", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' CorrectAnswer.mc
        Try
            myStream = My.Resources.CorrectAnswer : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\List\CorrectAnswer.mc", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' QuizTypeNames1.mc
        Try
            ' The resource named QuizTypeNames1 is saved under the file name QuizTypeNames.mc.
            myStream = My.Resources.QuizTypeNames1 : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\List\QuizTypeNames.mc", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' Reserve2.mc
        Try
            myStream = My.Resources.Reserve2 : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\List\Reserve2.mc", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

' Both skip paths and the normal path end here and return the default False.
all_done:
        Return bool
    End Function

    ''' <summary>
    ''' Deletes FileLocation and then its whole parent folder. For example, a path ending in
    ''' language\de\Resource.xml removes the de folder together with any other files in it. The True
    ''' arguments force the deletion of read-only items. When the file does not exist, nothing is
    ''' deleted, and the result is the default False.
    ''' </summary>
    Function RemoveLanguageFile(ByVal FileLocation As String) As Boolean

        Dim temp As String
        Dim fs As FileSystemObject
        fs = New FileSystemObject

        'folder location
        temp = fs.GetParentFolderName(FileLocation)

        'check file exists
        If fs.FileExists(FileLocation) Then
            fs.DeleteFile(FileLocation, True)
            ' The parent is removed after the file and takes every remaining file and subfolder
            ' inside it along with it.
            fs.DeleteFolder(temp, True)
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Saves the embedded bkground25 bitmap into Resources/Images under the file name taken from
    ''' ResourceName, but only when that name contains bkground; any other name writes nothing. A
    ''' null or empty name returns at once, a failed save is ignored, and the result is the default
    ''' False.
    ''' </summary>
    Function TransferResourceFile(ByVal ResourceName As String) As Boolean
        Dim fs6 As FileSystemObject = New FileSystemObject
        Dim Result2 As Boolean

        'Transfer the background and other special images
        'The line below is for when we have a standard template
        If ResourceName = Nothing Then Exit Function
        If ResourceName = "" Then Exit Function


        ' Only the final path component is kept; the target folder is fixed to Resources/Images.
        Dim FileName As String = fs6.GetFileName(ResourceName)

        ' The bitmap is the bkground25 resource in every case, and the check below assigns that
        ' same resource again, so the file name only decides where the image is saved.
        Dim image As Bitmap = My.Resources.bkground25

        If FileName = "bkground25.gif" Then
            image = My.Resources.bkground25
        End If

        ' InStr returns the position of bkground, and any non-zero value converts to True.
        If InStr(FileName, "bkground") Then

            Try
                image.Save(UserProjectsFolder & "/Resources/Images/" & FileName)
            Catch

            End Try

        End If


    End Function

    ''' <summary>
    ''' Repairs the user and common folders on later runs. It makes a one-time reserve copy of
    ''' mc.mdb, re-creates missing image files, re-extracts all sounds when luja.wav is absent, and
    ''' restores Resource.xml, Templates\sampler.html and the docs icon if they are missing. Unlike
    ''' FirstorNewRun, it checks each file, so it works on an existing UserProjectsFolder. tt.wav is
    ''' rewritten on every call, and the result is the default False.
    ''' </summary>
    Function mustBeThereFiles() As Boolean

        Dim buffer11() As Byte
        Dim myStream As Stream

        If My.Computer.FileSystem.DirectoryExists(UserProjectsFolder & "\Resources\Database") Then
            ' The reserve is copied only when none exists, so later runs keep the first reserve
            ' rather than refreshing it; a failed copy is ignored.
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Database\mcReserve.mdb") = False Then
                If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Database\mc.mdb") Then
                    Try
                        My.Computer.FileSystem.CopyFile(UserProjectsFolder & "\Resources\Database\mc.mdb", UserProjectsFolder & "\Resources\Database\mcReserve.mdb", True)
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If

        If My.Computer.FileSystem.DirectoryExists(UserProjectsFolder & "\Resources\Images") = False Then
            My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Images")

        End If
        ' Each image is saved only if its file is missing. These saves are not guarded, so a
        ' failure such as a read-only folder throws out of this method and skips every later
        ' check.
        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\correct.gif") = False Then
            Dim image As Bitmap = My.Resources.correct
            ' Save is given forward slashes while the FileExists tests use backslashes; on Windows
            ' both name the same file.
            image.Save(UserProjectsFolder & "/Resources/Images/correct.gif")
        End If

        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\incorrect.gif") = False Then
            Dim image As Bitmap = My.Resources.incorrect
            image.Save(UserProjectsFolder & "/Resources/Images/incorrect.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\arrow1.gif") = False Then
            Dim image As Bitmap = My.Resources.arrow1
            image.Save(UserProjectsFolder & "/Resources/Images/arrow1.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\answer.gif") = False Then
            Dim image As Bitmap = My.Resources.answer
            image.Save(UserProjectsFolder & "/Resources/Images/answer.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\f.gif") = False Then
            Dim image As Bitmap = My.Resources.f
            image.Save(UserProjectsFolder & "/Resources/Images/f.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\info.gif") = False Then
            Dim image As Bitmap = My.Resources.info
            image.Save(UserProjectsFolder & "/Resources/Images/info.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\missing.gif") = False Then
            Dim image As Bitmap = My.Resources.missing
            image.Save(UserProjectsFolder & "/Resources/Images/missing.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\scroller_up.gif") = False Then
            Dim image As Bitmap = My.Resources.scroller_up
            image.Save(UserProjectsFolder & "/Resources/Images/scroller_up.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\scroller_up_button.gif") = False Then
            Dim image As Bitmap = My.Resources.scroller_up_button
            image.Save(UserProjectsFolder & "/Resources/Images/scroller_up_button.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\scroller_down.gif") = False Then
            Dim image As Bitmap = My.Resources.scroller_down
            image.Save(UserProjectsFolder & "/Resources/Images/scroller_down.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\scroller_down_button.gif") = False Then
            Dim image As Bitmap = My.Resources.scroller_down_button
            image.Save(UserProjectsFolder & "/Resources/Images/scroller_down_button.gif")
        End If

        'Save all flag images here if they don't already exist
        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\malta.gif") = False Then
            Dim image As Bitmap = My.Resources.malta
            image.Save(UserProjectsFolder & "/Resources/Images/malta.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\mexico.gif") = False Then
            Dim image As Bitmap = My.Resources.mexico
            image.Save(UserProjectsFolder & "/Resources/Images/mexico.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\monaco.gif") = False Then
            Dim image As Bitmap = My.Resources.monaco
            image.Save(UserProjectsFolder & "/Resources/Images/monaco.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\nepal.gif") = False Then
            Dim image As Bitmap = My.Resources.nepal
            image.Save(UserProjectsFolder & "/Resources/Images/nepal.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\newzeal.gif") = False Then
            Dim image As Bitmap = My.Resources.newzeal
            image.Save(UserProjectsFolder & "/Resources/Images/newzeal.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\norway.gif") = False Then
            Dim image As Bitmap = My.Resources.norway
            image.Save(UserProjectsFolder & "/Resources/Images/norway.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\portugal.gif") = False Then
            Dim image As Bitmap = My.Resources.portugal
            image.Save(UserProjectsFolder & "/Resources/Images/portugal.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\russia.gif") = False Then
            Dim image As Bitmap = My.Resources.russia
            image.Save(UserProjectsFolder & "/Resources/Images/russia.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\safrica.gif") = False Then
            Dim image As Bitmap = My.Resources.safrica
            image.Save(UserProjectsFolder & "/Resources/Images/safrica.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\seychell.gif") = False Then
            Dim image As Bitmap = My.Resources.seychell
            image.Save(UserProjectsFolder & "/Resources/Images/seychell.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\tunisia.gif") = False Then
            Dim image As Bitmap = My.Resources.tunisia
            image.Save(UserProjectsFolder & "/Resources/Images/tunisia.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\un.gif") = False Then
            Dim image As Bitmap = My.Resources.un
            image.Save(UserProjectsFolder & "/Resources/Images/un.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\vatican.gif") = False Then
            Dim image As Bitmap = My.Resources.vatican
            image.Save(UserProjectsFolder & "/Resources/Images/vatican.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\vietnam.gif") = False Then
            Dim image As Bitmap = My.Resources.vietnam
            image.Save(UserProjectsFolder & "/Resources/Images/vietnam.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\zimbabwe.gif") = False Then
            Dim image As Bitmap = My.Resources.zimbabwe
            image.Save(UserProjectsFolder & "/Resources/Images/zimbabwe.gif")
        End If

        ' The background that TransferResourceFile writes during the first run is restored here if
        ' it was deleted.
        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\bkground25.gif") = False Then
            Dim image As Bitmap = My.Resources.bkground25
            image.Save(UserProjectsFolder & "/Resources/Images/bkground25.gif")
        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\seal.gif") = False Then
            Dim image As Bitmap = My.Resources.seal
            image.Save(UserProjectsFolder & "/Resources/Images/seal.gif")
        End If


        'Check for and create the Sounds folder
        If My.Computer.FileSystem.DirectoryExists(UserProjectsFolder & "\Resources\Sounds") = False Then
            My.Computer.FileSystem.CreateDirectory(UserProjectsFolder & "\Resources\Sounds")
        End If


        ' luja.wav stands in for the whole sound set. All sounds are re-extracted only when it is
        ' missing, so other deleted sounds are not restored while it is present.
        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Sounds\luja.wav") = False Then
            'Transfer the Sounds if any are missing
            MySoundFiles()

        End If

        'Transfer the tt sound
        myStream = My.Resources.cuckoo

        Try
            ' tt.wav is rewritten on every call, whether or not it exists, which replaces any
            ' edited copy.
            myStream = My.Resources.tt : buffer11 = New Byte(myStream.Length) {}
            myStream.Read(buffer11, 0, CInt(Int(myStream.Length)))
            Dim fileStreamSound As FileStream : fileStreamSound = New FileStream(UserProjectsFolder & "\Resources\Sounds\tt.wav", FileMode.Create)
            With fileStreamSound
                .Write(buffer11, 0, buffer11.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        ' Resource.xml is copied from the install folder's QuizResources, not from the embedded
        ' resource that FirstorNewRun uses. FileSystemObject.CopyFile fails when the language\en
        ' folder is missing, and that error is ignored.
        If Not My.Computer.FileSystem.FileExists(CommonApplicationFolder & "\MCExam\language\en\Resource.xml") Then
            'Copy the Resource.xml language file

            Try

                Dim fs As New FileSystemObject
                Dim tempfile As String
                tempfile = Application.StartupPath & "\QuizResources\language\en\Resource.xml"
                fs.CopyFile(tempfile, CommonApplicationFolder & "\MCExam\language\en\" & fs.GetFileName(tempfile), True)

            Catch
            End Try

        End If

        ' sampler.html is restored into Templates here, while FirstorNewRun writes it to the root
        ' of UserProjectsFolder.
        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Templates\sampler.html") = False Then
            'Transfer the sampler.html template

            Try

                Dim temp As String
                Dim Sampfile As StreamWriter
                temp = My.Resources.sampler
                Sampfile = New StreamWriter(UserProjectsFolder & "\Templates\sampler.html")
                Sampfile.WriteLine(temp)
                Sampfile.Close()

                Sampfile.Dispose()

            Catch
            End Try

        End If


        'Transfer the docs icon to the Windows folder
        Dim winDirectory As String
        Dim winPath As String
        ' windir is read from the machine-level environment variables rather than from the process
        ' environment.
        winDirectory = Environment.GetEnvironmentVariable("windir", EnvironmentVariableTarget.Machine)

        winPath = winDirectory + "\docs.ico"
        ' Writing into the Windows folder normally needs administrator rights. A failed copy,
        ' including one caused by a missing docs.ico beside the executable, is ignored.
        If My.Computer.FileSystem.FileExists(winPath) = False Then

            Try
                My.Computer.FileSystem.CopyFile(Application.StartupPath & "\docs.ico", winPath)

            Catch

            End Try
        End If


    End Function

    ''' <summary>
    ''' Returns only the file-name part of fileName with the nine characters \ / : * ? " &lt; &gt; |
    ''' removed rather than replaced. Example: Quiz &lt;Final&gt;?.MCQuiz becomes Quiz Final.MCQuiz.
    ''' A name made up only of these characters comes back empty.
    ''' </summary>
    Private Function FileNameCheck(ByVal fileName As String) As String

        Dim results As String

        '<, >, or : characters
        Dim charString As String = "\/:*?""<>|"

        Dim fs As FileSystemObject = New FileSystemObject
        Dim fileNameT As String = fs.GetFileName(fileName)

        'OK so let remove all these comletely (and not replace them)
        results = Replace(fileNameT, "\", "")
        results = Replace(results, "/", "")
        results = Replace(results, ":", "")
        results = Replace(results, "*", "")
        results = Replace(results, "?", "")
        results = Replace(results, "<", "")
        results = Replace(results, """", "")
        results = Replace(results, ">", "")
        results = Replace(results, "|", "")

        Return results
    End Function

    ''' <summary>
    ''' Writes Text plus a line break to FilePath as UTF-8 and replaces any existing file. Errors
    ''' reach the caller, and the result is Nothing.
    ''' </summary>
    Function SaveSimpleText(ByVal Text As String, ByVal FilePath As String) As String
        Dim TempFileLocation As String = UserProjectsFolder
        Dim tempFile As New StreamWriter(FilePath)
        tempFile.WriteLine(Text)
        tempFile.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Rebuilds the MCExam language tree. It deletes the tree completely, re-creates the folders
    ''' and writes the five embedded language and list files again, discarding any edits made to
    ''' them. Both exit paths return False.
    ''' </summary>
    Function UpdateLanguageFiles() As Boolean

        Dim Ctempfile As String
        Dim strFile As String
        Dim bite() As Byte
        Dim files() As String

        Ctempfile = Application.StartupPath & "multiple choice quiz maker.exe"
        Dim strPath As String = Ctempfile

        Dim fi As FileInfo
        Dim fs As FileSystemObject
        fs = New FileSystemObject

        fi = New FileInfo(strPath)
        ' GetFiles runs before the delete and throws when QuizResources is missing, so in that
        ' case the method stops before anything is removed.
        files = Directory.GetFiles(Application.StartupPath & "\QuizResources")

        'Remove existing files from Common App Data...

        If fs.FolderExists(CommonApplicationFolder & "\MCExam") Then
            ' DeleteFolder with True removes read-only files too. An error here, such as a file in
            ' use, is not caught and stops the method.
            fs.DeleteFolder(CommonApplicationFolder & "\MCExam", True)
        End If

        'Try to re-create the files from the resources
        Dim myStream As Stream = My.Resources.cuckoo

        Try

            ' MCExam was just deleted, so this test normally fails and the folders are created;
            ' the jump to all_done happens only if the folder is still present.
            If fs.FolderExists(CommonApplicationFolder & "\MCExam") Then GoTo all_done
            fs.CreateFolder(CommonApplicationFolder & "\MCExam")
            fs.CreateFolder(CommonApplicationFolder & "\MCExam\language")
            fs.CreateFolder(CommonApplicationFolder & "\MCExam\language\en")
            fs.CreateFolder(CommonApplicationFolder & "\MCExam\List")

        Catch
            'Attempt to create the installation folder in the CommonAllUsersAppDataDirectory area
            Try
                If My.Computer.FileSystem.DirectoryExists(CommonApplicationFolder & "\MCExam\List") Then
                    GoTo all_done
                End If
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam")
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam\language")
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam\language\en")
                My.Computer.FileSystem.CreateDirectory(CommonApplicationFolder & "\MCExam\List")

            Catch
                MsgBox("There has been a serious problem creating the language files required by the Quiz Maker. Please check that you have the necessary user rights to run the program. You are recommended to contact support@quizmaker.example if the problem persists", MsgBoxStyle.Critical)
                End
            End Try

        End Try

        ' QResource.xml
        Try
            ' Same inclusive-bound sizing as in FirstorNewRun, so each file matches its resource
            ' in length.
            myStream = My.Resources.QResourceen : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            Dim fs2 As FileStream
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\language\en\QResource.xml", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try
        'Transfer the Resource.xml file
        Try
            myStream = My.Resources.Resourceen : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            Dim fs2 As FileStream
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\language\en\Resource.xml", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' CorrectAnswer.mc
        Try
            myStream = My.Resources.CorrectAnswer : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            Dim fs2 As FileStream
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\List\CorrectAnswer.mc", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' QuizTypeNames1.mc
        Try
            myStream = My.Resources.QuizTypeNames1 : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            Dim fs2 As FileStream
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\List\QuizTypeNames.mc", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' Reserve2.mc
        Try
            myStream = My.Resources.Reserve2 : bite = New Byte(myStream.Length - 1) {}
            myStream.Read(bite, 0, CInt(Int(myStream.Length)))
            Dim fs2 As FileStream
            fs2 = New FileStream(CommonApplicationFolder & "\MCExam\List\Reserve2.mc", FileMode.Create)
            With fs2
                .Write(bite, 0, bite.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Return False

all_done:
    End Function

    ''' <summary>
    ''' Replaces Templates in UserProjectsFolder with the files found in QuizResources\Templates
    ''' beside the executable. The old folder is deleted first, so any templates the user added
    ''' there are lost, and then every top-level file is copied; subfolders are not copied. No step
    ''' is guarded, so an error partway through leaves Templates only partly filled. Returns False.
    ''' </summary>
    Function UpdateTemplates() As Boolean

        Dim Ctempfile As String
        Dim strFile As String
        Dim bite() As Byte
        Dim files() As String, tempfiles() As String

        Ctempfile = Application.StartupPath & "multiple choice.exe"
        Dim strPath As String = Ctempfile

        Dim fi As FileInfo
        Dim fs As FileSystemObject
        fs = New FileSystemObject

        fi = New FileInfo(strPath)
        ' Throws when QuizResources is missing, which happens before the old templates are
        ' deleted.
        files = Directory.GetFiles(Application.StartupPath & "\QuizResources")

        'Remove the existing templates

        If fs.FolderExists(UserProjectsFolder & "\Templates") Then
            fs.DeleteFolder(UserProjectsFolder & "\Templates", True)
        End If

        'Try to re-create the templates from the install folder
        fs.CreateFolder(UserProjectsFolder & "\Templates")

        files = Directory.GetFiles(Application.StartupPath & "\QuizResources\Templates")

        For Each file As String In files

            ' Do the copy

            'change the file attributes
            fi = New FileInfo(file)
            ' Clears the read-only flag on the source file in the install folder before it is
            ' copied. And Not removes only that bit and keeps the others, so ReadOnly plus Archive
            ' becomes Archive.
            fi.Attributes = fi.Attributes And Not FileAttributes.ReadOnly

            ' CopyFile with True would overwrite an existing file, although the folder was just
            ' re-created empty.
            fs.CopyFile(file, UserProjectsFolder & "\Templates\" & fs.GetFileName(file), True)
        Next

        tempfiles = New String(0) {}
        tempfiles(0) = Nothing
        tempfiles = Nothing

        Return False

    End Function

    ''' <summary>
    ''' Reads the command registered for http URLs, keeps only the executable path and stores it in
    ''' DefaultBrowser. Example: "C:\Browsers\Web.exe" -1 "%1" is lowered, cut after the last .exe
    ''' and stripped of quotes, giving c:\browsers\web.exe. A missing key makes OpenSubKey return
    ''' Nothing, the following call throws, and DefaultBrowser keeps its old value. The result is
    ''' the default False.
    ''' </summary>
    Function FindDefaultBrowser() As Boolean

        Try
            Dim x As String

            ' OpenSubKey with False opens the key read-only, GetValue(Nothing) reads its unnamed
            ' default value, and LCase lowers the whole command line before it is cut.
            x = LCase(My.Computer.Registry.ClassesRoot.OpenSubKey("http\shell\open\command", False).GetValue(Nothing))
            ' InStrRev gives the 1-based start of the last .exe, and adding 3 reaches its final e.
            ' When there is no .exe, InStrRev returns 0, so Left keeps only the first three
            ' characters.
            x = Replace(Left(x, (InStrRev(x, ".exe") + 3)), Chr(34), "")
            DefaultBrowser = x

        Catch

        End Try

    End Function

    ''' <summary>
    ''' Loads an image for display without keeping sFile open, by reading its bytes into memory and
    ''' decoding them from a MemoryStream. A missing file, or one that IsFileOpen reports as
    ''' unavailable, yields missing.gif from Resources/Images instead. That fallback is loaded with
    ''' Image.FromFile, which keeps missing.gif locked for as long as the image lives.
    ''' </summary>
    Public Function GetImageFromFile(ByVal sFile As String) As Image

        Dim bFile As Byte()
        Dim fs As System.IO.FileStream
        Dim ms As System.IO.MemoryStream

        ' Does image exist?
        If My.Computer.FileSystem.FileExists(sFile) = False Then

            ' Use missing image
            sFile = UserProjectsFolder & "\Resources\Images\missing.gif"
            Return Image.FromFile(UserProjectsFolder & "/Resources/Images/missing.gif")
        End If

        ' Is file open or in use?
        Dim result As Boolean = IsFileOpen(sFile)
        ' IsFileOpen returns True when the file could be opened exclusively, so False here means
        ' the file is held elsewhere or unreadable. IsFileOpen has already shown its own message
        ' in that case.
        If result = False Then

            ' The file is in use or open so leave with the missing image!
            ' Use missing image
            sFile = UserProjectsFolder & "\Resources\Images\missing.gif"
            Return Image.FromFile(UserProjectsFolder & "/Resources/Images/missing.gif")
        End If

        ' Read image in from file
        fs = New System.IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read)
        ReDim bFile(System.Convert.ToInt32(fs.Length))
        fs.Read(bFile, 0, System.Convert.ToInt32(fs.Length))
        fs.Close()
        fs.Dispose()

        ' Convert the byte array to an Image type
        ms = New System.IO.MemoryStream(bFile)
        ' The MemoryStream is left open because GDI+ needs the stream for as long as the Image is
        ' used.
        Return Image.FromStream(ms)

    End Function

    ''' <summary>
    ''' Writes Text to temp.xml in UserProjectsFolder as UTF-8 and replaces any earlier copy; the
    ''' result is Nothing.
    ''' </summary>
    Function SaveXMLTempFile(ByVal Text As String) As String
        Dim TempFileLocation As String = UserProjectsFolder
        Dim temp As String = TempFileLocation & "\temp.xml"
        'Save a .xml file
        Dim tempFile As New StreamWriter(temp)
        tempFile.WriteLine(Text)
        tempFile.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True when fileIdent can be opened for reading with FileShare.None, meaning no other
    ''' handle conflicts, and False otherwise. An IOException, such as a sharing violation or a
    ''' missing file, shows a German or English message chosen by LangChoiceInterface, followed by
    ''' the system text. Any other exception, for example UnauthorizedAccessException, shows a
    ''' generic message. Both kinds of failure return False.
    ''' </summary>
    Public Function IsFileOpen(ByVal fileIdent As String) As Boolean
        Dim tempfile As String = fileIdent

        Dim fs As FileStream
        ' Define a new FileStream object - Add error trapping to temporarily catch stacking of files.
        Try
            'The Begin Code for changing the file Opens here

            fs = System.IO.File.Open(tempfile, FileMode.Open, FileAccess.Read, FileShare.None)
            ' The handle is closed at once, so the check leaves no lock behind for the caller's
            ' own open.
            fs.Close()
            fs.Dispose()
            fs = Nothing

            Return True
        Catch ioEx As IOException

            Dim strTitleTxt As String = ""
            Dim strMessageTxt As String = ""

            ' Only "de" selects German; every other interface language gets the English text.
            If LangChoiceInterface = "de" Then
                strMessageTxt = "Es ist im Moment nicht möglich das Bild zu importieren. " & vbNewLine & "Bitte prüfen Sie ob die vorhandene Datei schon geöffnet" & vbNewLine & "oder mit Schreibschutz gespeichert ist." & vbNewLine & "Sie können auch versuchen das vorhandene Bild zuerst zu löschen und dann den Vorgang wiederholen." & vbNewLine & vbNewLine & "Die Fehlermeldung lautet:"
                strTitleTxt = "Fehler bei Eröffnung des Bildes"
            Else
                strMessageTxt = "There was an error while copying the image file to your resource image folder. " & vbNewLine & "Please verify that the existing image is not opened by any other programs" & vbNewLine & "and that the read only attribute is not set." & vbNewLine & "Alternatively you can delete the existing file manually and then try again" & vbNewLine & "to include your new image." & vbNewLine & vbNewLine & "The error description is:"
                strTitleTxt = "Error opening image file"
            End If

            ' MsgBox with no style argument shows just an OK button, under the localised title.
            MsgBox(strMessageTxt & vbNewLine & ioEx.Message, , strTitleTxt)
            Return False
        Catch ex As Exception
            ' This branch shows English text whatever LangChoiceInterface holds.
            MessageBox.Show("Unknown error occured" & Environment.NewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Extracts every embedded sound into Resources\Sounds and replaces any existing files, using
    ''' the same per-sound pattern as FirstorNewRun; mustBeThereFiles calls it when luja.wav is
    ''' missing. It is declared without a return type, so it returns Object, and the value is True
    ''' when it runs to the end.
    ''' </summary>
    Function MySoundFiles()
        Dim myStream As Stream = My.Resources.cuckoo

        Dim fileStream1 As FileStream
        Try
            myStream = My.Resources.cuckoo : Dim buffer1() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer1, 0, CInt(Int(myStream.Length)))
            fileStream1 = New FileStream(UserProjectsFolder & "\Resources\Sounds\cuckoo.wav", FileMode.Create)
            With fileStream1
                .Write(buffer1, 0, buffer1.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs15 As FileStream
        Try
            myStream = My.Resources.bonus : Dim buffer15() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer15, 0, CInt(Int(myStream.Length)))
            fs15 = New FileStream(UserProjectsFolder & "\Resources\Sounds\bonus.wav", FileMode.Create)
            With fs15
                .Write(buffer15, 0, buffer15.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        ' As in FirstorNewRun, the camera sound has no Try, so an error here propagates to the
        ' caller and the later sounds are not written.
        myStream = My.Resources.camera : Dim buffer2() As Byte = New Byte(myStream.Length) {}
        myStream.Read(buffer2, 0, CInt(Int(myStream.Length)))
        Dim fileStream2 As FileStream = New FileStream(UserProjectsFolder & "\Resources\Sounds\camera.wav", FileMode.Create)
        With fileStream2
            .Write(buffer2, 0, buffer2.Length)
            .Close()
            .Dispose()
        End With

        Dim fs2 As FileStream
        Try
            myStream = My.Resources.car : Dim buffer3() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer3, 0, CInt(Int(myStream.Length)))
            fs2 = New FileStream(UserProjectsFolder & "\Resources\Sounds\car.wav", FileMode.Create)
            With fs2
                .Write(buffer3, 0, buffer3.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs3 As FileStream
        Try
            myStream = My.Resources.cash : Dim buffer4() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer4, 0, CInt(Int(myStream.Length)))
            fs3 = New FileStream(UserProjectsFolder & "\Resources\Sounds\cash.wav", FileMode.Create)
            With fs3
                .Write(buffer4, 0, buffer4.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs4 As FileStream
        Try
            myStream = My.Resources.cavalry : Dim buffer5() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer5, 0, CInt(Int(myStream.Length)))
            fs4 = New FileStream(UserProjectsFolder & "\Resources\Sounds\cavalry.wav", FileMode.Create)
            With fs4
                .Write(buffer5, 0, buffer5.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs5 As FileStream
        Try
            myStream = My.Resources.chimes : Dim buffer6() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer6, 0, CInt(Int(myStream.Length)))
            fs5 = New FileStream(UserProjectsFolder & "\Resources\Sounds\chimes.wav", FileMode.Create)
            With fs5
                .Write(buffer6, 0, buffer6.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs6 As FileStream
        Try
            myStream = My.Resources.creak : Dim buffer7() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer7, 0, CInt(Int(myStream.Length)))
            fs6 = New FileStream(UserProjectsFolder & "\Resources\Sounds\creak.wav", FileMode.Create)
            With fs6
                .Write(buffer7, 0, buffer7.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs7 As FileStream
        Try
            myStream = My.Resources.ding : Dim buffer8() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer8, 0, CInt(Int(myStream.Length)))
            fs7 = New FileStream(UserProjectsFolder & "\Resources\Sounds\ding.wav", FileMode.Create)
            With fs7
                .Write(buffer8, 0, buffer8.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs8 As FileStream
        Try
            myStream = My.Resources.doorbell : Dim buffer9() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer9, 0, CInt(Int(myStream.Length)))
            fs8 = New FileStream(UserProjectsFolder & "\Resources\Sounds\doorbell.wav", FileMode.Create)
            With fs8
                .Write(buffer9, 0, buffer9.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs9 As FileStream
        Try
            myStream = My.Resources.drive : Dim buffer10() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer10, 0, CInt(Int(myStream.Length)))
            fs9 = New FileStream(UserProjectsFolder & "\Resources\Sounds\drive.wav", FileMode.Create)
            With fs9
                .Write(buffer10, 0, buffer10.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs10 As FileStream
        Try
            myStream = My.Resources.doorbell : Dim buffer11() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer11, 0, CInt(Int(myStream.Length)))
            fs10 = New FileStream(UserProjectsFolder & "\Resources\Sounds\doorbell.wav", FileMode.Create)
            With fs10
                .Write(buffer11, 0, buffer11.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs11 As FileStream
        Try
            myStream = My.Resources.drum : Dim buffer12() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer12, 0, CInt(Int(myStream.Length)))
            fs11 = New FileStream(UserProjectsFolder & "\Resources\Sounds\drum.wav", FileMode.Create)
            With fs11
                .Write(buffer12, 0, buffer12.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs12 As FileStream
        Try
            myStream = My.Resources._end : Dim buffer13() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer13, 0, CInt(Int(myStream.Length)))
            fs12 = New FileStream(UserProjectsFolder & "\Resources\Sounds\end.wav", FileMode.Create)
            With fs12
                .Write(buffer13, 0, buffer13.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        Dim fs13 As FileStream
        Try
            myStream = My.Resources.evilaff : Dim buffer14() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer14, 0, CInt(Int(myStream.Length)))
            fs13 = New FileStream(UserProjectsFolder & "\Resources\Sounds\evilaff.wav", FileMode.Create)
            With fs13
                .Write(buffer14, 0, buffer14.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs14 As FileStream
        Try
            myStream = My.Resources.explode : Dim buffer15() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer15, 0, CInt(Int(myStream.Length)))
            fs14 = New FileStream(UserProjectsFolder & "\Resources\Sounds\explode.wav", FileMode.Create)
            With fs14
                .Write(buffer15, 0, buffer15.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs16 As FileStream
        Try
            myStream = My.Resources.glass : Dim buffer16() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer16, 0, CInt(Int(myStream.Length)))
            fs16 = New FileStream(UserProjectsFolder & "\Resources\Sounds\glass.wav", FileMode.Create)
            With fs16
                .Write(buffer16, 0, buffer16.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs17 As FileStream
        Try
            myStream = My.Resources.gong : Dim buffer17() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer17, 0, CInt(Int(myStream.Length)))
            fs17 = New FileStream(UserProjectsFolder & "\Resources\Sounds\gong.wav", FileMode.Create)
            With fs17
                .Write(buffer17, 0, buffer17.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs18 As FileStream
        Try
            myStream = My.Resources.good : Dim buffer18() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer18, 0, CInt(Int(myStream.Length)))
            fs18 = New FileStream(UserProjectsFolder & "\Resources\Sounds\good.wav", FileMode.Create)
            With fs18
                .Write(buffer18, 0, buffer18.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs19 As FileStream
        Try
            myStream = My.Resources.gun : Dim buffer19() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer19, 0, CInt(Int(myStream.Length)))
            fs19 = New FileStream(UserProjectsFolder & "\Resources\Sounds\gun.wav", FileMode.Create)
            With fs19
                .Write(buffer19, 0, buffer19.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs20 As FileStream
        Try
            myStream = My.Resources.kiss : Dim buffer20() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer20, 0, CInt(Int(myStream.Length)))
            fs20 = New FileStream(UserProjectsFolder & "\Resources\Sounds\kiss.wav", FileMode.Create)
            With fs20
                .Write(buffer20, 0, buffer20.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs21 As FileStream
        Try
            myStream = My.Resources.luja : Dim buffer21() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer21, 0, CInt(Int(myStream.Length)))
            fs21 = New FileStream(UserProjectsFolder & "\Resources\Sounds\luja.wav", FileMode.Create)
            With fs21
                .Write(buffer21, 0, buffer21.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs22 As FileStream
        Try
            myStream = My.Resources.magun : Dim buffer22() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer22, 0, CInt(Int(myStream.Length)))
            fs22 = New FileStream(UserProjectsFolder & "\Resources\Sounds\magun.wav", FileMode.Create)
            With fs22
                .Write(buffer22, 0, buffer22.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs23 As FileStream
        Try
            myStream = My.Resources.moo : Dim buffer23() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer23, 0, CInt(Int(myStream.Length)))
            fs23 = New FileStream(UserProjectsFolder & "\Resources\Sounds\moo.wav", FileMode.Create)
            With fs23
                .Write(buffer23, 0, buffer23.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs24 As FileStream
        Try
            myStream = My.Resources.no : Dim buffer24() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer24, 0, CInt(Int(myStream.Length)))
            fs24 = New FileStream(UserProjectsFolder & "\Resources\Sounds\no.wav", FileMode.Create)
            With fs24
                .Write(buffer24, 0, buffer24.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs25 As FileStream
        Try
            myStream = My.Resources.phone : Dim buffer25() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer25, 0, CInt(Int(myStream.Length)))
            fs25 = New FileStream(UserProjectsFolder & "\Resources\Sounds\phone.wav", FileMode.Create)
            With fs25
                .Write(buffer25, 0, buffer25.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs26 As FileStream
        Try
            myStream = My.Resources.ringout : Dim buffer26() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer26, 0, CInt(Int(myStream.Length)))
            fs26 = New FileStream(UserProjectsFolder & "\Resources\Sounds\ringout.wav", FileMode.Create)
            With fs26
                .Write(buffer26, 0, buffer26.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs27 As FileStream
        Try
            myStream = My.Resources.scream : Dim buffer27() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer27, 0, CInt(Int(myStream.Length)))
            fs27 = New FileStream(UserProjectsFolder & "\Resources\Sounds\scream.wav", FileMode.Create)
            With fs27
                .Write(buffer27, 0, buffer27.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs28 As FileStream
        Try
            myStream = My.Resources.sheep : Dim buffer28() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer28, 0, CInt(Int(myStream.Length)))
            fs28 = New FileStream(UserProjectsFolder & "\Resources\Sounds\sheep.wav", FileMode.Create)
            With fs28
                .Write(buffer28, 0, buffer28.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs29 As FileStream
        Try
            myStream = My.Resources.snore : Dim buffer29() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer29, 0, CInt(Int(myStream.Length)))
            fs29 = New FileStream(UserProjectsFolder & "\Resources\Sounds\snore.wav", FileMode.Create)
            With fs29
                .Write(buffer29, 0, buffer29.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs30 As FileStream
        Try
            myStream = My.Resources.tt : Dim buffer30() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer30, 0, CInt(Int(myStream.Length)))
            fs30 = New FileStream(UserProjectsFolder & "\Resources\Sounds\tt.wav", FileMode.Create)
            With fs30
                .Write(buffer30, 0, buffer30.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs31 As FileStream
        Try
            myStream = My.Resources.whoosh : Dim buffer31() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer31, 0, CInt(Int(myStream.Length)))
            fs31 = New FileStream(UserProjectsFolder & "\Resources\Sounds\whoosh.wav", FileMode.Create)
            With fs31
                .Write(buffer31, 0, buffer31.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs32 As FileStream
        Try
            myStream = My.Resources.wow : Dim buffer32() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer32, 0, CInt(Int(myStream.Length)))
            fs32 = New FileStream(UserProjectsFolder & "\Resources\Sounds\wow.wav", FileMode.Create)
            With fs32
                .Write(buffer32, 0, buffer32.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try


        Dim fs33 As FileStream
        Try
            myStream = My.Resources.zish : Dim buffer33() As Byte = New Byte(myStream.Length) {}
            myStream.Read(buffer33, 0, CInt(Int(myStream.Length)))
            fs33 = New FileStream(UserProjectsFolder & "\Resources\Sounds\zish.wav", FileMode.Create)
            With fs33
                .Write(buffer33, 0, buffer33.Length)
                .Close()
                .Dispose()
            End With
        Catch
        End Try

        ' Reached only when no exception escaped, including from the unguarded camera write.
        Return True
    End Function

End Module
