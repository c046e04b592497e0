' Lets the user pick a GIF, JPEG or BMP image in a file browser, places a copy of it in
' UserProjectsFolder\Resources\Images, puts the copy's path in SelectedThumbnail and closes with
' DialogResult OK. Selecting a list item writes its path into Label1. The Insert button reads that
' label, previews the image and hands off to GetImage, which copies the file unchanged, converts
' it to JPEG or scales and re-encodes it. The field img carries the bitmap from FromFile through
' Reduce to ToFile, so those three must run in that order. AbortScan lets ReduceTwo tell GetImage
' that the form is already closed.
Imports System.IO.Directory
Imports System.IO.Path
Imports System.IO.FileStream
Imports System.IO.File
Imports System.IO
Imports System.Windows.Forms.Application
Public Class MELSALINViewer
    ''' <summary>
    ''' Path of the chosen image, set just before the form closes with OK and cleared whenever the
    ''' browser list is refilled.
    ''' </summary>
    Public SelectedThumbnail As String
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    ''' <summary>
    ''' Set only by ReduceTwo after a successful conversion and close, so GetImage stops instead of
    ''' copying the same file again.
    ''' </summary>
    Dim AbortScan As Boolean = False

    ''' <summary>
    ''' Sets German captions when needed, limits the browser to image extensions and opens it at the
    ''' saved images folder, falling back to UserProjectsFolder when that folder no longer exists.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If LangChoiceInterface = "de" Then
            'Button 1 ist Einfügen
            Button1.Text = "Einfügen"
            ' Button2_Click toggles on these exact captions, so a change here needs the same
            ' change there.
            Button2.Text = "Bilder ansehen"
            Button3.Text = "Beenden"
        End If
        Me.Browser1.Filter = New String() {"jpg", "gif", "bmp", "jpeg"}

        ' The sub-folder column stays hidden but keeps custom grouping, so Browser1_Group still
        ' decides the groups for it.
        subFoldersColumn.Visible = False
        subFoldersColumn.CustomGrouping = True

        Dim tempDirectory As String
        tempDirectory = My.Settings.ImagesInitialDir

        If My.Computer.FileSystem.DirectoryExists(tempDirectory) = False Then
            tempDirectory = UserProjectsFolder
        End If

        Me.Browser1.Multiselect = False
        Me.Browser1.StartUpDirectory = ImageViewer.ExpTree.StartDir.MyPictures
        Me.Browser1.SelectedComboItem = New ImageViewer.ExpComboItem With {.Path = tempDirectory}
        Me.Browser1.View = ImageViewer.ExpListView.Details
        ' Fills the hidden column for the items that are already listed.
        SetColumnText()
    End Sub

    Private Sub Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim returnValue As DialogResult = Me.BrowseForFolder1.ShowDialog
        If returnValue = DialogResult.OK Then
            MessageBox.Show(Me.BrowseForFolder1.SelectedPath)
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ImageViewer.Sounds.Silent = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Restores the file dialog's saved state from Settings.txt next to the executable. If that
        ' file is missing or malformed, only the error is shown and the dialog still opens.
        Try
            Dim ds As New DataSet
            ds.ReadXml(Application.StartupPath & "\Settings.txt")
            OpenFileDialog1.LoadState(ds, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Dim result As DialogResult = Me.OpenFileDialog1.ShowDialog

        If result = DialogResult.OK Then
            MessageBox.Show(Me.OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub Language_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ExpList1_ItemsAdded(ByVal sender As Object, ByVal e As ImageViewer.ExpList.ExpListItemsAddedEventArgs)

    End Sub
    Private Sub AddFilesFromFolder(ByVal folder As ImageViewer.CShItem)


    End Sub
    ''' <summary>
    ''' Handles grouping by the sub-folder column only. Each item goes into one of two groups keyed
    ''' by header text, based on HasSubFolders. An existing group is reused, so regrouping adds no
    ''' duplicates.
    ''' </summary>
    Private Sub Browser1_Group(ByVal sender As Object, ByVal e As ImageViewer.ExpList.ExpListGroupEventArgs) Handles Browser1.Group

        If e.Column IsNot Me.subFoldersColumn Then Exit Sub

        Dim item As ImageViewer.ExpListItem
        For Each item In Me.Browser1.ExpListItems
            Dim groupHeader As String

            If item.CShItem.HasSubFolders Then
                groupHeader = "True (Custom Group)"
            Else
                groupHeader = "False (Custom Group)"
            End If

            If IsNothing(Me.Browser1.ExpListGroups.Item(groupHeader)) Then
                item.Group = Me.Browser1.ExpListGroups.Add(groupHeader, groupHeader)
            Else
                item.Group = Me.Browser1.ExpListGroups.Item(groupHeader)
            End If
        Next

    End Sub
    ''' <summary>
    ''' A new listing invalidates the previous choice, so Insert does nothing until an item is
    ''' selected again.
    ''' </summary>
    Private Sub Browser1_ItemsAdded(ByVal sender As Object, ByVal e As ImageViewer.ExpList.ExpListItemsAddedEventArgs) Handles Browser1.ItemsAdded
        SetColumnText()
        Label1.Text = ""
        SelectedThumbnail = ""
    End Sub
    ''' <summary>
    ''' Writes each item's HasSubFolders as "True" or "False" into the cell under the sub-folder
    ''' column. If that column is not in Browser1.Columns, IndexOf returns -1 and nothing is
    ''' written.
    ''' </summary>
    Private Sub SetColumnText()
        Dim item As ImageViewer.ExpListItem
        For Each item In Me.Browser1.ExpListItems
            Dim idx As Integer
            idx = Me.Browser1.Columns.IndexOf(Me.subFoldersColumn)

            If idx > -1 Then
                item.SubItems(idx).Text = item.CShItem.HasSubFolders
            End If

        Next
    End Sub
    Private Sub subFoldersColumn_ColumnAdded(ByVal sender As Object, ByVal e As System.EventArgs) Handles subFoldersColumn.ColumnAdded
        SetColumnText()
    End Sub

    Private Sub Style_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Browser1_SelectedFolderChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Browser1.SelectedFolderChanged
        SetColumnText()
    End Sub

    ''' <summary>
    ''' Multiselect is off, so item 0 is the whole selection, and Insert acts on its path. An empty
    ''' selection leaves the last path in Label1.
    ''' </summary>
    Private Sub Browser1_SelectedListIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Browser1.SelectedListIndexChanged
        If Me.Browser1.SelectedListItems.Count > 0 Then
            Label1.Text = Me.Browser1.SelectedListItems.Item(0).CShItem.Path
        End If
    End Sub

    ''' <summary>
    ''' The caption doubles as the view state. "View Images" switches to Tile and becomes "View
    ''' Details", and the German pair works the same way. The second block never matches an English
    ''' caption, so each click toggles only once.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.Button2.Text = "View Details" Then
            Me.Browser1.View = ImageViewer.ExpListView.Details
            Me.Button2.Text = "View Images"
        ElseIf Me.Button2.Text = "View Images" Then
            Me.Browser1.View = ImageViewer.ExpListView.Tile
            Me.Button2.Text = "View Details"
        End If

        If Me.Button2.Text = "Details" Then
            Me.Browser1.View = ImageViewer.ExpListView.Details
            Me.Button2.Text = "Bilder ansehen"
        ElseIf Me.Button2.Text = "Bilder ansehen" Then
            Me.Browser1.View = ImageViewer.ExpListView.Tile
            Me.Button2.Text = "Details"
        End If
    End Sub
    ''' <summary>
    ''' Shared by FromFile, Reduce and ToFile. It is Nothing after a load or write failure, which
    ''' GetImage checks before closing.
    ''' </summary>
    Dim img As Bitmap
    Dim imgFormat As System.Drawing.Imaging.ImageFormat

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.Label1.Text = "" Then
            Exit Sub
        End If
        ' The extension test looks for the text anywhere in the lower-cased path, not only at its
        ' end.
        If InStr(LCase(Me.Label1.Text), ".gif") = 0 And InStr(LCase(Me.Label1.Text), ".jpg") = 0 And InStr(LCase(Me.Label1.Text), ".jpeg") = 0 And InStr(LCase(Me.Label1.Text), ".bmp") = 0 Then
            Exit Sub
        End If
        ' The stream is closed before GetImageFromFile opens the same path.
        Dim fs As New System.IO.FileStream(Me.Label1.Text, IO.FileMode.Open, IO.FileAccess.Read)
        Me.SelectedThumbnail = Me.Label1.Text
        System.Windows.Forms.Application.DoEvents()
        Dim size As Integer
        Dim FileBytes() As Byte
        Dim info As System.IO.FileInfo
        info = My.Computer.FileSystem.GetFileInfo(Me.Label1.Text)
        size = info.Length
        size = size \ 1024
        If size = 0 Then size = 1

        ReDim FileBytes(fs.Length)
        fs.Read(FileBytes, 0, CInt(fs.Length))
        fs.Close()

        Try
            ' A decoding error only shows a message; GetImage still runs and works from the file
            ' on disk.
            img = mdlFileAccess.GetImageFromFile(Me.Label1.Text)
            Me.picPhoto.Image = img
        Catch ex As Exception
            MessageBox.Show("The error " & ex.Message & " occurred. Please send an email report to support@helpdesk.example if you want to have this problem fixed.", "Error Occured")
        End Try
        GetImage()
    End Sub

    Private Function GetImage() As Boolean

        Dim filename As String
        Dim info As System.IO.FileInfo
        Try
            info = My.Computer.FileSystem.GetFileInfo(Me.Label1.Text)
        Catch
        End Try
        Dim length As Integer = info.Length
        ' Example: a 50,000-byte JPEG, or a GIF or BMP of any size, takes this copy branch. A JPEG
        ' of 102,400 bytes or more skips it and goes to Reduce. Within the branch, a GIF or BMP
        ' over 102,400 bytes is first converted to JPEG by ReduceTwo.
        If length < 102400 Or InStr(LCase(Me.Label1.Text), ".gif") > 0 Or InStr(LCase(Me.Label1.Text), ".bmp") > 0 Then

            If length > 102400 Then
                ReduceTwo(0.6)
            End If

            ' If ReduceTwo failed, AbortScan is still False and the file falls through to the
            ' plain copy below.
            If AbortScan Then Exit Function
            ' A file already in the project's images folder is returned as it is, without copying.
            If InStr(LCase(Me.Label1.Text), "my quizzes\resources\images\") Then
                Me.SelectedThumbnail = Me.Label1.Text
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Exit Function

            End If
            If InStr(LCase(Me.Label1.Text), ".gif") > 0 Then
                filename = GetFileNameWithoutExtension(Me.Label1.Text)
                Dim filename2 As String
                filename2 = UserProjectsFolder & "\Resources\Images\" & filename & ".gif"
                ' An existing file of the same name is kept, not overwritten, so two different
                ' images with one name both resolve to the first copy.
                If My.Computer.FileSystem.FileExists(filename2) = False Then
                    My.Computer.FileSystem.CopyFile(Me.Label1.Text, filename2, True)
                End If

                Me.SelectedThumbnail = filename2
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Exit Function
            End If
            If InStr(LCase(Me.Label1.Text), ".bmp") > 0 Then
                filename = GetFileNameWithoutExtension(Me.Label1.Text)
                Dim filename2 As String
                filename2 = UserProjectsFolder & "\Resources\Images\" & filename & ".bmp"
                If My.Computer.FileSystem.FileExists(filename2) = False Then
                    My.Computer.FileSystem.CopyFile(Me.Label1.Text, filename2, True)
                End If

                Me.SelectedThumbnail = filename2
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Exit Function
            End If
            If InStr(LCase(Me.Label1.Text), ".jpg") > 0 Or InStr(LCase(Me.Label1.Text), ".jpeg") > 0 Then
                filename = GetFileNameWithoutExtension(Me.Label1.Text)
                Dim filename2 As String
                ' Both .jpg and .jpeg sources are stored with a .jpg extension.
                filename2 = UserProjectsFolder & "\Resources\Images\" & filename & ".jpg"
                If My.Computer.FileSystem.FileExists(filename2) = False Then
                    My.Computer.FileSystem.CopyFile(Me.Label1.Text, filename2, True)
                End If

                Me.SelectedThumbnail = filename2
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Exit Function
            End If

        End If

        ' Only JPEGs of 102,400 bytes or more reach this point; they are scaled to 800 pixels on
        ' the longer side and re-encoded.
        Reduce(0.6)
        If img Is Nothing Then Exit Function
        System.Windows.Forms.Application.DoEvents()
        filename = My.Computer.FileSystem.GetName(Me.Label1.Text)
        If InStr(LCase(Me.Label1.Text), "my quizzes\resources\images\") Then
            ' Stops a scaled copy from replacing its own source in the images folder, so
            ' "photo.jpg" becomes "photo-mini.jpg". Every dot is replaced, so "a.b.jpg" becomes
            ' "a-mini.b-mini.jpg".
            filename = filename.Replace(".", "-mini.")
        End If
        ToFile(UserProjectsFolder & "\Resources\Images\" & filename)
        ' ToFile sets img to Nothing when the write fails, so the form then stays open.
        If img Is Nothing Then Exit Function
        Me.SelectedThumbnail = UserProjectsFolder & "\Resources\Images\" & filename
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Function
    ''' <summary>
    ''' Loads Label1's file into img and replaces it with a copy whose longer side is 800 pixels,
    ''' keeping the aspect ratio with the shorter side at least 50. Images smaller than 800 pixels
    ''' are scaled up as well.
    ''' </summary>
    Private Sub Reduce(ByVal factor As Double)

        Dim shortName As String
        Dim filename As String

        filename = ""
        filename = Me.Label1.Text
        shortName = filename.Substring(filename.LastIndexOf("\") + 1)
        Me.LblName.Text = shortName
        FromFile(filename)
        If img Is Nothing Then Exit Sub
        Dim orientation As String
        Dim factor1 As Integer
        Dim factor2 As Integer

        'If Image is Landscape
        If img.Width >= img.Height Then

            ' A square image counts as landscape. A 1600x1200 image gives a widthRatio of 0.5 and
            ' a height of 600, so it becomes 800x600. A 4000x100 strip would give a height of 20,
            ' which is raised to 50.
            orientation = "Landscape"

            factor2 = 800
            Dim widthRatio As Single
            widthRatio = CSng(factor2 / img.Width)

            factor1 = CInt(widthRatio * img.Height)
            If factor1 < 50 Then
                factor1 = 50
            End If


        Else
            'If Image is Portrait
            orientation = "Portrait"

            ' A 1000x2000 image gives a heightRatio of 0.4 and a width of 400, so it becomes
            ' 400x800.
            factor1 = 800
            Dim heightRatio As Single

            heightRatio = CSng(factor1 / img.Height)
            factor2 = CInt(heightRatio * img.Width)
            If factor2 < 50 Then
                factor2 = 50
            End If

        End If
        ' Size takes width first, so factor2 is the width and factor1 the height in both branches.
        img = New Bitmap(img, New Size(factor2, factor1))

        Me.picPhoto.Image = img
        Dim ms As New System.IO.MemoryStream
        If InStr(LCase(Me.Label1.Text), "bmp") > 0 Then
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
        Else
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        Dim Totalfilesize As String
        Totalfilesize = (ms.Length \ 1024).ToString & "Kb "

    End Sub
    ''' <summary>
    ''' Loads the file into img and the preview. On failure img becomes Nothing after the message,
    ''' which Reduce and GetImage both check.
    ''' </summary>
    Private Sub FromFile(ByVal filename As String)
        Dim fs As New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
        Dim size As Integer
        Dim FileBytes() As Byte
        Dim info As System.IO.FileInfo
        info = My.Computer.FileSystem.GetFileInfo(filename)
        size = info.Length
        size = size \ 1024
        If size = 0 Then size = 1

        ReDim FileBytes(fs.Length)
        fs.Read(FileBytes, 0, CInt(fs.Length))
        fs.Close()

        Try
            img = mdlFileAccess.GetImageFromFile(filename)
            Me.picPhoto.Image = img
        Catch ex As Exception
            img = Nothing
            MessageBox.Show("The error " & ex.Message & " occurred. Please send an email report to support@helpdesk.example if you want to have this problem fixed.", "Error Occurred")
        End Try
    End Sub
    ''' <summary>
    ''' The encoder is chosen by a substring of the target name: "jpg" or "jpeg" gives JPEG and
    ''' "bmp" gives BMP. A GIF is not re-encoded; the original file is copied over the target, and
    ''' Label1 and SelectedThumbnail point at the copy.
    ''' </summary>
    Private Sub ToFile(ByVal filename As String)

        Dim bytes() As Byte
        Dim ms As New System.IO.MemoryStream

        If InStr(LCase(filename), "jpg") <> 0 Then
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        If InStr(LCase(filename), "jpeg") <> 0 Then
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        If InStr(LCase(filename), "bmp") <> 0 Then
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
        End If
        If InStr(LCase(filename), "gif") <> 0 Then
            My.Computer.FileSystem.CopyFile(Me.Label1.Text, filename, True)
            Me.SelectedThumbnail = filename
            Me.Label1.Text = filename
            Exit Sub
        End If

        ' The whole memory stream is written out with FileMode.Create, which replaces any existing
        ' file of that name.
        ReDim bytes(ms.Length - 1)
        ms.Position = 0
        ms.Read(bytes, 0, CInt(ms.Length))
        Try

            Dim fs As New System.IO.FileStream(filename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            fs.Write(bytes, 0, bytes.Length)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("The error " & ex.Message & " occurred.", "Error Occurred")
            ' Clearing img is how GetImage learns that the write failed.
            img = Nothing
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Converts Label1's file to a .jpeg of the same base name in the project images folder, shows
    ''' a preview and closes the form with OK.
    ''' </summary>
    Private Sub ReduceTwo(ByVal factor As Double)

        ' The preview is a copy, so the source file is not held open. It stays shown in
        ' picPhoto.
        Dim previewImage As Image
        Using sourceImage As Image = Image.FromFile(Me.Label1.Text)
            previewImage = New Bitmap(sourceImage)
        End Using

        Me.picPhoto.Image = previewImage

        Try

            Dim Filename As String = UserProjectsFolder & "/Resources/Images/" & System.IO.Path.GetFileNameWithoutExtension(Me.Label1.Text) & ".jpeg"

            ConvertImage(Me.Label1.Text, System.Drawing.Imaging.ImageFormat.Jpeg, Filename)
            Me.SelectedThumbnail = Filename

            Me.DialogResult = DialogResult.OK
            Me.Browser1.Dispose()
            Me.Close()
            ' Set after Close so that GetImage, the caller, exits instead of going on to copy the
            ' file.
            AbortScan = True
        Catch ex As Exception

            MessageBox.Show("The error " & ex.Message & " occurred. Please send an email report to support@helpdesk.example if you want to have this bug fixed.", "Error Occurred")

            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Decodes Filename and saves it to NewFilename in DesiredFormat. Using releases the source
    ''' file, and any error goes to the caller, where ReduceTwo shows it.
    ''' </summary>
    Public Sub ConvertImage(ByVal Filename As String, ByVal DesiredFormat As System.Drawing.Imaging.ImageFormat, ByVal NewFilename As String)

        Try
            'Create image object
            Using ImageObject As System.Drawing.Image = System.Drawing.Image.FromFile(Filename)

                ImageObject.Save(NewFilename, DesiredFormat)
            End Using

        Catch ex As Exception
            'Rethrow any exceptions
            Throw ex
        End Try

    End Sub


End Class
