''' <summary>
''' Opens a new, non-modal MultipleChoiceQuizMaker window on each call; FunctionTwo does so only
''' when RegisteredUser is True, otherwise showing a new FormSecurity12 window.
''' </summary>
Public Class ControlForm

    Private Sub ControlForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Function FunctionOne() As Boolean
        Dim MyForm As New MultipleChoiceQuizMaker
        MyForm.Show()

    End Function

    Public Function FunctionTwo() As Boolean
        If RegisteredUser = True Then
            Dim MyForm As New MultipleChoiceQuizMaker
            MyForm.Show()
        Else
            Dim MyForm As New FormSecurity12
            MyForm.Show()
        End If

    End Function
End Class
