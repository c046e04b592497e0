Partial Public Class ScreenEditForm1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The texts of the quiz page that the author may change: the captions and messages
    ''' Classic1Txt to Classic42Txt (MdlAnchorsandCleanUp.MakeSQClassicText*, clsMCQuiz.14) and
    ''' the pass and fail feedback messages. Each grid row is one setting: name and text.
    ''' </summary>
    Private Function SettingNames() As String()
        Dim Names As New List(Of String)
        For Number As Integer = 1 To 42
            Names.Add("Classic" & Number & "Txt")
        Next
        Names.Add("FeedbackMessage")
        Names.Add("FeedbackMessageSuccess")
        Return Names.ToArray
    End Function

    Private Sub ScreenEditForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each Name As String In SettingNames()
            DataGridView1.Rows.Add(Name, My.Settings(Name))
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DataGridView1.EndEdit()
        For Each Row As DataGridViewRow In DataGridView1.Rows
            If Row.Cells(1).Value Is Nothing Then
                My.Settings(Row.Cells(0).Value) = ""
            Else
                My.Settings(Row.Cells(0).Value) = Row.Cells(1).Value.ToString
            End If
        Next
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
