Partial Public Class FrmLogo
    Inherits System.Windows.Forms.Form

    ' One row per participant field, in the order clsMCQuiz.13/14 build the form. Each row has
    ' three radio buttons: required (Req... = 1), optional (2) and not asked (0).
    Private ReadOnly ReqSettings() As String = {"ReqName", "ReqCompany", "ReqDepartment", "ReqJobTitle", "ReqEmail", "ReqAddress", "ReqAge"}
    Private ReadOnly CaptionSettings() As String = {"dataName", "dataCompany", "dataDepartment", "dataJobTitle", "dataEmail", "dataAddress", "dataAge"}

    ' CheckBox2, CheckBox3, Button2 and Label9 are hidden by the only caller
    ' (MultipleChoiceQuizMaker.ViewAndFontMenus.vb); nothing in the code shows another use for them.

    Private Function Radios() As RadioButton()
        Return New RadioButton() {RadioButton1, RadioButton2, RadioButton3, RadioButton4, RadioButton5, RadioButton6, _
            RadioButton7, RadioButton8, RadioButton9, RadioButton10, RadioButton11, RadioButton12, _
            RadioButton13, RadioButton14, RadioButton15, RadioButton16, RadioButton17, RadioButton18, _
            RadioButton19, RadioButton20, RadioButton21}
    End Function

    Private Function Captions() As TextBox()
        Return New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7}
    End Function

    Private Sub FrmLogo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AllRadios() As RadioButton = Radios()
        ' Closing with the window's close box counts as Cancel.
        FeedBack = False
        For Field As Integer = 0 To 6
            Select Case CInt(My.Settings(ReqSettings(Field)))
                Case 1 : AllRadios(3 * Field).Checked = True
                Case 2 : AllRadios(3 * Field + 1).Checked = True
                Case Else : AllRadios(3 * Field + 2).Checked = True
            End Select
            Captions(Field).Text = My.Settings(CaptionSettings(Field))
        Next
        TextBox8.Text = My.Settings.LogoText
        ' RegStart 0 leaves the participant form out of the quiz page.
        CheckBox1.Checked = (My.Settings.RegStart <> 0)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim AllRadios() As RadioButton = Radios()
        For Field As Integer = 0 To 6
            If AllRadios(3 * Field).Checked Then
                My.Settings(ReqSettings(Field)) = 1
            ElseIf AllRadios(3 * Field + 1).Checked Then
                My.Settings(ReqSettings(Field)) = 2
            Else
                My.Settings(ReqSettings(Field)) = 0
            End If
            My.Settings(CaptionSettings(Field)) = Captions(Field).Text
        Next
        My.Settings.LogoText = TextBox8.Text
        ' A RegStart already set to another mode (2, 10) is kept while the box stays ticked.
        If CheckBox1.Checked = False Then
            My.Settings.RegStart = 0
        ElseIf My.Settings.RegStart = 0 Then
            My.Settings.RegStart = 1
        End If
        My.Settings.Save()
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
