' Handles media lookups and exporting a quiz as a single MHT file. A background worker's DoWork
' handler resets a temporary folder and has the quiz object write the HTML page for the current
' program type. It then copies that page, plus every image, media file, background and sound it
' needs, into the folder, and finally hands the folder to sCreateMHTMLFile. GetMediaType turns an
' image path that carries an embedded media extension back into that extension, so the worker can
' copy the real media file; CheckMedia applies the same test across all question images.
' SyncArrays keeps the per-question arrays at one common upper bound, and URLDecode expands %XX
' escapes.
Imports MC_Exam_Maker_Suite.mdlGlobals
Imports MC_Exam_Maker_Suite.MHTMLSupport
Imports System.Web
Imports System.IO

Partial Public Class clsMCQuiz
    Implements IMCQuiz


    ''' <summary>
    ''' Resizes every per-question array to the same upper bound, so each holds
    ''' TotalNumberofQuestions + 1 slots (indices 0 through TotalNumberofQuestions). Preserve keeps
    ''' existing entries, and a smaller bound discards the entries above it. Any new per-question
    ''' array needs a matching ReDim here, or it can fall out of step with the rest.
    ''' </summary>
    Public Function SyncArrays(ByVal TotalNumberofQuestions As Integer) As Boolean Implements IMCQuiz.SyncArrays

        ' This sub ensures that all arrays are kept in sync and a uniform array size
        ReDim Preserve m_Question(TotalNumberofQuestions)
        ReDim Preserve m_WrittenAnswer(TotalNumberofQuestions)
        ReDim Preserve m_CorrectAnswer(TotalNumberofQuestions)
        ReDim Preserve m_Images(TotalNumberofQuestions)
        ReDim Preserve m_Answers(TotalNumberofQuestions)
        ReDim Preserve m_Hints(TotalNumberofQuestions)
        ReDim Preserve MultiAnswers(TotalNumberofQuestions)
    End Function
    ''' <summary>
    ''' Returns PrintPrepare unchanged; this implementation neither builds nor writes any HTML.
    ''' </summary>
    Public Function makePlaytimeHTML(ByVal PrintPrepare As String) As String Implements IMCQuiz.makePlaytimeHTML
        Return PrintPrepare
    End Function
    ''' <summary>
    ''' Expands each %XX escape into the character whose code is the hex value XX, working left to
    ''' right on a copy of Text. Example: in "a%20b" the '%' is found at position 2, "20" is read,
    ''' CLng("&amp;H20") = 32, and ChrW(32) is a space, giving "a b". Plus signs are left as they
    ''' are.
    ''' </summary>
    Public Function URLDecode(ByVal grumpy As Long, ByVal Text As String) As String Implements IMCQuiz.URLDecode
        Dim lCounter As Long
        Dim sTemp As String
        Dim lLen As Long
        Dim lPos As Integer
        sTemp = Text

        lLen = Len(Text)
        ' InStr is 1-based and returns 0 when no '%' remains, which ends the loop, so text without
        ' '%' comes back unchanged.
        lPos = InStr(sTemp, "%")
        Do While lPos > 0
            lCounter = lCounter + 1
            ' Replaces the three characters '%XX' with one character. If the two characters after
            ' '%' are not hex digits, CLng raises an exception that reaches the caller.
            sTemp = Left$(sTemp, lPos - 1) & _
                    ChrW(CLng("&H" & Mid$(sTemp, lPos + 1, 2))) & _
                    Mid$(sTemp, lPos + 3)
            ' Searching from lPos + 1 skips the character just inserted, so a decoded '%' (from
            ' %25) is not read as the start of another escape: "%2541" becomes "%41", not "A".
            lPos = InStr(lPos + 1, sTemp, "%")
        Loop
        Return sTemp
    End Function
    ''' <summary>
    ''' Detects a media file carried by an image path. The path must contain the extension with a
    ''' dot on each side, as in "clip.swf.gif", because the worker later cuts the final 8 characters
    ''' to recover "clip.swf". Matching ignores case, the first hit in the listed order wins, and
    ''' "ok" means no media marker was found.
    ''' </summary>
    Public Function GetMediaType(ByVal PicID As String) As String
        If InStr(LCase(PicID), ".swf.") <> 0 Then
            Return ".swf"
        ElseIf InStr(LCase(PicID), ".mov.") <> 0 Then
            Return ".mov"
        ElseIf InStr(LCase(PicID), ".mid.") <> 0 Then
            Return ".mid"
        ElseIf InStr(LCase(PicID), ".mp3.") <> 0 Then
            Return ".mp3"
        ElseIf InStr(LCase(PicID), ".avi.") <> 0 Then
            Return ".avi"
        ElseIf InStr(LCase(PicID), ".wpg.") <> 0 Then
            Return ".wpg"
        ElseIf InStr(LCase(PicID), ".wmv.") <> 0 Then
            Return ".wmv"
        ElseIf InStr(LCase(PicID), ".mp4.") <> 0 Then
            Return ".mp4"
        ElseIf InStr(LCase(PicID), ".wav.") <> 0 Then
            Return ".wav"
        ElseIf InStr(LCase(PicID), ".dat.") <> 0 Then
            Return ".dat"
        ElseIf InStr(LCase(PicID), ".3gp.") <> 0 Then
            Return ".3gp"
        ElseIf InStr(LCase(PicID), ".asf.") <> 0 Then
            Return ".asf"
        ElseIf InStr(LCase(PicID), ".mpa.") <> 0 Then
            Return ".mpa"
        ElseIf InStr(LCase(PicID), ".wma.") <> 0 Then
            Return ".wma"
        ElseIf InStr(LCase(PicID), ".mpg.") <> 0 Then
            Return ".mpg"
        Else
            Return "ok"
        End If
    End Function
    ''' <summary>
    ''' Scans the question images in index order and returns the media extension of the first path
    ''' containing a ".ext." marker, or "ok" if none does. PicID is reused as the working copy of
    ''' each path; being ByVal, the caller's variable is unchanged. Here .wma is tested before .mp4,
    ''' which matters only for a path holding two markers.
    ''' </summary>
    Public Function CheckMedia(ByVal PicID As String) As String
        CheckMedia = "ok"
        Dim i As Integer
        Dim s As String
        For i = 0 To UBound(Me.m_Images)
            s = Me.m_Images(i).Path
            ' In Visual Basic, comparing a String with Nothing is also true for an empty string,
            ' so both empty and "none" entries are skipped.
            If LCase(s) = "none" Or s = Nothing Then
            Else
                PicID = s
                If InStr(LCase(PicID), ".swf.") <> 0 Then
                    CheckMedia = ".swf"
                ElseIf InStr(LCase(PicID), ".mov.") <> 0 Then
                    CheckMedia = ".mov"
                ElseIf InStr(LCase(PicID), ".mid.") <> 0 Then
                    CheckMedia = ".mid"
                ElseIf InStr(LCase(PicID), ".mp3.") <> 0 Then
                    CheckMedia = ".mp3"
                ElseIf InStr(LCase(PicID), ".avi.") <> 0 Then
                    CheckMedia = ".avi"
                ElseIf InStr(LCase(PicID), ".wpg.") <> 0 Then
                    CheckMedia = ".wpg"
                ElseIf InStr(LCase(PicID), ".wmv.") <> 0 Then
                    CheckMedia = ".wmv"
                ElseIf InStr(LCase(PicID), ".wma.") <> 0 Then
                    CheckMedia = ".wma"
                ElseIf InStr(LCase(PicID), ".mp4.") <> 0 Then
                    CheckMedia = ".mp4"
                ElseIf InStr(LCase(PicID), ".wav.") <> 0 Then
                    CheckMedia = ".wav"
                ElseIf InStr(LCase(PicID), ".dat.") <> 0 Then
                    CheckMedia = ".dat"
                ElseIf InStr(LCase(PicID), ".3gp.") <> 0 Then
                    CheckMedia = ".3gp"
                ElseIf InStr(LCase(PicID), ".asf.") <> 0 Then
                    CheckMedia = ".asf"
                ElseIf InStr(LCase(PicID), ".mpa.") <> 0 Then
                    CheckMedia = ".mpa"
                ElseIf InStr(LCase(PicID), ".mpg.") <> 0 Then
                    CheckMedia = ".mpg"
                Else
                    CheckMedia = "ok"
                End If
                ' The return variable holds the result for the current entry. Leaving as soon as
                ' it is not "ok" makes the first media entry win; otherwise a later plain image
                ' would reset it to "ok".
                If CheckMedia <> "ok" Then
                    Exit Function
                End If
            End If
        Next i


    End Function


    ''' <summary>
    ''' Runs on the BackgroundWorker thread in two guarded phases: first the temp folder is reset
    ''' and the quiz HTML generated, then all files are copied and packed. Each phase catches its
    ''' own exceptions, reports progress 10, shows a message and sets BackGroundWorkerSuccess to
    ''' False. Nothing in this handler sets the flag to True.
    ''' </summary>
    Private Sub mhtWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mhtWorker.DoWork
        Dim sourceP As String
        Dim ResourcesFolder As String
        Dim i As Integer
        ' The scripting runtime's FileSystemObject does all folder and file work. Its CreateFolder
        ' fails on an existing folder or a missing parent, which is why each folder is checked
        ' first and parents are created before children.
        Dim FileConnection As New Scripting.FileSystemObject
        Dim ProjectFolder As String
        Dim CheckPath As String
        Dim sBaseName As String
        Dim Parent As String
        Dim MHTFileName As String
        Dim Media As String
        Dim Path As String

        ' Example: ExportPath "C:\out\quiz.mht" gives base name "quiz", parent "C:\out" and
        ' MHTFileName "C:\out\quiz.html".
        Path = ExportPath
        sBaseName = FileConnection.GetBaseName(Path)
        Parent = FileConnection.GetParentFolderName(Path)
        MHTFileName = Parent & "\" & sBaseName & ".html"
        Try
            RemoveWriteProtection()
            ' Deleting with force = True removes read-only files too. Recreating the folder empty
            ' means only files copied in this run sit beside temp.html, including removing the
            ' previous temp.mht.
            If FileConnection.FolderExists(UserTempFolder) Then
                FileConnection.DeleteFolder(UserTempFolder, True)
            End If
            FileConnection.CreateFolder(UserTempFolder)

            ProjectFolder = UserProjectsFolder
            ' The generated page is picked up from the projects folder, not the temp folder, and
            ' copied across at the start of the second phase.
            sourceP = ProjectFolder & "\temp.html"

            ' m_ProgramType selects the page generator: 1 standard, 2 single page, 3 revision, 4
            ' playtime. Any other value generates nothing, and the copy step then takes whatever
            ' temp.html already exists in the projects folder.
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
            ' When ReleaseMe is False the handler stops here without copying anything, showing a
            ' message or clearing BackGroundWorkerSuccess.
            If ReleaseMe = False Then Exit Sub
        Catch ex As Exception
            mhtWorker.ReportProgress(10)
            System.Threading.Thread.Sleep(100)
            MsgBox(ex.Message)
            BackGroundWorkerSuccess = False
            Exit Sub
        End Try
        Try
            ' Every CopyFile here passes overwrite = True, so a file copied twice in one run (such
            ' as f.gif or missing.gif) is simply replaced.
            FileConnection.CopyFile(sourceP, UserTempFolder & "\temp.html", True)
            ResourcesFolder = UserTempFolder & "\Resources\"
            ' Resources must exist before Resources\Images and Resources\Sounds, since
            ' CreateFolder does not create missing parents.
            If Not FileConnection.FolderExists(ResourcesFolder) Then
                FileConnection.CreateFolder(ResourcesFolder)
            End If
            ' here we copy sounds and images and background images

            ResourcesFolder = UserTempFolder & "\Resources\Images\"
            If Not FileConnection.FolderExists(ResourcesFolder) Then
                FileConnection.CreateFolder(ResourcesFolder)
            End If

            ' Each question image is copied flat into Resources\Images under its own file name, so
            ' two images with the same name in different folders end up as one file: the last one
            ' copied.
            For i = 0 To UBound(m_Images)
                CheckPath = m_Images(i).Path
                If LCase(CheckPath) = "none" Or CheckPath = Nothing Then

                Else
                    Media = GetMediaType(CheckPath)
                    If Media <> "ok" Then
                        ' Media paths carry a 4-character media marker before a 4-character image
                        ' extension; cutting 8 characters and appending the marker restores the
                        ' real file. Example: "C:\m\clip.swf.gif" with Media ".swf" becomes
                        ' "C:\m\clip", then "C:\m\clip.swf".
                        CheckPath = Mid(CheckPath, 1, Len(CheckPath) - 8)
                        CheckPath = CheckPath & Media
                    End If
                    If Not FileConnection.FileExists(CheckPath) Then
                        ' A missing source is replaced by the placeholder f.gif from the projects
                        ' folder, so the copy does not fail. The copied file is then named f.gif,
                        ' not after the missing image.
                        CheckPath = UserProjectsFolder & "\Resources\Images\f.gif"
                    End If
                    sourceP = CheckPath
                    FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\" & FileConnection.GetFileName(CheckPath), True)
                End If
            Next i
            ' PropertiesImages holds names relative to the projects folder's Resources\Images, and
            ' a missing file is replaced by missing.gif. The copy is stored under a lower-cased
            ' name while the source keeps its original case.
            If IsNothing(PropertiesImages) Then
            Else
                For i = 0 To UBound(PropertiesImages)
                    CheckPath = PropertiesImages(i)
                    If CheckPath = "" Or CheckPath = Nothing Then

                    Else
                        If Not FileConnection.FileExists(UserProjectsFolder & "\Resources\Images\" & CheckPath) Then
                            CheckPath = "missing.gif"
                        End If
                        sourceP = UserProjectsFolder & "\Resources\Images\" & CheckPath
                        CheckPath = LCase(CheckPath)
                        FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\" & CheckPath, True)
                    End If
                Next i
            End If

            CheckPath = m_BackgroundImage
            ' m_BackgroundImage is a path relative to the projects folder and is recreated at the
            ' same relative location under the temp folder; empty or "none" means no background.
            If CheckPath <> "" And LCase(CheckPath) <> "none" Then
                sourceP = UserProjectsFolder & "\" & CheckPath
                FileConnection.CopyFile(sourceP, UserTempFolder & "\" & CheckPath, True)
            End If

            If m_ProgramType = 4 Then
                'playtime grafic copying here
                sourceP = UserProjectsFolder & "\Resources\Images\1a.gif"
                ' Each fixed image must exist in the projects folder; otherwise CopyFile throws
                ' and the export ends in the catch block below.
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\1a.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\2a.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\2a.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\3a.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\3a.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\bulb.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\bulb.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\money2.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\money2.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\p1.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\p1.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\p2.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\p2.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\p3.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\p3.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\p4.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\p4.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\p5.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\p5.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\play1.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\play1.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\play2.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\play2.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\quest.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\quest.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\w1.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\w1.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\w2.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\w2.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\w3.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\w3.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\w4.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\w4.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\w5.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\w5.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\w6.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\w6.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\img6.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\img6.gif", True)
            End If

            If m_ProgramType = 3 Then
                ' revision quiz scroller arrows copied here
                sourceP = UserProjectsFolder & "\Resources\Images\scroller_up.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\scroller_up.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\scroller_up_button.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\scroller_up_button.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\scroller_down.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\scroller_down.gif", True)
                sourceP = UserProjectsFolder & "\Resources\Images\scroller_down_button.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\scroller_down_button.gif", True)
            End If


            ' The certificate seal is added only when both SQClassic and the PrintCert setting are
            ' True.
            If SQClassic = True And My.Settings.PrintCert = True Then
                sourceP = UserProjectsFolder & "\Resources\Images\seal.gif"
                FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\seal.gif", True)
            End If


            'always
            sourceP = UserProjectsFolder & "\Resources\Images\arrow1.gif"
            ' These six images are copied for every program type, so each must be present in the
            ' projects folder for any export to succeed.
            FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\arrow1.gif", True)
            sourceP = UserProjectsFolder & "\Resources\Images\correct.gif"
            FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\correct.gif", True)
            sourceP = UserProjectsFolder & "\Resources\Images\incorrect.gif"
            FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\incorrect.gif", True)
            sourceP = UserProjectsFolder & "\Resources\Images\f.gif"
            FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\f.gif", True)
            sourceP = UserProjectsFolder & "\Resources\Images\missing.gif"
            FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\missing.gif", True)
            sourceP = UserProjectsFolder & "\Resources\Images\info.gif"
            FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Images\info.gif", True)

            ResourcesFolder = UserTempFolder & "\Resources\Sounds\"
            If Not FileConnection.FolderExists(ResourcesFolder) Then
                FileConnection.CreateFolder(ResourcesFolder)
            End If
            sourceP = ProjectFolder & "\Resources\Sounds\tt.wav"
            FileConnection.CopyFile(sourceP, UserTempFolder & "\Resources\Sounds\tt.wav", True)

            ' Sound paths are relative to the project folder and keep that relative location under
            ' the temp folder; an empty value or "none" means no sound.
            If m_SoundOne <> "" And LCase(m_SoundOne) <> "none" Then
                sourceP = ProjectFolder & "\" & m_SoundOne
                FileConnection.CopyFile(sourceP, UserTempFolder & "\" & m_SoundOne, True)
            End If

            If m_SoundTwo <> "" And LCase(m_SoundTwo) <> "none" Then
                sourceP = ProjectFolder & "\" & m_SoundTwo
                FileConnection.CopyFile(sourceP, UserTempFolder & "\" & m_SoundTwo, True)
            End If

            ' Runs last, once temp.html and every resource are in place, and is given the temp
            ' folder together with the output path temp.mht inside it.
            sCreateMHTMLFile(UserTempFolder, UserTempFolder & "\temp.mht")

        Catch ex As Exception
            mhtWorker.ReportProgress(10)
            System.Threading.Thread.Sleep(100)


            ' Only messages containing "permission denied" get the explanatory text; every other
            ' error shows its raw message.
            If InStr(LCase(ex.Message), "permission denied") <> 0 Then
                MsgBox("The folder you have chosen or one of its sub-folders is either write protected or you do not have the necessary user priveleges to use it as a quiz export location." & vbCrLf & "Please check or select an alternatice destination for your quiz.", MsgBoxStyle.Information, "Multiple Choice Quiz Maker")
            Else
                MsgBox(ex.Message)
            End If
            ' BackGroundWorkerSuccess is the only failure signal this handler leaves; e.Result and
            ' e.Cancel are not set.
            BackGroundWorkerSuccess = False
            Exit Sub
        End Try

    End Sub
End Class
