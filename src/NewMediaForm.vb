''' <summary>
''' Lets the user pick a media file, preview it in an embedded web browser, and include it in a
''' quiz. The shared MEDFileName carries the chosen path in when the form loads and carries the
''' result out when it closes: empty after Exit, or the path of a JPEG still after Include. Include
''' first grabs the form's screen area into PictureBox1 with ScreenToPicture. It then copies the
''' media into the project's Resources/Images folder with CopyFile and saves the still as a JPEG
''' beside it. mnuClose and Button1 both run this Include sequence, and Button1 also strips
''' apostrophes from the names.
''' </summary>
Public Class NewMediaForm
    Dim MOVFilename As String
    ''' <summary>
    ''' Name of the file currently being worked with, taken from MEDFileName at load and replaced
    ''' when another file is opened.
    ''' </summary>
    Dim Namefile As String
    Dim includeMOV As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' DoEvents lets queued messages run first, then the browser control that hosts playback is
    ''' released before the form goes away.
    ''' </summary>
    Private Sub NewMediaForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        System.Windows.Forms.Application.DoEvents()
        WebBrowser1.Dispose()

    End Sub

    ''' <summary>
    ''' The splash stays up while captions are localized and startUP resets state. mnuClose is given
    ''' the Include caption, which matches its handler.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FSplash As New frmSplashGeneral

        FSplash.Show()

        MenuItem2.Text = ResourcesManager.GetString("StopToolStripMenuItem.Text")
        mnuPlay.Text = ResourcesManager.GetString("PlayToolStripMenuItem.Text")
        mnuFile.Text = ResourcesManager.GetString("FileToolStripMenuItem.Text")
        mnuOpen.Text = ResourcesManager.GetString("OpenAnotherMediaFileToolStripMenuItem.Text")
        mnuClose.Text = ResourcesManager.GetString("IncludeInQuizToolStripMenuItem.Text")
        mnuExit.Text = ResourcesManager.GetString("ExitToolStripMenuItem.Text")
        mnuRewind.Text = ResourcesManager.GetString("RewindToolStripMenuItem.Text")

        Button1.Text = ResourcesManager.GetString("IncludeInQuizToolStripMenuItem.Text")
        Button2.Text = ResourcesManager.GetString("ExitToolStripMenuItem.Text")
        Button3.Text = ResourcesManager.GetString("PlayToolStripMenuItem.Text")

        ' Both the text box and startUP read the path that the calling code left in MEDFileName.
        Namefile = MEDFileName
        Text1.Text = Namefile
        System.Windows.Forms.Application.DoEvents()

        startUP()
        FSplash.Close()

    End Sub

    ''' <summary>
    ''' Opens a file dialog and makes the chosen file the current one, both here and in MEDFileName.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click

        Dim MediaInitialDir As String

        MediaInitialDir = My.Settings.MediaInitialDir

        ' An empty setting, the bare root C:\ or a folder that no longer exists all fall back to
        ' UserProjectsFolder.
        If MediaInitialDir = "" Or MediaInitialDir = "C:\" Then MediaInitialDir = UserProjectsFolder
        If My.Computer.FileSystem.DirectoryExists(MediaInitialDir) = False Then MediaInitialDir = UserProjectsFolder

        ' Any error from here on jumps to ICE at the end, so the fields may be left partly
        ' updated.
        On Error GoTo ICE

        ComDiswf.InitialDirectory = MediaInitialDir

        '***Om de filenaam te onthouden 
        ComDiswf.FileName = ""

        '***Bepaal welke soort files getoond moeten worden *** 
        ComDiswf.Filter = "Shockwave Flash File (*.swf)|*.swf"
        ' Each pair is description|patterns, so this builds three filters and replaces the single
        ' swf filter set above.
        Dim MyFilter As String
        MyFilter = "Movie files|*.wmv;*.mpg;*.avi;*.dv|"
        MyFilter = MyFilter & "Audio files|*.wma;*.wav;*.mid;*.aif;*.mp3;*.m4a;*.m4p|"
        MyFilter = MyFilter & "All files (*.*)|*.*"
        '***KIES INDIEN NODIG niet meer dan 3 filters!!! 

        ComDiswf.Filter = MyFilter

        '***Toon de COMMON DIALOG-box. Ook eentje per karakter opgeven!***

        ' A cancelled dialog keeps the file chosen before.
        If ComDiswf.ShowDialog() <> DialogResult.OK Then Exit Sub

        '***Stel text der txtfilename gelijk aan de naam van de geselecteerde file*** 
        MOVFilename = Namefile
        ' The pick is written to the fields, the text box and the shared MEDFileName, and its
        ' folder is kept as the next starting folder.
        MOVFilename = ComDiswf.FileName
        Namefile = MOVFilename
        MEDFileName = ComDiswf.FileName
        My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(MOVFilename)
        My.Settings.Save()
        Text1.Text = MOVFilename
        Label2.Text = Namefile
        If MOVFilename <> "" Then

        End If

        Exit Sub
