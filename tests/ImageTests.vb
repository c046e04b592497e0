Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Pictures and media in a question: the image browser (MELSALINViewer), the size buttons and the
''' picture record of the main window, and a media player's Include.
''' </summary>
Public Class ImageTests

    Private Shared Function Picture(ByVal File As String, ByVal Width As Integer, ByVal Height As Integer, ByVal Format As ImageFormat) As String
        Using b As New Bitmap(Width, Height)
            ' Noise, so that a JPEG of this size is not squeezed under 100 KB.
            Dim r As New Random(1)
            For x As Integer = 0 To Width - 1 Step 2
                For y As Integer = 0 To Height - 1 Step 2
                    b.SetPixel(x, y, Color.FromArgb(r.Next(256), r.Next(256), r.Next(256)))
                Next
            Next
            b.Save(File, Format)
        End Using
        Return File
    End Function

    ''' <summary>Include in the image browser, with the given file selected.</summary>
    Private Shared Function Include(ByVal File As String) As MELSALINViewer
        Dim Viewer As New MELSALINViewer
        Viewer.Show()
        Viewer.Label1.Text = File
        Viewer.Button1.PerformClick()
        Return Viewer
    End Function

    <Fact>
    Public Sub ImageBrowserListsTheFoldersAndPicturesOfTheLastImagesFolder()
        Dim Folder As String = NewProjectsFolder() & "/pics"
        Directory.CreateDirectory(Folder & "/album")
        For Each Name As String In {"a.jpg", "b.GIF", "c.png", "d.txt", "e.jpeg", "f.bmp"}
            File.WriteAllText(Folder & "/" & Name, "x")
        Next
        Global.MC_Exam_Maker_Suite.My.MySettings.Default.ImagesInitialDir = Folder
        Dim Viewer As New MELSALINViewer
        Viewer.Show()
        Try
            Dim Names = Viewer.Browser1.ExpListItems.Select(Function(i) Path.GetFileName(i.CShItem.Path))
            Assert.Equal({"album", "a.jpg", "b.GIF", "e.jpeg", "f.bmp"}, Names)
        Finally
            Viewer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ImageBrowserStoresTheChosenPictureInTheImagesFolder()
        Dim Images As String = NewProjectsFolder() & "/Resources/Images/"
        Dim Source As String = Path.GetTempPath() & Guid.NewGuid().ToString("N")
        Directory.CreateDirectory(Source)

        ' A small picture is copied as it is.
        Dim Viewer As MELSALINViewer = Include(Picture(Source & "/small.gif", 40, 20, ImageFormat.Gif))
        Assert.Equal(DialogResult.OK, Viewer.DialogResult)
        Assert.Equal(Images & "small.gif", Viewer.SelectedThumbnail.Replace("\", "/"))
        Assert.True(File.Exists(Images & "small.gif"))

        ' A JPEG of 100 KB or more is scaled to 800 on its long side.
        Viewer = Include(Picture(Source & "/photo.jpg", 1000, 500, ImageFormat.Jpeg))
        Assert.True(New FileInfo(Source & "/photo.jpg").Length >= 102400)
        Using Stored As Image = Image.FromFile(Images & "photo.jpg")
            Assert.Equal(New Size(800, 400), Stored.Size)
        End Using

        ' A BMP of 100 KB or more is stored as a JPEG.
        Viewer = Include(Picture(Source & "/big.bmp", 300, 200, ImageFormat.Bmp))
        Assert.Equal(Images & "big.jpeg", Viewer.SelectedThumbnail)
        Using Stored As Image = Image.FromFile(Images & "big.jpeg")
            Assert.Equal(ImageFormat.Jpeg.Guid, Stored.RawFormat.Guid)
        End Using
    End Sub

    Private Shared Sub SetPicture(ByVal Main As MultipleChoiceQuizMaker, ByVal File As String)
        GetType(MultipleChoiceQuizMaker).GetField("CurrentPicture", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, File)
    End Sub

    Private Shared Sub Click(ByVal Control As Control, ByVal Times As Integer)
        Dim OnClick As MethodInfo = GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        For i As Integer = 1 To Times
            OnClick.Invoke(Control, {EventArgs.Empty})
        Next
    End Sub

    <Fact>
    Public Sub SizeButtonsChangeThePreviewByTenUpToTheSmallScreenLimit()
        Dim File As String = Picture(NewProjectsFolder() & "/p.png", 200, 100, ImageFormat.Png)
        Dim Main As New MultipleChoiceQuizMaker
        Try
            Main.pbPreview.Size = New Size(100, 75)
            ' Without a picture the buttons do nothing.
            Click(Main.btnIncreaseWidth, 1)
            Assert.Equal(New Size(100, 75), Main.pbPreview.Size)

            SetPicture(Main, File)
            Click(Main.btnIncreaseHeight, 6)
            Click(Main.btnIncreaseWidth, 13)
            Click(Main.btnReduceWidth, 1)
            ' Screens up to 600 high stop the growth at 124 high and 218 wide.
            If Screen.PrimaryScreen.Bounds.Height < 601 Then
                Assert.Equal(New Size(200, 115), Main.pbPreview.Size)
            Else
                Assert.Equal(New Size(220, 135), Main.pbPreview.Size)
            End If
            ' The preview shows the whole picture, stretched into the box.
            Assert.Equal(New Size(200, 100), Main.pbPreview.Image.Size)
        Finally
            Main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub MediaIncludeLeavesAStillOfTheCopiedFileAsTheQuestionPicture()
        Dim Images As String = NewProjectsFolder() & "/Resources/Images/"
        ResourcesManager = New System.Resources.ResourceManager("MC_Exam_Maker_Suite.Resources", GetType(mdlGlobals).Assembly)
        Dim Source As String = Path.GetTempPath() & Guid.NewGuid().ToString("N")
        Directory.CreateDirectory(Source)
        ' The file was copied before: Include keeps that copy (a new copy ends in a message box).
        For Each Name As String In {"my clip's.wmv", "clip"}
            File.WriteAllText(Source & "/" & Name, "video")
            File.WriteAllText(Images & Name.Replace(" ", "_").Replace("'", ""), "video")
        Next

        MEDFileName = Source & "/my clip's.wmv"
        MEDIncluded = False
        Dim Player As New NewMediaForm
        Player.Show()
        Player.Button1.PerformClick()
        Assert.True(MEDIncluded)
        Assert.Equal(Images & "my_clips.wmv.jpg", MEDFileName)
        Using Still As Image = Image.FromFile(MEDFileName)
            Assert.Equal(ImageFormat.Jpeg.Guid, Still.RawFormat.Guid)
        End Using

        ' A file name without a dot.
        MEDFileName = Source & "/clip"
        MEDIncluded = False
        Player = New NewMediaForm
        Player.Show()
        Player.Button1.PerformClick()
        Assert.True(MEDIncluded)
        Assert.True(File.Exists(MEDFileName))
    End Sub

End Class
