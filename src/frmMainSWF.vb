''' <summary>
''' Plays a Flash movie in the SWF1 control and can add that movie to a quiz together with a
''' snapshot of the form. On load, the form sets its menu captions from resources and shows itself.
''' startUP then copies the shared MEDFileName into Namefile and loads it through mnuswfopenfile and
''' OpenFileswf. Opening another file updates MEDFileName and the remembered media folder. Including
''' copies the movie into the project's Resources/Images folder, saves a JPEG snapshot, points
''' MEDFileName at that JPEG and closes the form, whereas Exit clears MEDFileName.
''' </summary>
Public Class frmMainSWF
    Private SWFFilename As String ' The filename of the SWF file.
    Private Namefile As String
    ''' <summary>
    ''' Only startUP sets this field, because Include declares a local variable of the same name.
    ''' </summary>
    Private includeSWF As Boolean


    Private Sub FrmSWFMedia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileToolStripMenuItem.Text = ResourcesManager.GetString("FileToolStripMenuItem.Text")
        OpenToolStripMenuItem.Text = ResourcesManager.GetString("OpenAnotherMediaFileToolStripMenuItem.Text")
        IncludeInQuizToolStripMenuItem.Text = ResourcesManager.GetString("IncludeInQuizToolStripMenuItem.Text")
        ExitToolStripMenuItem.Text = ResourcesManager.GetString("ExitToolStripMenuItem.Text")

        StopToolStripMenuItem.Text = ResourcesManager.GetString("StopToolStripMenuItem.Text")
        PlayToolStripMenuItem.Text = ResourcesManager.GetString("PlayToolStripMenuItem.Text")
        RewindToolStripMenuItem.Text = ResourcesManager.GetString("RewindToolStripMenuItem.Text")
        ' Showing the form and pumping messages first lets it paint before startUP loads the
        ' movie.
        Me.Show()
        Application.DoEvents()
        startUP()
    End Sub

    Public Sub SWF1Resize()

    End Sub

    ''' <summary>
    ''' Has no error handling of its own, so its callers wrap it in On Error handlers.
    ''' </summary>
    Public Sub OpenFileswf(ByVal FileName As String)
        'Load the specified movie.
        SWF1.Movie = FileName
        Me.Text = " SWF (Flash) Media Player"

        lblWait.Visible = False
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged

    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim InitialDir As String = My.Settings.MediaInitialDir
        ' Falls back to UserProjectsFolder when the saved folder is empty, is the bare C:\ root,
        ' or no longer exists.
        If InitialDir = "" Or InitialDir = "C:\" Then InitialDir = UserProjectsFolder
        If Not My.Computer.FileSystem.DirectoryExists(InitialDir) Then InitialDir = UserProjectsFolder

        ' Any error from here on jumps to Err_Handler1, which only exits, so fields already
        ' assigned keep their new values.
        On Error GoTo Err_Handler1
        ComDiswf.InitialDirectory = InitialDir
        ComDiswf.FileName = ""
        ComDiswf.Filter = "Shockwave Flash File (*.swf)|*.swf"

        If ComDiswf.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        SWFFilename = Namefile
        SWFFilename = ComDiswf.FileName
        Namefile = SWFFilename
        ' Updating the shared name lets a later Include work on the newly chosen movie.
        MEDFileName = ComDiswf.FileName

        ' Saves the movie's folder so the next dialog opens there.
        My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(SWFFilename)
        My.Settings.Save()

        Text1.Text = SWFFilename
        OpenFileswf(ComDiswf.FileName)

