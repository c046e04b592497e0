Partial Public Class MultipleChoiceQuizMaker
    Inherits BaseForm

    ''' <summary>
    ''' Insert image: the image browser stores the chosen picture in Resources\Images and hands back
    ''' the stored path, which becomes the picture of the current question.
    ''' </summary>
    Public Overrides Sub AddImageToQuestionButton()
        Dim Viewer As New MELSALINViewer
        Dim Img As Image
        Dim Pic As clsMCQuiz.structPicture

        If Viewer.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The folder the picture was chosen from is where the browser opens next time.
        My.Settings.ImagesInitialDir = My.Computer.FileSystem.GetParentPath(Viewer.Label1.Text)
        My.Settings.Save()
        CurrentPicture = Viewer.SelectedThumbnail

        Img = GetImageFromFile(CurrentPicture)
        ImageMaxWidth = Img.Width
        ImageMaxHeight = Img.Height
        OriginalImageSize.Checked = False
        ' The same start size as a media still, on both kinds of screen.
        If Screen.PrimaryScreen.Bounds.Height < 601 Then
            pbMain.Width = 215
            pbMain.Height = 121
        Else
            pbMain.Width = 268
            pbMain.Height = 174
        End If
        pbPreview.Width = 100
        pbPreview.Height = 75
        pbPreview.Image = Img
        If MCQuizObj.ImageBorder = True Then pbPreview.BorderStyle = BorderStyle.FixedSingle

        ' The retain-size checkbox is offered once either side exceeds 174 high or 268 wide.
        OriginalImageSize.Visible = ImageMaxHeight > 174 Or ImageMaxWidth > 268
        OriginalImageSize.Text = "Retain original image size in quiz? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
        If LangChoiceInterface = "de" Then
            OriginalImageSize.Text = "Originalbildgrösse in dem Quiz ...? (" & Trim(Str(ImageMaxWidth)) & " x" & Trim(Str(ImageMaxHeight)) & ")"
        End If
        PanelHide.Visible = False

        Pic.Path = CurrentPicture
        Pic.Width = pbPreview.Width
        Pic.Height = pbPreview.Height
        If MCQuizObj.ImageBorder = True Then Pic.Border = 1
        Pic.Alignment = MCQuizObj.ImageAlignment
        MCQuizObj.Image(m_CurrentQuestion - 1) = Pic
    End Sub

End Class
