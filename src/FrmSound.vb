Imports System.IO

Partial Public Class FrmSound
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The quiz stores each sound as a path relative to UserProjectsFolder, e.g.
    ''' "Resources\Sounds\gong.wav". An empty value means no sound.
    ''' </summary>
    Private Const SoundFolder As String = "Resources\Sounds\"
    Private Const NoSound As String = "none"

    Private Sub FrmSound_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = My.Settings.frmSoundLocation

        ComboBox1.Items.Add(NoSound)
        ComboBox2.Items.Add(NoSound)
        ' The WAV files are the ones the first-run set-up writes (mdlFileAccess.MySoundFiles).
        Try
            For Each SoundFile As String In Directory.GetFiles(UserProjectsFolder & "\" & SoundFolder, "*.wav")
                ComboBox1.Items.Add(Path.GetFileName(SoundFile))
                ComboBox2.Items.Add(Path.GetFileName(SoundFile))
            Next
        Catch
        End Try

        ShowSound(ComboBox1, MCQuizObj.SoundOne)
        ShowSound(ComboBox2, MCQuizObj.SoundTwo)
    End Sub

    Private Sub ShowSound(ByVal Box As ComboBox, ByVal Sound As String)
        Dim Index As Integer = -1
        If Sound <> "" Then Index = Box.FindStringExact(Path.GetFileName(Replace(Sound, "\", "/")))
        ' An empty value, "none" or a file that is no longer there shows as "none".
        If Index < 0 Then Index = 0
        Box.SelectedIndex = Index
    End Sub

    Private Function ChosenSound(ByVal Box As ComboBox) As String
        If Box.SelectedIndex <= 0 Then Return ""
        Return SoundFolder & Box.Text
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MCQuizObj.SoundOne = ChosenSound(ComboBox1)
        MCQuizObj.SoundTwo = ChosenSound(ComboBox2)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FrmSound_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.frmSoundLocation = Me.Location
        My.Settings.Save()
    End Sub
End Class
