' Lets the quiz author size or remove the picture preview for the current question, attach a media
' file through a player form, edit question and answer text in a larger dialog, choose how quiz
' results are submitted, and jump to a question picked from a list. Preview changes share one
' path: the file named in CurrentPicture is loaded with GetImageFromFile, turned into a thumbnail,
' and placed in pbPreview after the previous preview image is disposed. Modal dialogs report back
' through shared fields. The caller resets FeedBack or MEDIncluded before showing a dialog and
' reads it afterwards, so that reset must come first.
Imports MC_Exam_Maker_Suite.clsMCQuiz
Imports System.Web
Imports Scripting
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO
Imports EBookCreator.EbookCreator
Imports System.Resources
Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm
    Private m_InternalState As Integer


    ''' <summary>
    ''' This routine controls the increasing or decreasing of the size of the media picture thumbnail shown in the application
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GetThumbnail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncreaseWidth.Click, btnReduceWidth.Click, btnIncreaseHeight.Click, btnReduceHeight.Click
        ' Each click changes pbPreview by 10 pixels in one dimension, then reloads the current
        ' picture into it. dividby is 1 on every branch, so the thumbnail has the same pixel size
        ' as the source image. On screens under 601 pixels high, growth is capped at a height of
        ' 124 and a width of 218.
        Dim thumbHeight As Integer, thumbWidth As Integer, retval As Boolean, dividby As Integer, ImageAbortHandler As System.Drawing.Image.GetThumbnailImageAbort
        Dim pict As Image, g As Graphics, butt As Windows.Forms.Button, ImageCalibre As Integer
        Dim v_screen As New Rectangle
        v_screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        ImageCalibre = v_screen.Height
        ' Comparing a String to Nothing with = treats Nothing as an empty string, so both an unset
        ' and an empty CurrentPicture stop here, as does the word "none" in any letter case.
        If CurrentPicture = Nothing Or LCase(CurrentPicture) = "none" Then Exit Sub
        ' The block applies only while the checkbox is both ticked and visible. When a media still
        ' is loaded, the checkbox is hidden, so resizing is allowed again.
        If (OriginalImageSize.Checked = True And OriginalImageSize.Visible = True) Then
            Dim nr As New MessageFormOK()
            nr.Label1.Text = "You cannot change the image size at present as the 'retain original image size' checkbox is activated. Please deactivate this box if you wish to include the image with a different size in your quiz."
            If LangChoiceInterface = "de" Then
                nr.Label1.Text = "Änderungen der Bildformate sind im Moment nicht möglich. Bitte deaktivieren Sie zuerst die Checkbox 'Originalbildgrösse in dem Quiz ... '."
            End If
            nr.ShowDialog()
            nr = Nothing
            Exit Sub
        End If
        ' The image is loaded before the size checks, so each early exit below must dispose it to
        ' release the file.
        pict = GetImageFromFile(CurrentPicture)
        butt = CType(sender, Button)
        Select Case butt.Name
            Case "btnIncreaseHeight"
                ' Example: on a 600-pixel-high screen with a preview 120 high, 120 + 10 = 130
                ' exceeds 124, so the click is ignored and the size stays the same.
                If ImageCalibre < 601 And (pbPreview.Height + 10) > 124 Then pict.Dispose() : Exit Sub 'temporary fix
                pbPreview.Height = pbPreview.Height + 10
                dividby = 1
            Case "btnReduceHeight"
                dividby = 1
                pbPreview.Height = pbPreview.Height - 10
            Case "btnIncreaseWidth"
                ' Same cap for width. A 210-wide preview would become 220, which is over 218, so
                ' the click is ignored.
                If ImageCalibre < 601 And (pbPreview.Width + 10) > 218 Then pict.Dispose() : Exit Sub 'temporary fix
                pbPreview.Width = pbPreview.Width + 10
                dividby = 1
            Case "btnReduceWidth"
                pbPreview.Width = pbPreview.Width - 10
                dividby = 1
            Case "btnRemoveImage"
                pbPreview.Width = pbPreview.Width - 10
                dividby = 1
        End Select
        ' The divisions by 1 are assigned to Integer variables, so the thumbnail's width and
        ' height equal the source's pixel size.
        thumbWidth = pict.Width / dividby
        thumbHeight = pict.Height / dividby
        g = pbPreview.CreateGraphics
        ' A reference to the full-size image is kept so it can be disposed once GetThumbnailImage
        ' has produced the separate copy that is displayed.
        Dim fullPict As Image = pict
        pict = pict.GetThumbnailImage(thumbWidth, thumbHeight, ImageAbortHandler, System.IntPtr.Zero)
        fullPict.Dispose()
        ' PictureBox does not dispose an image that gets replaced, so the old preview is disposed
        ' here before the new one is assigned.
        If pbPreview.Image IsNot Nothing Then pbPreview.Image.Dispose()
        pbPreview.Image = pict

        g.Dispose()
    End Sub

    ''' <summary>
    ''' This routine sets the Picturebox display for the media (or picture) to nothing.
    ''' There is no ImageList to remove the picture from, so all that has to be done it to set the displayed image to nothing.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RemoveThumbnail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImageRemove.Click
        ' CQ is a default structPicture. Storing it clears the current question's picture entry.
        ' The preview then returns to its empty 110 by 60 state, and PanelHide is shown again.
        Dim CQ As clsMCQuiz.structPicture
        pbMain.Visible = True
        pbPreview.Height = 60
        pbPreview.Width = 110
        pbPreview.Image = Nothing
        CurrentPicture = Nothing
        ' m_CurrentQuestion is one-based and the Image array is zero-based, so question 3 clears
        ' slot 2.
        MCQuizObj.Image(m_CurrentQuestion - 1) = CQ
        PanelHide.Visible = True
        pbPreview.BorderStyle = BorderStyle.None
    End Sub


    Private Sub rbNo_CursorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNo.CursorChanged
    End Sub

    Private Sub MultipleChoiceQuizMaker_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens FrmBigEdit on the text of whichever question or answer box has focus. Boxes
    ''' txtAnswer_1 to txtAnswer_7 map to m_Textfields(0) to m_Textfields(6). If another control has
    ''' focus, the dialog opens with no title or text and nothing is written back.
    ''' </summary>
    Private Sub TextChangeDoubleClickHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bline As New FrmBigEdit
        ' The name is saved in ActiveCont before the dialog opens, because showing the dialog
        ' moves focus and the write-back must target the box that was active at the start.
        ActiveCont = Me.ActiveControl.Name
        If Me.ActiveControl.Name = "txtQuestion" Then
            bline.Text = "Question: " & m_CurrentQuestion
            bline.TextBox1.Text = txtQuestion.Text
        End If
        If Me.ActiveControl.Name = "txtAnswer_1" Then
            bline.Text = "Answer 1"
            bline.TextBox1.Text = m_Textfields(0).Text
        End If
        If Me.ActiveControl.Name = "txtAnswer_2" Then
            bline.Text = "Answer 2"
            bline.TextBox1.Text = m_Textfields(1).Text
        End If
        If Me.ActiveControl.Name = "txtAnswer_3" Then
            bline.Text = "Answer 3"
            bline.TextBox1.Text = m_Textfields(2).Text
        End If
        If Me.ActiveControl.Name = "txtAnswer_4" Then
            bline.Text = "Answer 4"
            bline.TextBox1.Text = m_Textfields(3).Text
        End If
        If Me.ActiveControl.Name = "txtAnswer_5" Then
            bline.Text = "Answer 5"
            bline.TextBox1.Text = m_Textfields(4).Text
        End If
        If Me.ActiveControl.Name = "txtAnswer_6" Then
            bline.Text = "Answer 6"
            bline.TextBox1.Text = m_Textfields(5).Text
        End If
        If Me.ActiveControl.Name = "txtAnswer_7" Then
            bline.Text = "Answer 7"
            bline.TextBox1.Text = m_Textfields(6).Text
        End If
        ' The dialog starts with the question font, so any font the user picks there can be copied
        ' back to the form afterwards.
        bline.TextBox1.Font = txtQuestion.Font
        ' FeedBack is cleared first. Only a True value set by the dialog causes the edited text to
        ' be copied back, so closing the dialog any other way leaves the text unchanged.
        FeedBack = False
        bline.ShowDialog()
        If FeedBack = True Then
            FeedBack = False
            If ActiveCont = "txtQuestion" Then
                txtQuestion.Text = bline.TextBox1.Text
            End If
            If ActiveCont = "txtAnswer_1" Then
                m_Textfields(0).Text = bline.TextBox1.Text
            End If
            If ActiveCont = "txtAnswer_2" Then
                m_Textfields(1).Text = bline.TextBox1.Text
            End If
            If ActiveCont = "txtAnswer_3" Then
                m_Textfields(2).Text = bline.TextBox1.Text
            End If
            If ActiveCont = "txtAnswer_4" Then
                m_Textfields(3).Text = bline.TextBox1.Text
            End If
            If ActiveCont = "txtAnswer_5" Then
                m_Textfields(4).Text = bline.TextBox1.Text
            End If
            If ActiveCont = "txtAnswer_6" Then
                m_Textfields(5).Text = bline.TextBox1.Text
            End If
            If ActiveCont = "txtAnswer_7" Then
                m_Textfields(6).Text = bline.TextBox1.Text
            End If
        End If
        ' The dialog's font is applied whether or not the edit was accepted. If the font was not
        ' changed in the dialog, this reapplies the question font.
        txtQuizTitle.Font = bline.TextBox1.Font
        txtQuestion.Font = bline.TextBox1.Font
        txtQuestion.SelectionStart = 0
        txtQuestion.SelectionLength = 0
        ' UBound covers every element of m_Textfields, not only the seven answers named above, and
        ' the selection in each field is collapsed to the start.
        For x = 0 To UBound(m_Textfields)
            m_Textfields(x).Font = bline.TextBox1.Font
            m_Textfields(x).SelectionStart = 0
            m_Textfields(x).SelectionLength = 0
        Next


    End Sub

    Private Sub txtQuestion_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQuestion.TextChanged
    End Sub

    Private Sub MultipleChoiceQuizMaker_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button1_ContextMenuStripChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' All work for adding an image is done by AddImageToQuestionButton.
        AddImageToQuestionButton()
    End Sub


    ''' <summary>
    ''' The steps run in order: an optional warning dialog, a file choice that repeats until a
    ''' supported type is picked, a check of the file name's characters, a player form chosen by
    ''' extension, and finally a preview. The preview is built only if the player form set
    ''' MEDIncluded.
    ''' </summary>
    Private Sub AddMediatoQuestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddMediatoQuestionButton.Click
        Dim checkusersetting As Boolean, AddFile As String
        ' The player forms can set MediaViewerChoice to False to ask for a second showing, so it
        ' starts as True.
        MediaViewerChoice = True
        Dim AddInfo As String = "0"
        Dim cMediaInitialDir As String
        Dim objFSO As New FileSystemObject, bl As Boolean = True
        cMediaInitialDir = My.Settings.MediaInitialDir
        ' The start folder falls back to UserProjectsFolder when the saved setting is empty, is
        ' the drive root, or no longer exists.
        If cMediaInitialDir = "" Or cMediaInitialDir = "C:\" Then cMediaInitialDir = UserProjectsFolder
        If (Not My.Computer.FileSystem.DirectoryExists(cMediaInitialDir)) Then cMediaInitialDir = UserProjectsFolder
        ' FeedBack is set True before the optional warning. If the warning is turned off, the
        ' check below passes. If the warning form leaves FeedBack False, the handler stops.
        FeedBack = True
        bl = My.Settings.ShowMediaWarning
        If bl = True Then
            Dim mediaWarning As New MessageFormMedia()
            mediaWarning.Label1.Text = "Importing media files into your quizzes can cause problems. This is especially the case if the files are corrupt, incompatible or if the necessary plugins are not presently installed on your system. Please make sure that you SAVE your quiz data before you continue!"
            mediaWarning.ShowDialog()
        End If
        If FeedBack = False Then Exit Sub
        FeedBack = False
        Application.DoEvents()


        Dim CurImage As Integer