' Success also falls through to here, so both paths end with the same Exit Sub.
Err_Handler1:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reloads whatever Namefile holds, and any load error is silently skipped.
    ''' </summary>
    Private Sub mnuswfopenfile()
        On Error GoTo Err_Handler1
        SWFFilename = Namefile
        OpenFileswf(SWFFilename)
Err_Handler1:
        Exit Sub
    End Sub

    Private Sub PlayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayToolStripMenuItem.Click
        SWF1.Play()
    End Sub

    Private Sub StopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem.Click
        SWF1.Stop()
    End Sub

    Private Sub RewindToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RewindToolStripMenuItem.Click
        SWF1.Rewind()
    End Sub

    Private Function Include() As Boolean

        Dim FileExists As Boolean
        Dim sName As String
        Dim img As Drawing.Bitmap
        Dim FS As New Scripting.FileSystemObjectClass
        Dim FS2 As New Scripting.FileSystemObjectClass
        Dim fileExt As String
        Dim includeSWF As Boolean


        Progress.Visible = True
        MEDIncluded = True
        Application.DoEvents()
        ' Stops playback so the captured frame does not change during the capture.
        SWF1.Stop()

        ' ScreenToPicture returns the given name on success and the exception message on failure,
        ' so any other result aborts the include.
        If ScreenToPicture("temp.bmp") <> "temp.bmp" Then
            Progress.Visible = False
            Exit Function
        End If

        If MEDFileName = Nothing Then
            Exit Function
        End If
        lblFileName2.Text = MEDFileName

        Dim copyFrom As String
        Dim copyTo As String

        copyFrom = lblFileName2.Text

        My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(MEDFileName)
        My.Settings.Save()

        copyTo = lblFileName2.Text
        If copyTo <> "" Then

            Dim imgName As String = FS.GetFileName(copyTo)

            ' For example, "My Movie's.swf" becomes "My_Movies.swf".
            imgName = Replace(imgName, " ", "_")
            imgName = Replace(imgName, "'", "")
            copyTo = UserProjectsFolder & "/Resources/Images/" & imgName
            ' An existing copy is reused. Because CopyFile also shows the "included" message and
            ' deletes temp.bmp, both happen only when a copy is actually made.
            FileExists = FS2.FileExists(copyTo)
            copyFrom = MEDFileName
            If Not FileExists Then
                CopyFile(MEDFileName, copyTo)
            End If
        End If
        sName = FS.GetFileName(MEDFileName)
        sName = Replace(sName, " ", "_")
        sName = Replace(sName, "'", "")
        Dim i As Integer
        ' Appending "." makes InStr find the first dot even when there is none. For
        ' "intro.part1.swf", i=6, giving sName "intro" and fileExt "part1.swf". For "clip", i=5,
        ' giving fileExt "".
        i = InStr(sName & ".", ".")
        fileExt = Mid(sName, i + 1, Len(sName))
        sName = Mid(sName, 1, i - 1)
        Dim Long_Pic_Name As String
        ' The snapshot keeps the full name plus a trailing dot, so the result is
        ' "intro.part1.swf.jpg" or "clip..jpg".
        Long_Pic_Name = sName & "." & fileExt & "."
        includeSWF = True

        copyTo = UserProjectsFolder & "/Resources/Images/" & Long_Pic_Name
        ' The image comes from the capture made by ScreenToPicture.
        img = PictureBox1.Image
        FileExists = FS2.FileExists(copyTo & "jpg")
        If Not FileExists Then
            img.Save(copyTo & "jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        ' From here on, MEDFileName names the JPEG snapshot, not the movie.
        MEDFileName = copyTo & "jpg"
        MEDIncluded = True
        Me.Close()
        Exit Function

    End Function

    ''' <summary>
    ''' Copies the file in 1024-byte reads and advances the progress bar by one per read, capped at
    ''' its maximum. For a 3500-byte file, the maximum is Round(3.42)=3 and four reads occur (1024,
    ''' 1024, 1024, 428), so the fourth read leaves the bar at 3.
    ''' </summary>
    Public Function CopyFile(ByVal Source As String, ByVal Destinat As String, Optional ByVal BlockSize As Long = 32765) As Boolean

        Dim FS1 As New System.IO.FileInfo(Source)
        Dim FileLen As Long = FS1.Length
        Dim F1 As New System.IO.FileStream(Source, IO.FileMode.Open, IO.FileAccess.Read)
        Dim F2 As New System.IO.FileStream(Destinat, IO.FileMode.Create, IO.FileAccess.Write)
        Dim ChunkSize As Integer = 1024
        Dim Buffer(0 To ChunkSize - 1) As Byte

        Dim intProgressMaxValue As Long
        intProgressMaxValue = System.Math.Round(FileLen / 1024, 0)
        Progress.Maximum = intProgressMaxValue
        Progress.Minimum = 0
        ChunkSize = F1.Read(Buffer, 0, ChunkSize)
        Do While ChunkSize <> 0
            Application.DoEvents()
            If Progress.Value < Progress.Maximum Then
                Progress.Value = Progress.Value + 1
            End If
            F2.Write(Buffer, 0, ChunkSize)

            ChunkSize = F1.Read(Buffer, 0, ChunkSize)

        Loop
        F1.Close()
        F2.Close()
        F1 = Nothing
        F2 = Nothing
        FileLen = Nothing
        Buffer = Nothing
        GC.WaitForPendingFinalizers()
        GC.Collect()

        ' After the copy, this shows the localized confirmation and removes the capture file;
        ' errors during the delete are ignored.
        Dim TextMsg As String = ResourcesManager.GetString("MsgFileIncluded.Text")
        MsgBox(TextMsg)
        Try
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\temp.bmp") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\Resources\Images\temp.bmp")
            End If
        Catch
        End Try
    End Function

    Private Sub IncludeInQuizToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncludeInQuizToolStripMenuItem.Click
        ' Include also sets this flag itself before doing any work.
        MEDIncluded = True
        Include()
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        ' Clearing the shared name means no file name is left after this form closes.
        MEDFileName = ""
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem1_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.DropDownOpening

    End Sub
    ''' <summary>
    ''' Resets MEDIncluded and SWFFilename, then loads the movie named by the shared MEDFileName.
    ''' </summary>
    Function startUP() As Boolean


        Namefile = MEDFileName
        MEDIncluded = False
        SWFFilename = ""
        SWF1.ScaleMode = 3
        Text1.Text = Namefile
        SWF1Resize()
        includeSWF = False
        SWF1.Menu = True
        mnuswfopenfile()
        Exit Function

    End Function
    Function ScreenToPicture(ByVal Location As String) As String

        Try
            ' Moving the form to the screen's top-left makes a copy starting at screen point (0,0)
            ' with the form's size cover the form.
            Me.Top = 0
            Me.Left = 0

            Dim CaptureSize As Size
            Dim MyGraphics As Graphics
            CaptureSize = New Size(Me.Bounds.Width, Me.Bounds.Height)
            Dim Pic As New Bitmap(Me.Bounds.Width, Me.Bounds.Height)
            MyGraphics = Graphics.FromImage(Pic)
            MyGraphics.CopyFromScreen(New Point(0, 0), New Point(0, 0), CaptureSize)
            MyGraphics.Dispose()
            ' The bitmap is always written to temp.bmp in the images folder; Location is only
            ' echoed back as the success value.
            Pic.Save(UserProjectsFolder & "/Resources/Images/temp.bmp")
            PictureBox1.Image = Pic
            ScreenToPicture = Location
            Exit Function

        Catch Exp As Exception
            ScreenToPicture = Exp.Message
        End Try

    End Function

End Class