ICE:

    End Sub

    ''' <summary>
    ''' Include action: it captures a still, copies the media into Resources/Images, saves the still
    ''' as JPEG and closes the form.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Dim FSO As New Scripting.FileSystemObject
        Dim fso2 As New Scripting.FileSystemObject
        Dim DestinationFolderImage As String
        Dim myImage As System.Drawing.Bitmap
        Dim newExtension As String
        Dim newFileName As String
        Dim NewStillFileName As String
        Dim triggerConvert As Boolean
        Dim strFileName As String
        Dim strStillFileName As String
        Dim DosPos As Integer
        Dim result As Boolean = False

        Progress.Visible = True

        ' The flag is set before the file check, so it stays True even when there is no file and
        ' the form stays open.
        MEDIncluded = True

        System.Windows.Forms.Application.DoEvents()

        ' The capture must come before the JPEG save further down, because that save reads
        ' PictureBox1.Image.
        ScreenToPicture("temp.bmp")

        If MEDFileName = Nothing Then
            Exit Sub
        End If

        lblFileName2.Text = MEDFileName

        strFileName = lblFileName2.Text

        My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(MEDFileName)
        My.Settings.Save()
        strFileName = lblFileName2.Text
        If strFileName <> "" Then

            ' The copy keeps the file name with spaces turned into underscores, e.g. C:\Clips\my
            ' clip.wmv becomes Resources/Images/my_clip.wmv. It is skipped when a file of that
            ' name already exists.
            newFileName = fso2.GetFileName(strFileName)
            newExtension = newFileName

            newExtension = Replace(newExtension, " ", "_")
            newFileName = newExtension

            strFileName = UserProjectsFolder & "/Resources/Images/" & newFileName

            result = FSO.FileExists(strFileName)
            strStillFileName = MEDFileName
            If result = False Then CopyFile(MEDFileName, strFileName)

        End If

        newFileName = fso2.GetFileName(MEDFileName)
        newExtension = newFileName

        newExtension = Replace(newExtension, " ", "_")
        newFileName = newExtension

        ' The added dot means InStr always finds a dot. For my_clip.wmv, DosPos is 8, so the
        ' extension is wmv and the base is my_clip, which gives my_clip.wmv. and later
        ' my_clip.wmv.jpg. A name without a dot, such as clip, gives an empty extension and
        ' clip..jpg.
        DosPos = InStr(newFileName & ".", ".")
        newExtension = Mid(newFileName, DosPos + 1, Len(newFileName))
        newFileName = Mid(newFileName, 1, DosPos - 1)
        NewStillFileName = newFileName
        NewStillFileName = NewStillFileName & "." & newExtension & "."
        triggerConvert = True

        DestinationFolderImage = UserProjectsFolder & "/Resources/Images/" & NewStillFileName

        myImage = CType(PictureBox1.Image, System.Drawing.Bitmap)
        result = FSO.FileExists(DestinationFolderImage & "jpg")
        ' An existing still with the same name is kept, not overwritten.
        If result = False Then myImage.Save(DestinationFolderImage & "jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        ' From here on the shared name points at the still image, not at the media file, and that
        ' is what the caller sees after the form closes.
        MEDFileName = DestinationFolderImage & "jpg"
        MEDIncluded = True

        Close()

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        ' An empty MEDFileName tells the caller that nothing was chosen.
        MEDFileName = ""
        Close()

    End Sub

    Private Sub mnuPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlay.Click

        Try
            Dim play As String = Text1.Text
            If play <> "" Then play = "file://" & play
            WebBrowser1.Navigate(play)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Rewind works by reloading the current page in the browser.
    ''' </summary>
    Private Sub mnuRewind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRewind.Click

        Try
            WebBrowser1.Refresh()
        Catch
        End Try

    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    Private Sub Form1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout

    End Sub

    ''' <summary>
    ''' Resets the per-session state from MEDFileName. The function never sets a return value, so it
    ''' returns the default False.
    ''' </summary>
    Public Function startUP() As Boolean

        Namefile = MEDFileName
        MEDIncluded = False
        MOVFilename = ""
        includeMOV = False

        Try
            If Namefile <> "" Then
                Label2.Text = Namefile
            End If

            Me.Focus()

        Catch ex As Exception
            MsgBox("Unable to open this file! " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Copies Source to Destinat in 1024-byte chunks and moves the progress bar up once per chunk.
    ''' BlockSize does not affect the chunk size.
    ''' </summary>
    Function CopyFile(ByVal Source As String, ByVal Destinat As String, Optional ByVal BlockSize As Long = 32765) As Boolean

        Dim FI As System.IO.FileInfo = New System.IO.FileInfo(Source)
        Dim FileLen As Long = FI.Length
        Dim instBytes() As Byte
        Dim countBytes As Integer
        Dim Fs1 As New System.IO.FileStream(Source, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim Fs2 As New System.IO.FileStream(Destinat, System.IO.FileMode.Create, System.IO.FileAccess.Write)

        countBytes = 1024
        ReDim instBytes(countBytes - 1)

        Try

            ' The bar maximum is the size in KB, rounded. For example, 10,700 bytes gives
            ' Round(10.45) = 10, while the loop makes 11 writes, so the value is capped at the
            ' maximum.
            Dim NumOfBlocksPart As Long = (Math.Round(FileLen / 1024, 0))
            Progress.Maximum = NumOfBlocksPart
            Progress.Minimum = 0

            countBytes = Fs1.Read(instBytes, 0, countBytes)
            ' The integer count is tested as a Boolean, so the loop ends when Read returns 0 at
            ' the end of the file. Each read asks for as many bytes as the previous read returned.
            Do While countBytes
                System.Windows.Forms.Application.DoEvents()
                If Progress.Value < Progress.Maximum Then
                    Progress.Value = Progress.Value + 1
                End If
                Fs2.Write(instBytes, 0, countBytes)
                countBytes = Fs1.Read(instBytes, 0, countBytes)
            Loop

            Fs1.Close()
            Fs2.Close()
            Fs1 = Nothing
            Fs2 = Nothing
            FileLen = Nothing
            instBytes = Nothing

            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()

            Dim Msg As String

            Msg = ResourcesManager.GetString("MsgFileIncluded.Text")

            MsgBox(Msg)

        Catch
            MsgBox("Sorry, but a problem has occurred inserting this file into your quiz.")
        End Try

        ' Removes the temp.bmp that ScreenToPicture saves in the same folder. This runs whether or
        ' not the copy worked, and errors are ignored.
        Try
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\" & "temp.bmp") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\Resources\Images\" & "temp.bmp")
            End If
        Catch
        End Try


    End Function

    ''' <summary>
    ''' Stops playback by moving the browser to an empty page.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

        Try
            WebBrowser1.Navigate("about:blank")

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Moves the form to the screen's top-left corner so that the screen rectangle from (0,0) at
    ''' the form's size covers the form itself. That area is copied into a new bitmap, saved as
    ''' temp.bmp and shown in PictureBox1.
    ''' </summary>
    Function ScreenToPicture(ByVal Location As String) As String

        Try
            Me.Top = 0
            Me.Left = 0

            Dim formSize As New Size(Me.Bounds.Width, Me.Bounds.Height)

            Dim myImage As New Bitmap(Me.Bounds.Width, Me.Bounds.Height)
            Dim g As Graphics = Graphics.FromImage(myImage)

            g.CopyFromScreen(New Point(0, 0), New Point(0, 0), formSize)
            myImage.Save(UserProjectsFolder & "/Resources/Images/temp.bmp")

            PictureBox1.Image = myImage

            ' Location is only echoed back. On failure the exception text is returned instead and
            ' PictureBox1 keeps its earlier image, and no caller checks the return value.
            Return Location

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Same Include sequence as mnuClose_Click, but apostrophes are also removed from both names,
    ''' e.g. Bird's song.mp3 becomes Birds_song.mp3 and Birds_song.mp3.jpg.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim FSO As New Scripting.FileSystemObject
        Dim fso2 As New Scripting.FileSystemObject
        Dim DestinationFolderImage As String
        Dim myImage As System.Drawing.Bitmap
        Dim newExtension As String
        Dim newFileName As String
        Dim NewStillFileName As String
        Dim triggerConvert As Boolean
        Dim strFileName As String
        Dim strStillFileName As String
        Dim DosPos As Integer
        Dim result As Boolean = False

        Progress.Visible = True

        MEDIncluded = True

        System.Windows.Forms.Application.DoEvents()

        ScreenToPicture("temp.bmp")

        If MEDFileName = Nothing Then
            Exit Sub
        End If

        lblFileName2.Text = MEDFileName

        strFileName = lblFileName2.Text

        My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(MEDFileName)
        My.Settings.Save()
        strFileName = lblFileName2.Text
        If strFileName <> "" Then

            newFileName = fso2.GetFileName(strFileName)
            newExtension = newFileName

            newExtension = Replace(newExtension, " ", "_")
            newExtension = Replace(newExtension, "'", "")
            newFileName = newExtension

            strFileName = UserProjectsFolder & "/Resources/Images/" & newFileName

            result = FSO.FileExists(strFileName)
            strStillFileName = MEDFileName
            If result = False Then CopyFile(MEDFileName, strFileName)

        End If

        newFileName = fso2.GetFileName(MEDFileName)
        newExtension = newFileName

        newExtension = Replace(newExtension, " ", "_")
        newExtension = Replace(newExtension, "'", "")
        newFileName = newExtension

        DosPos = InStr(newFileName & ".", ".")
        newExtension = Mid(newFileName, DosPos + 1, Len(newFileName))
        newFileName = Mid(newFileName, 1, DosPos - 1)
        NewStillFileName = newFileName
        NewStillFileName = NewStillFileName & "." & newExtension & "."
        triggerConvert = True

        DestinationFolderImage = UserProjectsFolder & "/Resources/Images/" & NewStillFileName

        myImage = CType(PictureBox1.Image, System.Drawing.Bitmap)
        result = FSO.FileExists(DestinationFolderImage & "jpg")
        If result = False Then myImage.Save(DestinationFolderImage & "jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        MEDFileName = DestinationFolderImage & "jpg"
        MEDIncluded = True

        Me.Close()

    End Sub

    ''' <summary>
    ''' Same as mnuExit_Click: it clears MEDFileName so the caller sees no selection.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        MEDFileName = ""
        Close()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try
            Dim play As String = Text1.Text
            If play <> "" Then play = "file://" & play
            WebBrowser1.Navigate(play)

        Catch
        End Try

    End Sub
End Class