' The dialog reopens at this label after each rejected file, until a supported file is chosen or
' the dialog is cancelled.
Redo:
        With OpenMediaDialog
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
            .InitialDirectory = cMediaInitialDir
            .Multiselect = False
            .Title = "Please choose a meda file"
            .Filter = "All Supported Media Types|*.avi;*.mid;*.mpg;*.mp3;*.mov;*.wma;*.wmv;*.mov;*.mp4;*.wav;*.swf;*.asf|All files (*.*)|*.*"
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                MEDFileName = OpenMediaDialog.FileName
                My.Settings.MediaInitialDir = My.Computer.FileSystem.GetParentPath(MEDFileName)
                My.Settings.Save()
                ' The file's extension is searched for as text inside the upper-cased filter
                ' string. For example, "clip.mp4" gives ".MP4", which is found in "*.MP4", so k >
                ' 0 and the file is accepted. A ".txt" file is not found and the dialog reopens.
                Dim k As Integer = InStr(UCase(OpenMediaDialog.Filter), UCase(My.Computer.FileSystem.GetFileInfo(OpenMediaDialog.FileName).Extension), CompareMethod.Text)
                If k > 0 Then
                    GoTo Carryon
                End If
                'dynamic message depending on language setting
                If LangChoiceInterface = "de" Then
                    ' German-language users get the German message. Everyone else falls through to
                    ' the English one, and both paths return to Redo.
                    MsgBox("Format leider nicht unterstützt, bitte wählen Sie eine andere Datei.")
                    GoTo Redo
                End If
                MsgBox("This file format is not supported, please choose a different file.")
                GoTo Redo
            Else
                ' Cancelling clears MEDFileName, so no stale path carries over to a later call.
                MEDFileName = ""
                Exit Sub
            End If
        End With
