' Previews a media file in an embedded web browser and can include it in the user's project.
' Including it copies the file into the project's Resources/Images folder along with a JPEG
' snapshot of the form. On load the form takes the shared MEDFileName, shows it in Text1, and
' startUP points the browser at it. The open menu can swap in another movie and remembers that
' file's folder in settings. The include menu captures the form into PictureBox1, copies the media
' with CopyFile while Progress advances, saves the snapshot, and sets MEDFileName to the JPEG path
' before closing; Exit clears MEDFileName instead.
Option Strict Off
Option Explicit On 
Imports System.Drawing.Imaging
Imports Scripting.FileAttribute

Public Class QTMediaForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Last file picked in the open dialog; startUP resets it to empty.
    ''' </summary>
    Dim MOVFilename As String
    ''' <summary>
    ''' File currently shown in the browser, taken from MEDFileName on load and on each open.
    ''' </summary>
    Dim Namefile As String
    Private includeMOV As Boolean

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' DoEvents lets pending window messages finish before the browser control is disposed.
    ''' </summary>
    Private Sub QTMediaForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        System.Windows.Forms.Application.DoEvents()
        WebBrowser1.Dispose()
    End Sub

    ''' <summary>
    ''' The splash stays up while menu captions are localized and the first file starts loading, and
    ''' closes after startUP returns.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim splash_Screen As New frmSplashGeneral
        splash_Screen.Show()

        MenuItem2.Text = ResourcesManager.GetString("StopToolStripMenuItem.Text")
        mnuPlay.Text = ResourcesManager.GetString("PlayToolStripMenuItem.Text")
        mnuFile.Text = ResourcesManager.GetString("FileToolStripMenuItem.Text")
        mnuOpen.Text = ResourcesManager.GetString("OpenAnotherMediaFileToolStripMenuItem.Text")
        mnuClose.Text = ResourcesManager.GetString("IncludeInQuizToolStripMenuItem.Text")
        mnuExit.Text = ResourcesManager.GetString("ExitToolStripMenuItem.Text")
        mnuRewind.Text = ResourcesManager.GetString("RewindToolStripMenuItem.Text")

        Namefile = MEDFileName
        Text1.Text = Namefile
        System.Windows.Forms.Application.DoEvents()
        startUP()
        splash_Screen.Close()
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Dim dirName As String = My.Settings.MediaInitialDir
        ' Falls back to UserProjectsFolder when the saved folder is empty, the drive root, or no
        ' longer exists.
        If dirName = "" Or dirName = "C:\" Then
            dirName = UserProjectsFolder
        End If
        If (My.Computer.FileSystem.DirectoryExists(dirName) = False) Then
            dirName = UserProjectsFolder
        End If

        ' Any error from here on jumps to the label at the end, so a failure ends the handler
        ' silently.
        On Error GoTo UserCancelsDialog
        ComDiswf.InitialDirectory = dirName
        ComDiswf.FileName = ""
        ComDiswf.Filter = "Shockwave Flash File (*.swf)|*.swf"
        Dim movieFilter As String = "Movie files|*.mov|"
        movieFilter = movieFilter & "All files (*.*)|*.*"
        ComDiswf.Filter = movieFilter
        ' A cancelled dialog keeps the file chosen before.
        If ComDiswf.ShowDialog() <> DialogResult.OK Then Exit Sub

        MOVFilename = Namefile
        MOVFilename = ComDiswf.FileName
        Namefile = MOVFilename
        ' MEDFileName is updated too, so including uses the newly chosen file rather than the one
        ' the form opened with.
        MEDFileName = ComDiswf.FileName

        ' The parent folder is saved so the next dialog opens where this file was found.
        My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(MOVFilename)
        My.Settings.Save()

        Text1.Text = MOVFilename
        If MOVFilename <> "" Then WebBrowser1.Navigate("file://" & MOVFilename)
