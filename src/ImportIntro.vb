Partial Public Class ImportIntro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The import launcher. Button1 opens the RTF converter ImportWizard2, which builds a new quiz
    ''' (its Load sets FeedBack True, so the caller takes the new quiz title). Button2 opens the
    ''' table importer (Import2 inside Import1), which adds questions to the open quiz.
    ''' </summary>
    Private Sub ImportIntro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FeedBack = False
    End Sub

    Private Sub ImportIntro_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' When the author wants to save first, the caller saves the quiz and shows this dialog
        ' again with SaveBeforeImport still True, so the question is not asked twice.
        If SaveBeforeImport = False And MCQuizObj.m_QuizModifed = True And IsNothing(MCQuizObj.m_Question) = False Then
            Dim Dialog As New MessageForm
            Dialog.Label1.Text = "The present quiz has been changed." & vbLf & "Would you like to save it before the import?"
            Dialog.ShowDialog()
            Dialog = Nothing
            If FeedBack = True Then
                FeedBack = False
                SaveBeforeImport = True
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Wizard As New ImportWizard2
        Wizard.ShowDialog()
        Wizard = Nothing
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        FeedBack = False
        ' Import2 reads Import1.TextBox1, so the default instance is the one shown. It is
        ' disposed afterwards, so the next import starts with a fresh form.
        Import1.ShowDialog()
        Import1.Dispose()
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        FeedBack = False
        Me.Close()
    End Sub
End Class