Carryon:
        CurImage = 0
        Dim chr1 As Char
        Dim strfilewarn As String = ""
        Dim lenval As Integer, strtester As String
        Dim Counter As Integer, filenameonly As String, nr As MessageFormOK
        filenameonly = objFSO.GetFileName(MEDFileName)
        If Len(filenameonly) > 2 Then chr1 = filenameonly.Chars(2)
        ' Every character with an Asc code above 124 in the bare file name triggers its own
        ' warning dialog. For example, "ü" (code 252) triggers one. The file is still accepted
        ' after the warnings.
        For Counter = 0 To Len(filenameonly) - 1
            chr1 = filenameonly.Chars(Counter)
            If Asc(chr1) > 124 Then
                nr = New MessageFormOK()
                strfilewarn = "The character '" & chr1 & "' in the media file name" & vbCrLf & _
                    "could cause problems with the presentation of your quiz in a browser other than Internet Explorer." & vbCrLf & _
                    "You are strongly recommended to use only" & vbCrLf & _
                    "the English Latin alphabet letters and numbers (a-z, 0-9)."
                nr.Label1.Text = strfilewarn
                nr.ShowDialog()
            End If
        Next


        Dim ss As String
        Dim l As Long
        Dim mediaFName As String

        ' The match is case-insensitive and looks anywhere in the path, so "Film.MOV" takes this
        ' branch.
        If InStr(MEDFileName, ".mov", CompareMethod.Text) <> 0 Then ' route via Quicktime movie player
            Try
                ' FindExecutable is given a 255-space buffer to fill with the path of the program
                ' associated with the file. It returns a value of 32 or less on failure.
                ss = New String(" "c, 255)
                l = FindExecutable(MEDFileName, vbNullString, ss)
                ss = ss.Trim  'remove surrounding spaces

                ' A failed lookup, an empty result, or an association with wmplayer all mean no
                ' QuickTime player is available, so the handler stops without attaching anything.
                If l <= 32 Or ss = String.Empty Or InStr(ss, "wmplayer") <> 0 Then
                    MsgBox("Sorry ... the program was unable to find the necessary QuickTime player components on your system")
                    Exit Sub
                End If

                ' MEDIncluded is cleared before the modal player form opens, so only that form can
                ' mark the media as attached.
                Dim QTM As New QTMediaForm
                MEDIncluded = False
                Application.DoEvents()
                QTM.ShowDialog()
                If Not QTM Is Nothing Then
                    QTM = Nothing
                    ' Finalizers are run and a collection is forced so the player form's resources
                    ' are released before the handler continues.
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                End If
            Catch
                MsgBox("The program was unable to find the QuickTime player components on your system")
                Exit Sub
            End Try
            GoTo suite
        End If
        ' Case-insensitive like the .mov test. Flash files are loaded through frmMainSWF instead
        ' of the media form.
        If InStr(MEDFileName, ".swf", CompareMethod.Text) <> 0 Then ' route via Shockwave Flash Object - load external swf file
            Try
                Dim FlashForm As New frmMainSWF
                MEDIncluded = False
                Application.DoEvents()
                FlashForm.ShowDialog()
                If Not FlashForm Is Nothing Then
                    FlashForm = Nothing
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                End If
            Catch
                MsgBox("The program was unable to find the Flash player components on your system")
                Exit Sub
            End Try
            GoTo suite
        End If
        ' This test uses InStr's default binary comparison, so it is case-sensitive. "Clip.WMV"
        ' skips it and reaches the Else branch, which shows the same NewMediaForm.
        If InStr(MEDFileName, ".wmv") <> 0 Or InStr(MEDFileName, ".wma") <> 0 Then ' route via Windows Media Player
            Try
                Dim testme As Object
                testme = Environment.OSVersion
                Dim Newform As Object
                ' Both sides of this OS version test create a NewMediaForm, so the version check
                ' does not change which form is used.
                If InStr(System.Environment.OSVersion.ToString(), "7.") <> 0 Then
                    Newform = New NewMediaForm
                Else
                    Newform = New NewMediaForm
                End If
                MEDIncluded = False
                Application.DoEvents()
                Newform.ShowDialog()
                ' If the form reports MediaViewerChoice False, the flag is reset and a fresh
                ' NewMediaForm is shown once more, with MEDIncluded cleared again.
                If MediaViewerChoice = False Then ' media file not fodn, switch to Microsoft media player
                    MediaViewerChoice = True
                    Newform = New NewMediaForm
                    MEDIncluded = False
                    Newform.ShowDialog()
                End If
                If Not Newform Is Nothing Then
                    Newform = Nothing
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                End If
            Catch
                MsgBox("The program was unable to find the necessary media player components on your system")
                Exit Sub
            End Try
            GoTo suite
        Else
            ' Any other supported extension, such as .avi, .mp3 or .wav, goes through NewMediaForm
            ' with the same retry on MediaViewerChoice.
            Try
                Dim Newform As Object
                Newform = New NewMediaForm
                MEDIncluded = False
                Application.DoEvents()
                Newform.ShowDialog()
                If MediaViewerChoice = False Then ' media file not found, switch to Microsoft media player
                    MediaViewerChoice = True
                    Newform = New NewMediaForm
                    MEDIncluded = False
                    Newform.ShowDialog()
                End If
                If Not Newform Is Nothing Then
                    Newform = Nothing
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                End If
            Catch
                MsgBox("The program was unable to find the necessary Media Player components on your system")
                Exit Sub
            End Try
        End If