UserCancelsDialog:
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click

        Dim bIsFileinFolder As Boolean = False
        Dim FSOjs As New Scripting.FileSystemObject
        Dim FSO As New Scripting.FileSystemObject

        ' The snapshot is taken before the MEDFileName check, so temp.bmp is written even when
        ' there is nothing to include.
        Progress.Visible = True
        MEDIncluded = True
        System.Windows.Forms.Application.DoEvents()
        ScreenToPicture("temp.bmp")
        If MEDFileName = Nothing Then
            Exit Sub
        End If
        lblFileName2.Text = MEDFileName

        Dim targetFolder As String = lblFileName2.Text
        My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(MEDFileName)
        My.Settings.Save()
        Dim sourceFile As String = lblFileName2.Text

        If sourceFile <> "" Then
            Dim SourceFileName As String
            Dim validFileName As String
            ' Spaces become underscores and apostrophes are dropped, e.g. "my clip's.mov" becomes
            ' "my_clips.mov". The copy is made only when no file of that name exists yet, so an
            ' existing copy is never overwritten.
            validFileName = FSOjs.GetFileName(sourceFile)
            SourceFileName = validFileName
            SourceFileName = Replace(SourceFileName, " ", "_")
            SourceFileName = Replace(SourceFileName, "'", "")
            validFileName = SourceFileName
            sourceFile = UserProjectsFolder & "/Resources/Images/" & validFileName
            bIsFileinFolder = FSO.FileExists(sourceFile)
            targetFolder = MEDFileName
            If Not bIsFileinFolder Then CopyFile(MEDFileName, sourceFile)
        End If

        Dim movieextension As String
        Dim imageFileName As String
        Dim i As Integer

        Dim TmpvalidFileName As String
        Dim validExtFileName As String
        Dim validNameFileName As String
        Dim FormIMG As Bitmap

        TmpvalidFileName = FSOjs.GetFileName(MEDFileName)
        validNameFileName = TmpvalidFileName
        validNameFileName = Replace(validNameFileName, " ", "_")
        validNameFileName = Replace(validNameFileName, "'", "")
        TmpvalidFileName = validNameFileName
        ' Appending "." guarantees InStr finds a dot, and i is the first one. "my_clip.mov" gives
        ' i=8, extension "mov", base "my_clip", image name "my_clip.mov.jpg". "clip" with no dot
        ' gives i=5, an empty extension, and "clip..jpg".
        i = InStr(TmpvalidFileName & ".", ".")
        movieextension = Mid(TmpvalidFileName, i + 1, Len(TmpvalidFileName))
        TmpvalidFileName = Mid(TmpvalidFileName, 1, i - 1)
        validExtFileName = TmpvalidFileName
        validExtFileName = validExtFileName & "." & movieextension & "."
        bIsFileinFolder = True
        imageFileName = UserProjectsFolder & "/Resources/Images/" & validExtFileName
        ' PictureBox1 holds the bitmap ScreenToPicture captured. It is saved as a JPEG only if
        ' that name is not already taken.
        FormIMG = PictureBox1.Image
        bIsFileinFolder = FSO.FileExists(imageFileName & "jpg")
        If Not bIsFileinFolder Then FormIMG.Save(imageFileName & "jpg", ImageFormat.Jpeg)
        ' From here MEDFileName names the snapshot image, not the media file.
        MEDFileName = imageFileName & "jpg"
        MEDIncluded = True

        Me.Close()
    End Sub

    ''' <summary>
    ''' Clearing MEDFileName means no file name is left behind by this form.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        MEDFileName = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads whatever path Text1 shows; errors are ignored.
    ''' </summary>
    Private Sub mnuPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlay.Click
        Try
            Dim tempfile As String = Text1.Text
            If tempfile <> "" Then tempfile = "file://" & tempfile
            WebBrowser1.Navigate(tempfile)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the current document; errors are ignored.
    ''' </summary>
    Private Sub mnuRewind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRewind.Click
        Try
            WebBrowser1.Refresh()
        Catch
        End Try
    End Sub

    Private Sub Form1_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub

    Private Sub Form1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
    End Sub


    ''' <summary>
    ''' Resets the shared flags so that MEDIncluded only becomes true through the include menu. The
    ''' wait page is replaced by the file once navigation completes. No value is assigned, so the
    ''' Boolean default False is returned.
    ''' </summary>
    Function startUP() As Boolean
        Namefile = MEDFileName
        MEDIncluded = False
        MOVFilename = ""
        includeMOV = False
        Try
            If Namefile <> "" Then
                ' The wait text goes first: setting it after Navigate would cancel the file's load.
                WebBrowser1.DocumentText = "<html><body>Please wait for the QuickTime plugin and the file you have selected to load ...</body></html> "
                WebBrowser1.Navigate("file://" & Namefile)
            End If
        Catch ex As Exception
            MsgBox("Unable to open this file! " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The source and target streams are opened outside the Try, so a missing source or an
    ''' unwritable target throws to the caller rather than showing the message.
    ''' </summary>
    Function CopyFile(ByVal Source As String, ByVal Destinat As String, Optional ByVal BlockSize As Long = 32765) As Boolean
        Dim FromFile As New System.IO.FileInfo(Source)
        Dim TotalLength As Long = FromFile.Length
        Dim fsin As New System.IO.FileStream(Source, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim fsout As New System.IO.FileStream(Destinat, System.IO.FileMode.Create, System.IO.FileAccess.Write)

        Dim Bytes As Integer = 1024
        Dim FileBuffer(Bytes - 1) As Byte
        Try
            ' One progress step per 1024-byte chunk, rounded. A 5000-byte file gives Maximum 5 and
            ' reads five chunks. A 2500-byte file gives Maximum 2 with three chunks, and the third
            ' step is capped.
            Dim TotalLoopCount As Long = CLng(Math.Round((TotalLength / 1024), 0))
            Progress.Maximum = CInt(TotalLoopCount)
            Progress.Minimum = 0
            ' Each Read asks for at most the previous count. The loop ends when Read returns 0,
            ' which While treats as False under Option Strict Off.
            Bytes = fsin.Read(FileBuffer, 0, Bytes)
            While Bytes
                System.Windows.Forms.Application.DoEvents()
                If Progress.Value < Progress.Maximum Then Progress.Value += 1
                fsout.Write(FileBuffer, 0, Bytes)
                Bytes = fsin.Read(FileBuffer, 0, Bytes)
            End While
            fsin.Close()
            fsout.Close()
            fsin = Nothing
            fsout = Nothing
            TotalLength = 0
            FileBuffer = Nothing
            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()

            Dim msg As String = ResourcesManager.GetString("MsgFileIncluded.Text")

            MsgBox(msg)

        Catch
            MsgBox("Sorry, but a problem has occurred inserting this file into your quiz.")
        End Try
        ' Removes the temp.bmp that ScreenToPicture wrote; any failure to delete it is ignored.
        Try
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\temp.bmp") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\Resources\Images\temp.bmp")
            End If
        Catch
        End Try
    End Function


    ''' <summary>
    ''' Stop loads a blank page, which unloads the playing file.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Try
            WebBrowser1.Navigate("about:blank")
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Moves the form to the top-left corner so its bounds begin at the screen origin, then copies
    ''' that screen area into a bitmap, including anything drawn over the form. The bitmap is saved
    ''' as temp.bmp under Resources/Images whatever Location holds. The function returns Location on
    ''' success or the exception message on failure.
    ''' </summary>
    Public Function ScreenToPicture(ByVal Location As String) As String
        Try
            Me.Top = 0
            Me.Left = 0
            Dim captureSize As New Size(Me.Bounds.Width, Me.Bounds.Height)
            Dim screenBitmap As New Bitmap(Me.Bounds.Width, Me.Bounds.Height)
            Dim g As Graphics = Graphics.FromImage(screenBitmap)
            g.CopyFromScreen(New Point(0, 0), New Point(0, 0), captureSize)
            screenBitmap.Save(UserProjectsFolder & "/Resources/Images/temp.bmp")
            PictureBox1.Image = screenBitmap
            ScreenToPicture = Location
        Catch ex As Exception
            ScreenToPicture = ex.Message
        End Try
    End Function

End Class
