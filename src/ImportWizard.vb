' Lets the user load an RTF or plain-text file into a rich text box and build multiple-choice
' questions by selecting text and pressing buttons, each marked span getting its own background
' color. Marking a question appends one slot to every parallel array on MCQuizObj and to the
' shared QuestionExplanation, MultiAnswers and AnsTips arrays, so one index addresses all data of
' that question; answers then go into the newest question's slot. Clicks must follow an order: a
' question before its answers, and at least one answer before the next question. The question
' bound taken at load lets Cancel cut every array back to it, and Catcher2 tracks progress as 0 on
' load, 1 after a question and 2 after cancelling.
Imports System.IO

Public Class ImportWizard

    ''' <summary>
    ''' Becomes True once a question has been marked; the answer and correct-answer buttons refuse
    ''' to work until then.
    ''' </summary>
    Dim QuestionAdded As Boolean = False
    ''' <summary>
    ''' Slot for the next answer of the current question, reset to 0 after each question; starting
    ''' at 1 lets the first question pass the "at least one answer" check, which tests for 0.
    ''' </summary>
    Dim AnswerAdded As Integer = 1
    ''' <summary>
    ''' Upper bound of m_Question when the form loaded (0 if there were no questions); cancelling
    ''' truncates every question array to this bound.
    ''' </summary>
    Dim BackupStatus As Integer = 0
    Dim UndoAction As Integer = 0
    Dim LastSelection As String = ""

    Dim ImportQuestion(1, 0) As String
    Dim ImportAnswer(7, 0) As String
    Dim ImportCorrect(0) As String

    ''' <summary>
    ''' Loads a user-chosen quiz file into QuizTextBox and remembers its folder in My.Settings for
    ''' the next browse.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click

        Dim ofd As OpenFileDialog
        ofd = New OpenFileDialog

        If LangChoiceInterface = "de" Then
            ofd.Title = "Datei auswählen"
        Else
            ofd.Title = "Choose quiz file"
        End If
        ofd.Multiselect = False
        ' Earlier text and its highlight marks are discarded before the dialog opens, even if the
        ' user then cancels.
        QuizTextBox.Text = ""

        If LangChoiceInterface = "de" Then
            ofd.Title = "Datei auswählen"
        Else
            ofd.Title = "Choose quiz file"
        End If
        ofd.Multiselect = False

        Try
            ' The remembered folder is used only if it still exists; a missing folder or an error
            ' in the check falls back to UserProjectsFolder.
            If My.Computer.FileSystem.DirectoryExists(My.Settings.QuizImportInitialDir) = False Then
                ofd.InitialDirectory = UserProjectsFolder
            Else
                ofd.InitialDirectory = My.Settings.QuizImportInitialDir
            End If
        Catch
            ofd.InitialDirectory = UserProjectsFolder
        End Try
        Try
            ofd.DefaultExt = "*.rtf"
            ofd.Filter = "RTF FILES|*.rtf|TXT FILES|*.txt"
            If (ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK And _
            ofd.FileName.Length > 0) Then
                ' Only a ".rtf" extension, in any letter case, loads as rich text; a .txt or any
                ' other file is read as plain text without formatting.
                If Path.GetExtension(ofd.FileName).ToLower = ".rtf" Then
                    QuizTextBox.LoadFile(ofd.FileName, RichTextBoxStreamType.RichText)
                Else
                    QuizTextBox.LoadFile(ofd.FileName, RichTextBoxStreamType.PlainText)
                End If
                InstructionLabel.Visible = True
            Else
                ' Leaving here on Cancel skips the settings update below, so the remembered folder
                ' stays unchanged.
                Exit Sub
            End If
        Catch ex As Exception
            If LangChoiceInterface = "de" Then
                MsgBox("Ein Fehler beim Importieren des ausgewählten Bildes ist aufgetreten. " + vbNewLine + "Bitte suchen Sie ein andere Datei aus." + vbNewLine + vbNewLine + "Die Fehlermeldung lautet:" + vbNewLine + ex.Message, MsgBoxStyle.OkOnly, "Fehler bei Eröffnung der Datei")
            Else
                MsgBox("There was an error opening the selected file. " + vbNewLine + "Please choose a different file for your quiz import." + vbNewLine + vbNewLine + "The error description is:" + vbNewLine + ex.Message, MsgBoxStyle.OkOnly, "Error opening quiz file")
            End If
        End Try
        ' Reached after a successful load and also after a failed one, since the Catch falls
        ' through; the chosen file's folder becomes the next start folder.
        My.Settings.QuizImportInitialDir = My.Computer.FileSystem.GetParentPath(ofd.FileName)
        My.Settings.Save()
    End Sub


    Private Sub ImportWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Catcher2 = 0 marks that nothing has been imported yet in this session.
        Catcher2 = 0

        If IsNothing(MCQuizObj.m_Question) = True Then
            BackupStatus = 0
        Else
            ' Only the bound is kept, not the data; with five questions this is 4.
            BackupStatus = UBound(MCQuizObj.m_Question)
        End If

    End Sub

    ''' <summary>
    ''' Same steps as AnswerAddedButton_Click, but the answer is also recorded as the correct one
    ''' and highlighted cyan.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CorrectAnswerButton.Click

        If QuizTextBox.SelectedText = "" Then Exit Sub
        ' Slots 0 to 4 hold five answers per question; a sixth is refused.
        If AnswerAdded > 4 Then
            MsgBox("Maximum number of answers already imported!")
            Exit Sub
        End If
        If QuestionAdded = False Then
            MsgBox("Please first import a new question!")
            Exit Sub
        End If
        Try
            ' UBound(m_Answers) is the slot the newest question appended, so the answer lands
            ' there; if the assignment throws, AnswerAdded is not advanced and the next answer
            ' uses the same slot.
            MCQuizObj.Answers(UBound(MCQuizObj.m_Answers), AnswerAdded) = QuizTextBox.SelectedText
            AnswerAdded = AnswerAdded + 1
            QuizTextBox.SelectionBackColor = Color.Cyan
            ' Stored after the increment, so the correct answer is 1-based: an answer put into
            ' slot 0 is recorded as 1, slot 2 as 3. A later click overrides an earlier one.
            MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_CorrectAnswer)) = AnswerAdded
        Catch
            MsgBox("This answer could not be imported.")
        End Try

    End Sub

    ''' <summary>
    ''' On a double-click, widens the selection to the whole line holding the caret, so a question
    ''' or answer line can be picked in one gesture before pressing a button.
    ''' </summary>
    Private Sub QuizTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles QuizTextBox.MouseDoubleClick
        Dim iLineNumber As Integer
        Try
            With QuizTextBox ' rich text box with multi lines
                iLineNumber = .GetLineFromCharIndex(.SelectionStart)
                ' Guards a computed line past the last one, e.g. when the caret sits at the very
                ' end of the text.
                If iLineNumber > UBound(QuizTextBox.Lines) Then Exit Sub
                If iLineNumber > -1 Then
                    .Select(.GetFirstCharIndexFromLine(iLineNumber), _
                            .Lines(iLineNumber).Length)
                End If
            End With
        Catch
            ' On failure the computed line number is shown instead.
            MsgBox(QuizTextBox.GetLineFromCharIndex(QuizTextBox.SelectionStart).ToString)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Stores the selected text as a new question, grows every per-question array by one with
    ''' default values, and highlights the text light green.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuestionAddedButton.Click
        Dim txt1 As String = ""
        Dim AVal As Integer, QVal As Integer

        txt1 = QuizTextBox.SelectedText
        If txt1 = "" Then Exit Sub

        ' Refused only when a question was already added and no answer followed it; the initial
        ' value 1 of AnswerAdded lets the first question through.
        If AnswerAdded = 0 Then
            MsgBox("Please give at least one answer for the present question!")
            Exit Sub
        End If

        QVal = 0

        Try
            If txt1 IsNot Nothing Then
                ' Each parallel array is created on the first question and otherwise grown by one,
                ' so the new question's index is the same in all of them.
                If IsNothing(MCQuizObj.m_Question) = True Then
                    ReDim MCQuizObj.m_Question(0)
                Else
                    ReDim Preserve MCQuizObj.m_Question(UBound(MCQuizObj.m_Question) + 1)
                End If
                QVal = UBound(MCQuizObj.m_Question)
                MCQuizObj.m_Question(QVal) = txt1
                ' Catcher2 = 1 records that at least one question was imported.
                Catcher2 = 1
            End If
            If IsNothing(MCQuizObj.m_Answers) = True Then
                ReDim MCQuizObj.m_Answers(0)
            Else
                ReDim Preserve MCQuizObj.m_Answers(UBound(MCQuizObj.m_Answers) + 1)
            End If

            ' Builds a fresh two-entry answer array with "?" placeholders: m_AnswerObj is Nothing
            ' on entry because it is cleared below, so the first pass creates index 0 and the
            ' second grows it to index 1.
            For AVal = 0 To 1
                If IsNothing(MCQuizObj.m_AnswerObj) = True Then
                    ReDim MCQuizObj.m_AnswerObj(0)
                    MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj)).Answer = "?"
                Else
                    ReDim Preserve MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj) + 1)
                    MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj)).Answer = "?"
                End If
            Next
            If IsNothing(MCQuizObj.m_AnswerObj) = False Then
                ' The new question's answer slot refers to this array; clearing m_AnswerObj next
                ' makes the following question build its own array instead of extending this one.
                MCQuizObj.m_Answers(UBound(MCQuizObj.m_Answers)) = MCQuizObj.m_AnswerObj
            End If

            MCQuizObj.m_AnswerObj = Nothing
            ' These two arrays are kept one element longer than m_Question: after the first
            ' question (UBound 0) they have indices 0 and 1.
            ReDim Preserve QuestionExplanation(UBound(MCQuizObj.m_Question) + 1)
            QuestionExplanation(UBound(QuestionExplanation)) = ""
            ReDim Preserve MultiAnswers(UBound(MCQuizObj.m_Question) + 1)

            ' When m_Question has just one element, AnsTips is recreated from scratch, dropping
            ' earlier content, with rows 1 to 6 of column 0 blank.
            If MCQuizObj.m_Question.Length = 1 Then
                ReDim AnsTips(7, 0)
                AnsTips(1, 0) = ""
                AnsTips(2, 0) = ""
                AnsTips(3, 0) = ""
                AnsTips(4, 0) = ""
                AnsTips(5, 0) = ""
                AnsTips(6, 0) = ""
            End If
            ' Preserve can only change the last dimension, so rows stay 0 to 7 and columns grow to
            ' m_Question.Length; for the third question that is columns 0 to 3, and column 2, the
            ' new question's, gets rows 0 to 6 blanked below.
            ReDim Preserve AnsTips(7, MCQuizObj.m_Question.Length)
            AnsTips(0, UBound(MCQuizObj.m_Question)) = ""
            AnsTips(1, UBound(MCQuizObj.m_Question)) = ""
            AnsTips(2, UBound(MCQuizObj.m_Question)) = ""
            AnsTips(3, UBound(MCQuizObj.m_Question)) = ""
            AnsTips(4, UBound(MCQuizObj.m_Question)) = ""
            AnsTips(5, UBound(MCQuizObj.m_Question)) = ""
            AnsTips(6, UBound(MCQuizObj.m_Question)) = ""

            ' Defaults for the new question: correct answer 1, not critical, no written answer,
            ' empty hint and image path "none"; the correct-answer button later overwrites the
            ' first.
            If IsNothing(MCQuizObj.m_CorrectAnswer) = True Then
                ReDim MCQuizObj.m_CorrectAnswer(0)
                MCQuizObj.m_CorrectAnswer(0) = 1
            Else
                ReDim Preserve MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_CorrectAnswer) + 1)
                MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_CorrectAnswer)) = 1
            End If

            If IsNothing(MCQuizObj.m_Critical) = True Then
                ReDim MCQuizObj.m_Critical(0)
                MCQuizObj.m_Critical(0) = 0
            Else
                ReDim Preserve MCQuizObj.m_Critical(UBound(MCQuizObj.m_Critical) + 1)
                MCQuizObj.m_Critical(UBound(MCQuizObj.m_Critical)) = 0
            End If

            If IsNothing(MCQuizObj.m_WrittenAnswer) = True Then
                ReDim MCQuizObj.m_WrittenAnswer(0)
                MCQuizObj.m_WrittenAnswer(0) = False
            Else
                ReDim Preserve MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_WrittenAnswer) + 1)
                MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_WrittenAnswer)) = False
            End If

            If IsNothing(MCQuizObj.m_Hints) = True Then
                ReDim MCQuizObj.m_Hints(0)
                MCQuizObj.m_Hints(0) = ""
            Else
                ReDim Preserve MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints) + 1)
                MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints)) = ""
            End If

            If IsNothing(MCQuizObj.m_Images) = True Then
                ReDim MCQuizObj.m_Images(0)
                MCQuizObj.m_Images(0).Path = "none"
            Else
                ReDim Preserve MCQuizObj.m_Images(UBound(MCQuizObj.m_Images) + 1)
                MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Path = "none"
            End If

            QuizTextBox.SelectionBackColor = Color.LightGreen
            QuestionAdded = True
            ' Following answers start at slot 0, and the next question is refused until one is
            ' given.
            AnswerAdded = 0

            ' Shows the 1-based question number; Str puts a leading space before positive numbers,
            ' which Trim removes, so UBound 2 gives "3".
            InstructionLabel.Text = "Please select the answers for question: " + Trim(Str(UBound(MCQuizObj.m_Question) + 1))
        Catch
            MsgBox("Unable to import this question")
        End Try

    End Sub

    ''' <summary>
    ''' Stores the selection as the next answer of the newest question and marks it light blue;
    ''' unlike the correct-answer button it leaves m_CorrectAnswer as it is.
    ''' </summary>
    Private Sub AnswerAddedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnswerAddedButton.Click

        If QuizTextBox.SelectedText = "" Then Exit Sub
        If AnswerAdded > 4 Then
            MsgBox("Maximum number of answers already imported!")
            Exit Sub
        End If
        If QuestionAdded = False Then
            MsgBox("Please first import a new question!")
            Exit Sub
        End If
        Try
            MCQuizObj.Answers(UBound(MCQuizObj.m_Answers), AnswerAdded) = QuizTextBox.SelectedText
            AnswerAdded = AnswerAdded + 1
            QuizTextBox.SelectionBackColor = Color.LightBlue
        Catch
            MsgBox("This answer could not be imported.")
        End Try

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim result As MsgBoxResult

        ' 32 + 4 is the question icon with Yes and No buttons.
        result = MsgBox("Do you really want to cancel the import procedure?", 32 + 4, "Confirmation")

        If result = MsgBoxResult.Yes Then

            If Catcher <> 1 Then ' second generation exam used

                ' Each array is cut to upper bound BackupStatus, dropping what this session
                ' appended; an array that is Nothing is created with one element instead.
                If IsNothing(MCQuizObj.m_Question) = True Then
                    ReDim MCQuizObj.m_Question(0)
                Else
                    ReDim Preserve MCQuizObj.m_Question(BackupStatus)
                End If
                If IsNothing(MCQuizObj.m_Answers) = True Then
                    ReDim MCQuizObj.m_Answers(0)
                Else
                    ReDim Preserve MCQuizObj.m_Answers(BackupStatus)
                End If
                ReDim Preserve QuestionExplanation(BackupStatus)
                ReDim Preserve MultiAnswers(BackupStatus)
                ' AnsTips keeps its eight rows; only columns past BackupStatus are dropped.
                ReDim Preserve AnsTips(7, BackupStatus)
                If IsNothing(MCQuizObj.m_CorrectAnswer) = True Then
                    ReDim MCQuizObj.m_CorrectAnswer(0)
                Else
                    ReDim Preserve MCQuizObj.m_CorrectAnswer(BackupStatus)
                End If
                If IsNothing(MCQuizObj.m_Critical) = True Then
                    ReDim MCQuizObj.m_Critical(0)
                Else
                    ReDim Preserve MCQuizObj.m_Critical(BackupStatus)
                End If
                If IsNothing(MCQuizObj.m_WrittenAnswer) = True Then
                    ReDim MCQuizObj.m_WrittenAnswer(0)
                Else
                    ReDim Preserve MCQuizObj.m_WrittenAnswer(BackupStatus)
                End If
                If IsNothing(MCQuizObj.m_Hints) = True Then
                    ReDim MCQuizObj.m_Hints(0)
                Else
                    ReDim Preserve MCQuizObj.m_Hints(BackupStatus)
                End If
                If IsNothing(MCQuizObj.m_Images) = True Then
                    ReDim MCQuizObj.m_Images(0)
                Else
                    ReDim Preserve MCQuizObj.m_Images(BackupStatus)
                End If

            Else
                ' No quiz was open on load: the quiz is emptied again.
                MCQuizObj.m_Question = Nothing
                MCQuizObj.m_Answers = Nothing
                MCQuizObj.m_CorrectAnswer = Nothing
                MCQuizObj.m_Critical = Nothing
                MCQuizObj.m_WrittenAnswer = Nothing
                MCQuizObj.m_Hints = Nothing
                MCQuizObj.m_Images = Nothing
            End If

            ' Catcher2 = 2 marks the import as cancelled before the form closes.
            Catcher2 = 2
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Turns the box's text into a tagged string: the first character's bold and italic choose the
    ''' outer Question and Answer tags, and each later change of bold or italic between characters
    ''' emits &lt;b&gt;, &lt;/b&gt;, &lt;i&gt; or &lt;/i&gt;. E.g. "Ab" with only A bold gives
    ''' "&lt;Question&gt;A&lt;/b&gt;b&lt;/Question&gt;".
    ''' </summary>
    Public Function ConvertToHTML(ByVal Box As RichTextBox) As String
        Dim SelBold As Boolean
        Dim SelItalic As Boolean
        Dim EndSelect As String
        Dim intIndex As Integer

        Dim strValue As String = ""
        Dim strColor As String

        If Box.Text.Length = 0 Then
            Return Nothing ' added to prevent false identification of bold font in some case - 24 Feb, 2011
        End If

        Dim lngStart As Long
        Dim lngEnd As Long
        Dim sFamily As String
        Dim nSize As Short
        lngStart = 0
        lngEnd = Box.TextLength

        ' Formatting is read by selecting one character at a time, so the box's visible selection
        ' changes while this runs.
        Box.Select(0, 1)
        strColor = Box.SelectionColor.ToKnownColor.ToString
        SelBold = Box.SelectionFont.Bold
        SelItalic = Box.SelectionFont.Italic
        sFamily = Box.SelectionFont.FontFamily.Name
        nSize = CShort(Box.SelectionFont.Size)

        ' A bold first character opens with <Question> and an italic one with <Answer>. Both can
        ' apply, and EndSelect closes them at the end.
        If SelBold = True Then
            strValue = strValue + "<Question>"
            EndSelect = "</Question>"
        End If
        If SelItalic = True Then
            strValue = strValue + "<Answer>"
            EndSelect = "</Answer>" + EndSelect
        End If

        strValue = strValue + Box.Text.Substring(0, 1)

        ' intIndex is 1-based for Mid, so the character selected at zero-based position intIndex -
        ' 1 is the same one Mid takes below.
        For intIndex = 2 To Box.Text.Length
            Box.Select(intIndex - 1, 1)

            ' Line breaks become a space and leave the tracked bold and italic state unchanged, so
            ' the next character is compared with the one before the break.
            If Box.SelectedText = vbLf Or Box.SelectedText = vbCr Then
                strValue = strValue + " "
            Else
                If Box.SelectionFont.Bold <> SelBold Then
                    If Box.SelectionFont.Bold = False Then
                        strValue = strValue + "</b>"
                    Else
                        strValue = strValue + "<b>"
                    End If
                End If
                If Box.SelectionFont.Italic <> SelItalic Then
                    If Box.SelectionFont.Italic = False Then
                        strValue = strValue + "</i>"
                    Else
                        strValue = strValue + "<i>"
                    End If
                End If

                strValue = strValue + Mid(Box.Text, intIndex, 1)

                strColor = Box.SelectionColor.ToKnownColor.ToString
                SelBold = Box.SelectionFont.Bold
                SelItalic = Box.SelectionFont.Italic
                sFamily = Box.SelectionFont.FontFamily.Name
                nSize = CShort(Box.SelectionFont.Size)
            End If
        Next
        If SelBold = True Then
            strValue = strValue + ""
        End If
        If SelItalic = True Then
            strValue = strValue + ""
        End If
        strValue = strValue + EndSelect
        ' Leaves the whole text selected, not the selection the box had before the call.
        Box.Select(CInt(lngStart), CInt(lngEnd))
        Return strValue

    End Function

    ''' <summary>
    ''' Closes the form without changing any quiz data.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Replaces each character of strText that occurs anywhere in strUnwanted with a space, keeping
    ''' the length; strText is ByRef, so the caller's variable changes too. E.g. "a,b;c" with ",;"
    ''' gives "a b c", and an empty strUnwanted changes nothing.
    ''' </summary>
    Public Function RemoveCharacters(ByRef strText As String, ByRef strUnwanted As String) As String

        Dim i As Integer
        Dim intTextLen As Integer

        intTextLen = Len(strText)

        For i = 1 To intTextLen
            Dim strTemp As String = Mid$(strText, i, 1)
            ' InStr returns the 1-based position or 0, and any non-zero position counts as True.
            If InStr(strUnwanted, strTemp) Then Mid$(strText, i, 1) = " "
        Next i

        Return strText

    End Function

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    End Sub

End Class