' Unless the player form set MEDIncluded, the chosen path is dropped, and no preview or
' CurrentPicture change follows.
suite:  If MEDIncluded = False Then MEDFileName = ""
        If MEDFileName <> "" And MEDIncluded = True Then
            Dim img As Image, pict As Bitmap

            Dim g As Graphics, thumbHeight As Integer, thumbWidth As Integer, retval As Boolean, dividby As Integer
            Dim CurrentForm As Form, CurrIndecisive As PictureBox, ImageAbortHandler As System.Drawing.Image.GetThumbnailImageAbort
            Dim Uebe As Integer, CurrTextBox As TextBox
            ' The media path becomes CurrentPicture, and GetImageFromFile is given that same path
            ' to produce the still shown in the preview.
            CurrentPicture = MEDFileName
            If CurrentPicture = Nothing Then Exit Sub
            dividby = 1
            ' The still is a new picture: the previous picture's retain-size choice does not apply.
            OriginalImageSize.Checked = False
            OriginalImageSize.Visible = False
            Dim v_screen As New Rectangle
            v_screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds
            Dim ImageCalibre As Integer = v_screen.Height
            ' Screens under 601 pixels high get the smaller 215 by 121 main box, and other screens
            ' get 268 by 174. The preview is set to 100 by 75 on both.
            If ImageCalibre < 601 Then 'less than SVGA high resolution screen
                pbMain.Width = 215
                pbMain.Height = 121
                pbPreview.Width = 100
                pbPreview.Height = 75
            Else
                pbMain.Width = 268
                pbMain.Height = 174
                pbPreview.Width = 100
                pbPreview.Height = 75
            End If
            img = GetImageFromFile(CurrentPicture)
            thumbWidth = img.Width / dividby
            thumbHeight = img.Height / dividby
            g = pbMain.CreateGraphics
            Dim fullImg As Image = img
            ' As in GetThumbnail, the full image is disposed after the thumbnail copy is made, and
            ' the old preview image is disposed before it is replaced.
            img = img.GetThumbnailImage(thumbWidth, thumbHeight, ImageAbortHandler, System.IntPtr.Zero)
            fullImg.Dispose()
            If pbPreview.Image IsNot Nothing Then pbPreview.Image.Dispose()
            pbPreview.Image = img
            PanelHide.Visible = False
            g.Dispose()
        End If

        If MEDFileName <> "" Then CurrentPicture = MEDFileName
    End Sub


    ''' <summary>
    ''' This button activates the maximum size of thumbnail images a question. A wide setting is provided for normal 4:3 screen resolutions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMax.Click
        ' Makes the preview as large as the main box: 268 by 174 on screens taller than 600
        ' pixels, otherwise 215 by 121. The image is not reloaded, and the 'retain original image
        ' size' rule blocks this button the same way it blocks resizing.
        Dim pict As Bitmap, g As Graphics, resper As Integer
        If (OriginalImageSize.Checked = True And OriginalImageSize.Visible = True) Then
            Dim nr As New MessageFormOK()
            nr.Label1.Text = "You cannot change the image size at present as the 'retain original image size' checkbox is activated. Please deactivate this box if you wish to include the image with a different size in your quiz."
            If LangChoiceInterface = "de" Then
                nr.Label1.Text = "Änderungen der Bildformate sind im Moment nicht möglich. Bitte deaktivieren Sie zuerst die Checkbox 'Originalbildgrösse in dem Quiz ... '."
            End If
            nr.ShowDialog()
            nr = Nothing
            Exit Sub
        End If
        resper = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        If resper > 600 Then
            pbMain.Width = 268
            pbMain.Height = 174
            pbPreview.Width = 268
            pbPreview.Height = 174
        Else
            pbMain.Width = 215
            pbMain.Height = 121
            pbPreview.Width = 215
            pbPreview.Height = 121
        End If
        g = pbMain.CreateGraphics
        PanelHide.Visible = False
        g.Dispose()
    End Sub

    ''' <summary>
    ''' This button activates the minimum size of thumbnail images a question. A narrow setting is provided for normal 4:3 screen resolutions. Useful if you don't need a thumbnail to be
    ''' displayed for every question or for when thumbanils have already been added to text or when you yourself have added thumbnail images in the text fields yourself.
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMin.Click
        ' Shrinks the preview to a width of 75, with a height of 80 on screens taller than 600
        ' pixels or 50 otherwise. The main box keeps the same sizes as in BtnMax_Click.
        Dim pict As Bitmap, g As Graphics, resper As Integer
        If (OriginalImageSize.Checked = True And OriginalImageSize.Visible = True) Then
            Dim nr As New MessageFormOK()
            nr.Label1.Text = "You cannot change the image size at present as the 'retain original image size' checkbox is activated. Please deactivate this box if you wish to include the image with a different size in your quiz."
            If LangChoiceInterface = "de" Then
                nr.Label1.Text = "Änderungen der Bildformate sind im Moment nicht möglich. Bitte deaktivieren Sie zuerst die Checkbox 'Originalbildgrösse in dem Quiz ... '."
            End If
            nr.ShowDialog()
            nr = Nothing
            Exit Sub
        End If
        resper = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        If resper > 600 Then
            pbMain.Width = 268
            pbMain.Height = 174
            pbPreview.Width = 75
            pbPreview.Height = 80
        Else
            pbMain.Width = 215
            pbMain.Height = 121
            pbPreview.Width = 75
            pbPreview.Height = 50
        End If
        g = pbMain.CreateGraphics
        PanelHide.Visible = False
        g.Dispose()
    End Sub

    ''' <summary>
    ''' After the SubmitCGI dialog closes, its outcome and the stored SubmitResultsOptions decide
    ''' the menu ticks and the settings flags. Option 2 is the CGI mailer, 0 is no submission, 1 is
    ''' e-mail, 3 sets QRMSet and 4 sets LocalHostSet. Each branch clears the other flags, so at
    ''' most one is saved as True.
    ''' </summary>
    Private Sub MenuISubmitCGIClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuISubmitCGI.Click
        Dim nm As New SubmitCGI
        nm.ShowDialog()
        ' When the dialog turned the CGI mailer on, the option is stored as 2 before the checks
        ' below, so none of the 0, 1, 3 or 4 branches run afterwards.
        If CGIMailerSet = True Then
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = True
            mnuISetEMailAddress.Checked = False
            My.Settings.SubmitResultsOptions = 2
            My.Settings.LocalHostSet = False
            My.Settings.CGIMailerSet = True
            My.Settings.QRMSet = False
            My.Settings.Save()
            'make sure databasesaveoption is not activated
            DataBaseSaveOption = False
        End If
        ' If the mailer is now off but the quiz still submits results, the submit menu stays
        ' ticked and only the CGI flag is cleared. The option stored before the dialog then picks
        ' the branch below.
        If CGIMailerSet = False And MCQuizObj.SubmitResults = True Then
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            My.Settings.CGIMailerSet = False
        End If
        ' For option 0, submission is turned off and every submit-related menu item and flag is
        ' cleared.
        If My.Settings.SubmitResultsOptions = 0 Then
            MCQuizObj.SubmitResults = False
            mnuIIncludeSubmitOption.Checked = False
            mnuIRemoveSubmitOption.Checked = True
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If
        If My.Settings.SubmitResultsOptions = 1 Then '(submission by e-mail)
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = True
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If
        If My.Settings.SubmitResultsOptions = 3 Then
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = True
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = False
            My.Settings.Save()
        End If
        If My.Settings.SubmitResultsOptions = 4 Then
            MCQuizObj.SubmitResults = True
            mnuIIncludeSubmitOption.Checked = True
            mnuIRemoveSubmitOption.Checked = False
            MenuISubmitCGI.Checked = False
            mnuISetEMailAddress.Checked = False
            My.Settings.QRMSet = False
            My.Settings.CGIMailerSet = False
            My.Settings.LocalHostSet = True
            My.Settings.Save()
        End If
        nm = Nothing
    End Sub

    ''' <summary>
    ''' Lists every question in a finder dialog and moves to the one the user picks. A Count of -1
    ''' means there are no questions, and the handler does nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoToQuestionButton.Click
        Dim Counter As Integer, CarryOn As Boolean, AreYouSure As Boolean
        Dim butPath As String, FileBxht As String, ModQuestion As String, ProceedOk As Boolean
        Dim qFind As New QuestionFinder
        Dim str1 As String = "", MakeUp As String = ""
        If MCQuizObj.Count = -1 Then Exit Sub 'ensures no action if there is no question

        ProceedOk = True
        ' CheckProcedeConditions(1) can veto the action before any list is built.
        ProceedOk = CheckProcedeConditions(1)
        If ProceedOk = False Then Exit Sub
        CarryOn = True

        GetQuizStatus()
        If CarryOn = False Then
            Exit Sub
        End If
        For Counter = 0 To MCQuizObj.Count - 1
            ' Line feeds are replaced with spaces so each question stays within one entry of the
            ' list.
            ModQuestion = Replace(MCQuizObj.Question(Counter), Chr(10), " ") 'replace all linebreaks with a space

            ' Each entry is the number, a "|;" separator, the trimmed text and a "*|*" terminator.
            ' Str gives positive numbers a leading space, so questions "What?" and "Why" give "
            ' 1|;What?*|* 2|;Why*|*".
            str1 = MakeUp + Str(Counter + 1) & "|;" & Trim(ModQuestion) & "*|*"

            MakeUp = str1

        Next

        ' Any exception while writing the file or showing the finder dialog ends the handler with
        ' its message shown and no navigation.
        Try
            butPath = UserProjectsFolder
            FileBxht = butPath & "\tempques.txt"
            ' The list is written as one line to tempques.txt in UserProjectsFolder. A
            ' StreamWriter opened on a path replaces any earlier copy of the file.
            Dim temstr As New StreamWriter(FileBxht)
            temstr.WriteLine(str1)
            temstr.Close()
            ' SelectedQuestion and FeedBack are cleared so that only a choice made in
            ' QuestionFinder leads to navigation.
            SelectedQuestion = 0
            FeedBack = False

            AreYouSure = qFind.ShowDialog()
            If FeedBack Then 'user has selected a question and clicked on Goto
                FeedBack = False
                ' The finder's selection is zero-based and GoToSelectedQuestion takes a one-based
                ' number, so picking the first entry moves to question 1.
                SelectedQuestion += 1
                CarryOn = GoToSelectedQuestion(SelectedQuestion)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
