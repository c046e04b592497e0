' Turns a formatted rich-text quiz into quiz XML, saves it as a quiz file, and loads that file
' into the shared MCQuizObj and the module arrays QuestionExplanation, AnsTips and MultiAnswers.
' In the source, questions are bold, answers are italic, and a blank line ends the open item. The
' browse button loads an .rtf or .txt file into QuizTextBox, and the import button runs GetHtml
' over it and replaces the text with the resulting XML. The save button writes that XML to a
' .MCQuiz file and reads it back through OpenQuiz. Load empties the shared quiz data, and
' FormClosing reopens the quiz named in QuizRestoreName when no new file was saved. The Converting
' flag keeps the import and clear buttons idle while GetHtml yields to the message loop.
Imports System.IO
Imports System.Drawing.Color
Imports System.IO.Path
Imports System.IO.File
Imports System.Drawing.FontStyle
Imports System.Xml
Imports System.Text
Imports Scripting
Imports MC_Exam_Maker_Suite.mdlGlobals


''' <summary>
''' Form whose controls hold the quiz at each stage: QuizTextBox carries the source text and later
''' the generated XML, RichTextBox1 is scratch space for the formatting filter in GetHtml, and
''' RichTextBox2 holds the quiz title used for the XML and the proposed file name.
''' </summary>
Public Class ImportWizard2

    ''' <summary>
    ''' Set only by a successful save followed by a successful OpenQuiz; while it stays False,
    ''' closing the form reloads the quiz named in QuizRestoreName.
    ''' </summary>
    Private NewQuizFileCreated As Boolean = False
    ''' <summary>
    ''' True only while GetHtml runs from the import button. GetHtml calls Application.DoEvents for
    ''' every character, so clicks can be handled mid-conversion, and the import and clear handlers
    ''' return at once while this is set.
    ''' </summary>
    Private Converting As Boolean = False
    ''' <summary>
    ''' Path of the file loaded by the browse button, or empty after a cancelled browse; the import
    ''' button keeps its base name when proposing where to save the source as .rtf.
    ''' </summary>
    Private ImportedFileName As String
    Private _valid As Boolean
    Private ds As DataSet
    Private dc As DataColumn
    Private dr As DataRow
    ''' <summary>
    ''' Upper index the shared quiz arrays are sized or trimmed to. Load relies on its initial 0 to
    ''' give the arrays a single slot, and OpenQuiz sets it to -1 when no questions are held and to
    ''' UBound(MCQuizObj.m_Question) otherwise.
    ''' </summary>
    Private StartupSize As Integer = 0
    ''' <summary>
    ''' Read by OpenQuiz: while False, the arrays already held are reset or trimmed to StartupSize
    ''' before a file is read.
    ''' </summary>
    Private QuizModified As Boolean = False
    Private OriginalTitel As String = ""
    Private xm_TemplateVersion As String = "1.0"
    Private Const xm_Type As String = "MCQMQuiz"
    Private Const xm_QuizFileExtension As String = "MCQuiz"
    Private xm_QuizFileFilters As String
    Private Const xm_XMLPathSeperator As String = "/"
    Private Const xm_XMLQuizComment As String = "VelbeNor Multiple Choice Quiz File. Version "
    Private Const xm_XMLQuizStartElement As String = "Quiz"
    Private Const xm_XMLQuizAttributeString As String = "SavedOn"
    Private Const xm_XMLQuizElementQuizProperties As String = "QuizProperties"
    Private Const xm_XMLQuizElementQuizElemets As String = "QuizElements"
    Private Const xm_XMLQuizElementQuestionElement As String = "Question"
    Private Const xm_XMLQuizElementHintElement As String = "Hint"
    Private Const xm_XMLQuizElementImageElement As String = "ImageElement"
    Private Const xm_XMLQuizElementImagePropertyElement As String = "ImageProperty"
    Private Const xm_XMLQuizElementCorrectAnswerElement As String = "CorrectAnswer"
    Private Const xm_XMLQuizElementAnswerElement As String = "Answer"
    Private Const xm_XMLQuizElementWrittenAnswerElement As String = "WrittenAnswer"
    Private Const xm_XMLQuizElementCriticalElement As String = "Critical"
    Private Const xm_XMLType As String = "Type"
    Private Const xm_XMLTemplateVersion As String = "TemplateVersion"
    Private Const xm_XMLQuizTitle As String = "QuizTitle"
    Private Const xm_XMLQuizType As String = "QuizType"
    Private Const xm_XMLImageBorder As String = "ImageBorder"
    Private Const xm_XMLImageAlignment As String = "ImageAlignment"
    Public SavedFileToLocation As String
    Public ErrorObject As xstructError
    ''' <summary>
    ''' Holds the path last passed to OpenQuiz, which loads the XML from it.
    ''' </summary>
    Private xm_Filename As String = "Untitled.MCQuiz"
    Private xm_QuizTitle As String = "Untitled"
    Private _xml As String
    Private _schemaFile As String


    ''' <summary>
    ''' Lets the user pick an .rtf or .txt source, loads it into QuizTextBox in the matching stream
    ''' format, and proposes the file's base name as the quiz title in RichTextBox2. Cancelling
    ''' returns before the remembered folder changes. After a load error, the message is shown and
    ''' the folder of the chosen file is still remembered.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        ImportedFileName = ""
        ProgressBar1.Value = 0
        ProgressBar1.Refresh()

        'Let the user select the file

        Dim openFileDlg As New OpenFileDialog
        If LangChoiceInterface = "de" Then
            openFileDlg.Title = "Datei auswählen"
        Else
            openFileDlg.Title = "Choose quiz file"
        End If
        openFileDlg.Multiselect = False
        QuizTextBox.Text = ""
        If LangChoiceInterface = "de" Then
            openFileDlg.Title = "Datei auswählen"
        Else
            openFileDlg.Title = "Choose quiz file"
        End If
        openFileDlg.Multiselect = False

        Try
            ' Falls back to UserProjectsFolder when the remembered folder no longer exists or the
            ' setting cannot be read, so the dialog does not start in a missing folder.
            If My.Computer.FileSystem.DirectoryExists(My.Settings.QuizImportInitialDir) = False Then
                openFileDlg.InitialDirectory = UserProjectsFolder
            Else
                openFileDlg.InitialDirectory = My.Settings.QuizImportInitialDir
            End If
        Catch
            openFileDlg.InitialDirectory = UserProjectsFolder
        End Try


        Try
            openFileDlg.DefaultExt = "*.rtf"
            openFileDlg.Filter = "*.rtf files|*.rtf|*.txt files|*.txt|All supported files (*.rtf;*.txt)|*.rtf;*.txt"
            ' FilterIndex is 1-based, so 3 selects the combined *.rtf;*.txt entry.
            openFileDlg.FilterIndex = 3

            ' The browse continues only when the dialog returns OK with a file name; otherwise
            ' nothing changes, not even the remembered folder.
            If openFileDlg.ShowDialog() = DialogResult.OK And openFileDlg.FileName.Length > 0 Then
                QuizTextBox.Clear()
                ImportedFileName = openFileDlg.FileName

                ' Only a .rtf extension, in any letter case, is parsed as rich text; every other
                ' file, including .txt, is loaded as plain text. Plain text carries no bold or
                ' italic, so it fails the formatting check in GetHtml unless the user marks it up
                ' with the toolbar buttons.
                If System.IO.Path.GetExtension(openFileDlg.FileName).ToLower() = ".rtf" Then
                    QuizTextBox.LoadFile(openFileDlg.FileName, RichTextBoxStreamType.RichText)
                Else
                    QuizTextBox.LoadFile(openFileDlg.FileName, RichTextBoxStreamType.PlainText)
                End If

            Else
                Exit Sub
            End If

            Try
                Dim strTargetName As String = ""
                ' For example Biology.rtf gives the title Biology.
                strTargetName = System.IO.Path.GetFileNameWithoutExtension(openFileDlg.FileName)
                RichTextBox2.Text = strTargetName
            Catch
            End Try

        Catch ex As Exception
            If LangChoiceInterface = "de" Then
                MsgBox("Ein Fehler beim Importieren des ausgewählten Datei ist aufgetreten. " & vbCrLf & "Bitte suchen Sie ein andere Datei aus." & vbCrLf & vbCrLf & "Die Fehlermeldung lautet:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Fehler bei Eröffnung der Datei")
                Exit Try
            Else
                MsgBox("There was an error opening the selected file. " & vbCrLf & "Please choose a different file for your quiz import." & vbCrLf & vbCrLf & "The error description is:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error opening quiz file")
            End If
        End Try

        PreviewLabel.Visible = True
        ' Reached after a successful load and after a load error, but not after Cancel, which
        ' exits earlier.
        My.Settings.QuizImportInitialDir = My.Computer.FileSystem.GetParentPath(openFileDlg.FileName)
        My.Settings.Save()
    End Sub


    ''' <summary>
    ''' Removes the help pages and images written by Button3_Click and ValidationFile and the
    ''' temp.xml used for verification. Any failure while deleting is ignored so the form still
    ''' closes.
    ''' </summary>
    Private Sub ImportWizard2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'Delete temporary files
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Sample.html") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\Sample.html")
            End If
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\sample.jpg") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\sample.jpg")
            End If
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\XMLValidation.html") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\XMLValidation.html")
            End If
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\XMLsample.jpg") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\XMLsample.jpg")
            End If
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\temp.xml") Then
                My.Computer.FileSystem.DeleteFile(UserProjectsFolder & "\temp.xml")
            End If
        Catch
        End Try

        ' Load emptied the shared quiz arrays. Unless a new quiz was saved and opened, the file
        ' named in QuizRestoreName is loaded again so the shared data is not left empty.
        If NewQuizFileCreated = False And QuizRestoreName <> "" Then
            OpenQuiz(QuizRestoreName)
        End If

    End Sub

    ''' <summary>
    ''' Empties every shared quiz array on MCQuizObj and gives QuestionExplanation, AnsTips and
    ''' MultiAnswers a single slot, because StartupSize still holds its initial 0 here; OpenQuiz
    ''' later grows them from this state.
    ''' </summary>
    Private Sub ImportWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PreviewLabel.Visible = False
        ProgressBar1.Visible = False
        MCQuizObj.m_Question = Nothing
        MCQuizObj.m_Hints = Nothing
        MCQuizObj.m_WrittenAnswer = Nothing
        MCQuizObj.m_Answers = Nothing
        MCQuizObj.m_Critical = Nothing
        MCQuizObj.m_CorrectAnswer = Nothing
        MCQuizObj.m_Images = Nothing
        ReDim QuestionExplanation(StartupSize)
        ' The first dimension, 0 to 7, holds one tip per answer position, eight in all; the second
        ' dimension is the question index.
        ReDim AnsTips(7, StartupSize)
        ReDim MultiAnswers(StartupSize)
        FeedBack = True
    End Sub

    ''' <summary>
    ''' Converts the formatted source in QuizTextBox to quiz XML. It rejects text that is empty or
    ''' already converted, offers to save the source, runs GetHtml, wraps the returned fragment in
    ''' the Quiz root with the title, and replaces the text box contents with the XML.
    ''' </summary>
    Private Sub ImportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportButton.Click
        If Converting Then Exit Sub
        Dim htmlData As String = ""

        ' The QuizElements tag is taken as the sign of an earlier conversion, since GetHtml output
        ' only gains that tag from the wrapping below.
        If InStr(QuizTextBox.Text, "<QuizElements>") <> 0 Then
            MsgBox("The text is already in XML format!!", MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If

        If QuizTextBox.Text = "" Then
            MsgBox("Nothing to convert!!", MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If


        Dim myres = MsgBox("Save your present text file first?", MsgBoxStyle.YesNo, Nothing)
        If myres = vbYes Then
            If ImportedFileName = "" Then
                ' Without a browsed file the proposal is temp.rtf in the projects folder.
                ImportedFileName = UserProjectsFolder & "\" & "temp.rtf"
            End If
            ' Repeats until the source is saved as .rtf, the dialog is cancelled, or saving
            ' throws; both filter branches offer only .rtf.
            Do
                Dim mysf As New SaveFileDialog
                SaveOption = 0
                If InStr(ImportedFileName.ToLower, ".rtf") <> 0 Then
                    mysf.DefaultExt = "*.rtf"
                    mysf.Filter = "*.rtf files|*.rtf"
                Else
                    mysf.DefaultExt = "*.rtf"
                    mysf.Filter = "*.rtf files|*.rtf"
                End If

                Dim myResult As Integer
                Try
                    Try
                        Dim strTargetName As String = ""
                        ' Only the base name is kept and the folder becomes UserProjectsFolder, so
                        ' a browsed Exam.txt from any folder is proposed as Exam.rtf in the
                        ' projects folder.
                        strTargetName = System.IO.Path.GetFileNameWithoutExtension(ImportedFileName)
                        ImportedFileName = UserProjectsFolder & "\" & strTargetName & ".rtf"
                    Catch
                    End Try
                    mysf.FileName = ImportedFileName
                    myResult = mysf.ShowDialog()
                    ' Cancel ends the save prompt without saving.
                    If myResult = DialogResult.Cancel Then Exit Do
                    If Path.GetExtension(mysf.FileName).ToLower = ".rtf" Then
                        ' SaveFile with only a path writes rich text format, matching the .rtf
                        ' extension required here.
                        QuizTextBox.SaveFile(mysf.FileName)
                        Exit Do
                    Else
                        MsgBox("Sorry, but you must save the file as a rich text (*.rtf) file!", MsgBoxStyle.Exclamation, Nothing)
                    End If
                Catch
                    Exit Do
                End Try
            Loop
        End If

        Dim rtf As String = QuizTextBox.Text 'Buffers the readback of the quiz text

        ' Converting brackets the call so that clicks handled during GetHtml's DoEvents calls are
        ' ignored by this handler and by the clear button.
        Converting = True
        htmlData = GetHtml(rtf)
        Converting = False

        ' GetHtml returns the word Cancel only after it has told the user why, so nothing more is
        ' shown here.
        If htmlData = "Cancel" Then
            Exit Sub
        End If

        Try
            ' The title is escaped because it is placed into markup as text; GetHtml has already
            ' escaped the question and answer characters. For the title A&B and one question the
            ' result is
            ' <Quiz><QuizProperties><QuizTitle>A&amp;B</QuizTitle></QuizProperties><QuizElements><Question>Q</Question><Answer0>A</Answer0></QuizElements></Quiz>.
            htmlData = "<Quiz><QuizProperties><QuizTitle>" & System.Security.SecurityElement.Escape(Trim(RichTextBox2.Text)) & "</QuizTitle></QuizProperties>" & "<QuizElements>" & htmlData & "</QuizElements></Quiz>"
            Dim QuizData As String = htmlData
            htmlData = ""
            rtf = ""
            Dim xstrStringReader As StringReader = New StringReader(QuizData)
            Dim xdsDS As New System.Data.DataSet()
            ' Reading the string into a DataSet checks that the markup is well formed, throwing
            ' into the Catch below if not. GetXml then writes the parsed data back as the text
            ' that replaces the source.
            xdsDS.ReadXml(xstrStringReader)
            QuizTextBox.Clear()
            QuizTextBox.Text = xdsDS.GetXml()
            SaveXMLTempFile(QuizTextBox.Text)
            QuizData = ""

        Catch ex As Exception
            ' A parse failure leaves QuizTextBox holding the filtered formatted text that GetHtml
            ' produced, so the user can correct it and import again.
            ProgressBar1.Visible = False
            ProgressBar1.Value = 0
            MsgBox("There was an error parsing the text. " & vbCrLf & "Please check that it has been correctly prepared for conversion." & vbCrLf & vbCrLf & "The error description is:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error converting quiz file")
        End Try


    End Sub
    ''' <summary>
    ''' Builds the QuizElements fragment from QuizTextBox in two passes. The first pass keeps only
    ''' bold, italic and bold-italic characters plus line feeds, and writes that filtered text back
    ''' into QuizTextBox. The second pass walks the filtered text character by character. It opens a
    ''' Question for a bold run and an AnswerN for an italic run, where N is the zero-based question
    ''' number, and closes them when the style changes or a blank line follows. It returns the
    ''' fragment, or the word Cancel after showing the reason.
    ''' </summary>
    Function GetHtml(ByVal rtf As String) As String
        Dim rtfbuffer As String = QuizTextBox.Rtf  'Buffers the formatted text so it can be restored after an error.
        ' Holds 1 plus the answers opened so far for the current question and is reset to 1 by
        ' each new question. Answers open only while it is at most 6, so a question gets at most
        ' six answers.
        Dim italiccount As Integer = 1
        Dim QuestionStartIndex As Integer = 0
        ' 1 while an AnswerN element is open and 0 otherwise; QuestionStartIndex plays the same
        ' role for Question.
        Dim AnswerOpen As Integer = 0
        ' Starts at -1 so the first question becomes number 0 and its answers are written as
        ' <Answer0>.
        Dim questioncount As Integer = -1
        ' True from the closing of a question until one of its answers closes. A bold character
        ' that starts a new question while it is still True cancels the conversion as a question
        ' without answers.
        Dim StartOfAnswer As Boolean = False
        Dim html As New System.Text.StringBuilder("")
        Dim textcolor As Color = Black
        Dim textBackColor As Color = Black
        Dim textalignment As HorizontalAlignment = HorizontalAlignment.Left
        Dim i As Integer = 0
        Dim startFont As FontStyle
        Dim bolditalic As FontStyle
        Dim currentStyle As FontStyle
        Dim HasForm As Boolean = False
        Dim TempStr As String = ""
        Dim pos As Integer = 0
        Dim charater As Object
        Dim tobefound As Object
        Dim temp As Object

        'Check that there is formatting (Font or text)
        Try
            RichTextBox1.Text = ""
            Cursor.Current = Cursors.WaitCursor
            ' A style counts as Bold or Italic only when it equals exactly that value, so
            ' bold-underlined text does not mark the text as formatted and is dropped by the
            ' filter below.
            For i = 0 To QuizTextBox.Text.Length - 1
                QuizTextBox.Select(i, 1)
                currentStyle = QuizTextBox.SelectionFont.Style
                If currentStyle = FontStyle.Bold Then
                    HasForm = True
                End If
                If currentStyle = FontStyle.Italic Then
                    HasForm = True
                End If
                ' Bold and italic on the same character is refused unless the character is a
                ' space; such a space passes the filter like other formatted characters.
                If currentStyle = FontStyle.Bold + Italic And QuizTextBox.SelectedText <> " " Then
                    MsgBox("Some of the text in your file is marked as both Bold AND Italics." & vbCrLf & "Please correct the entries and make sure that" & vbCrLf & "only your questions are in bold text and only your answers in italics!")
                    Cursor.Current = Cursors.Default
                    Return "Cancel"
                End If
                ' Everything that is not exactly bold, italic or bold-italic is left out, apart
                ' from line feeds, so plain text between items vanishes and only the line
                ' structure survives. For example, a plain 1. in front of a bold question is
                ' removed.
                If currentStyle <> FontStyle.Bold And currentStyle <> FontStyle.Italic And currentStyle <> FontStyle.Bold + Italic And QuizTextBox.Text.Chars(i) <> Chr(10) Then
                    'Ignore these characters and continue search for formatting
                Else
                    ' Each kept character is added to RichTextBox1 with its font. The characters
                    ' are read from Text: Mono's RichTextBox selects the line feed of an empty
                    ' line as "".
                    RichTextBox1.Select(RichTextBox1.TextLength, 0)
                    RichTextBox1.SelectionFont = QuizTextBox.SelectionFont
                    RichTextBox1.SelectedText = QuizTextBox.Text.Chars(i)
                End If
            Next
            ' With no bold or italic character, the text describes no question, so the conversion
            ' stops before QuizTextBox is changed.
            If HasForm = False Then
                ProgressBar1.Visible = False
                Cursor.Current = Cursors.Default
                MsgBox("Your text is not formatted correctly!!", MsgBoxStyle.Exclamation)
                Return "Cancel"
            Else
                ' The filtered text replaces the source, so all later offsets and the progress bar
                ' refer to it; rtfbuffer still holds the unfiltered original.
                QuizTextBox.Rtf = RichTextBox1.Rtf
            End If
        Catch
            ' A failure during filtering only resets the cursor, and the second pass still runs on
            ' whatever QuizTextBox then holds.
            Cursor.Current = Cursors.Default
        End Try

        Try
            PreviewLabel.Visible = False
            ProgressBar1.Visible = True
            ' Maximum is the last character index, and the guarded increment at NextChar keeps
            ' Value from passing it.
            ProgressBar1.Maximum = QuizTextBox.Text.Length - 1
            ProgressBar1.Minimum = 0
            For i = 0 To QuizTextBox.Text.Length - 1
                QuizTextBox.Select(i, 1)
                Try
                    ' Mid is 1-based, so position i + 1 is character i: tobefound holds the
                    ' current and next characters, temp holds the next one, and charater holds the
                    ' current one.
                    tobefound = Mid(QuizTextBox.Text, i + 1, 2)
                    temp = Mid(QuizTextBox.Text, i + 2, 1)
                    charater = Mid(QuizTextBox.Text, i + 1, 1)
                Catch
                    GoTo NextChar
                End Try
                ' Blank lines and double spaces are tested only while i is below Length - 2. For a
                ' 10-character text that covers i from 0 to 7, and the last two characters go
                ' straight to ContinueCheck.
                If i + 1 < QuizTextBox.Text.Length - 1 Then
                    ' The first of two spaces is skipped, so a run of spaces collapses to its last
                    ' space.
                    If tobefound = "  " Then GoTo NextChar
                    ' Two line feeds in a row form a blank line, which closes the open question or
                    ' answer; a single line feed reaches ContinueCheck and is dropped there
                    ' without ending the item.
                    If charater = Chr(10) And temp = Chr(10) Then
                    Else
                        GoTo ContinueCheck
                    End If
                    If QuestionStartIndex = 1 Then
                        QuestionStartIndex = 0
                        html.Append("</Question>")
                        ' Closing a question at a blank line records that its answers are still
                        ' due.
                        StartOfAnswer = True
                    End If
                    If AnswerOpen = 1 Then
                        AnswerOpen = 0
                        html.Append("</Answer" & Trim(Str(questioncount)) & ">")
                        StartOfAnswer = False
                    End If
                    GoTo NextChar
                End If
ContinueCheck:
                ' Line feeds are never written to the output, because the escaping and appending
                ' steps sit inside this block; they only matter for the blank-line test above.
                If charater <> Chr(10) Then
                    currentStyle = QuizTextBox.SelectionFont.Style
                    ' Only the first character can open a question without the missing-answer
                    ' check, since nothing precedes it. The listed values are exact styles, so
                    ' bold combined with italic or underline also starts a question.
                    If (i = 0) And (QuestionStartIndex = 0) And (currentStyle = FontStyle.Bold Or currentStyle = FontStyle.Bold + Italic Or currentStyle = FontStyle.Bold + Underline Or currentStyle = FontStyle.Bold + Italic + Underline) Then
                        html = html.Replace(Chr(10), "")
                        html.Append("<Question>")
                        questioncount = questioncount + 1
                        QuestionStartIndex = 1
                        bolditalic = QuizTextBox.SelectionFont.Style
                        startFont = QuizTextBox.SelectionFont.Style
                    Else
                        ' A first character that is not bold is dropped, so the text has to begin
                        ' with a question.
                        If i = 0 Then
                            GoTo NextChar
                        Else
                            ' A non-space bold character with no question open starts the next
                            ' question and resets the answer counter; a bold space alone does not
                            ' start one.
                            If (QuestionStartIndex = 0 And (currentStyle = FontStyle.Bold Or currentStyle = FontStyle.Bold + Italic Or currentStyle = FontStyle.Bold + Underline Or currentStyle = FontStyle.Bold + Italic + Underline)) And Not (QuizTextBox.SelectedText = " ") Then
                                ' When the previous question still has no closed answer, the
                                ' unfiltered original is restored and the conversion ends.
                                If StartOfAnswer Then
                                    ProgressBar1.Visible = False
                                    QuizTextBox.Text = ""
                                    Cursor.Current = Cursors.Default
                                    QuizTextBox.Rtf = rtfbuffer
                                    MsgBox("One of your questions has no answers!" & vbCrLf & "Please make sure that at least one answer" & vbCrLf & "for each question is available" & vbCrLf & "and that it is clearly marked in italics.")
                                    Return "Cancel"
                                End If
                                QuestionStartIndex = 1
                                html.Append("<Question>")
                                questioncount = questioncount + 1
                                italiccount = 1
                            ElseIf QuestionStartIndex = 1 And (currentStyle = FontStyle.Bold) Then
                                'Do nothing, this is the next part of the question
                            ElseIf QuestionStartIndex = 1 And Not (QuizTextBox.SelectionFont.Style = FontStyle.Bold) Then
                                ' Bold combined with italic or underline keeps the question open;
                                ' only a style without bold ends it.
                                If currentStyle = FontStyle.Bold + Italic Then
                                ElseIf currentStyle = FontStyle.Bold + Underline Then
                                ElseIf currentStyle = FontStyle.Bold + Italic + Underline Then
                                Else
                                    'has been marked bold before but now the bold has been removed. This means the question is finished.
                                    QuestionStartIndex = 0
                                    ' The character that ends the question is not consumed here.
                                    ' It falls through to CopeWithFields and is written after the
                                    ' closing tag, inside the answer opened below when it is
                                    ' italic.
                                    html.Append("</Question>")
                                    StartOfAnswer = True
                                    ' No answer of this question is open yet, so the six-answer
                                    ' limit cannot be reached here.
                                    If currentStyle = FontStyle.Italic And Not (charater = " ") Then
                                        AnswerOpen = 1
                                        html.Append("<Answer" & Trim(Str(questioncount)) & ">")
                                        italiccount = italiccount + 1
                                    End If
                                End If
                            ElseIf (i = 0) And AnswerOpen = 0 And (currentStyle = FontStyle.Italic Or currentStyle = FontStyle.Bold + Italic Or currentStyle = FontStyle.Italic + Underline Or currentStyle = FontStyle.Bold + Italic + Underline) Then
                                'Start of an answer choice
                                If Not (charater = " ") Then
                                    If italiccount <= 6 Then
                                        'Workaround to get around answercount problem if italic starts on first char position
                                        html.Append("<Answer" & Trim(Str(questioncount)) & ">")
                                        italiccount = italiccount + 1
                                        AnswerOpen = 1
                                        bolditalic = QuizTextBox.SelectionFont.Style
                                        startFont = QuizTextBox.SelectionFont.Style
                                    Else
                                        GoTo NextChar
                                    End If
                                End If
                            Else
                                If i = 0 Then 'To avoid problem with answer count in braces on first char position
                                    GoTo NextChar
                                ElseIf AnswerOpen = 0 And QuizTextBox.SelectionFont.Style = FontStyle.Italic Then
                                    If Not (charater = " ") Then
                                        ' Example: after six answers italiccount is 7, so the
                                        ' check fails and the character goes to NextChar.
                                        ' AnswerOpen stays 0, so every character of the seventh
                                        ' italic run is skipped and that answer is dropped.
                                        If italiccount <= 6 Then
                                            AnswerOpen = 1
                                            html.Append("<Answer" & Trim(Str(questioncount)) & ">")
                                            italiccount = italiccount + 1
                                        Else
                                            GoTo NextChar
                                        End If
                                    End If
                                ElseIf AnswerOpen = 1 And currentStyle = FontStyle.Italic Then
                                ElseIf AnswerOpen = 1 And Not (QuizTextBox.SelectionFont.Style = FontStyle.Italic) Then
                                    ' Italic mixed with bold or underline stays inside the answer
                                    ' and is copied like plain italic.
                                    If currentStyle = FontStyle.Bold + Italic Then
                                        GoTo CopeWithFields
                                    ElseIf currentStyle = FontStyle.Italic + Underline Then
                                        GoTo CopeWithFields
                                    ElseIf currentStyle = FontStyle.Bold + Italic + Underline Then
                                    Else
                                        'has been marked italic before but now has the italic been removed. This means the answer is finished.
                                        AnswerOpen = 0
                                        html.Append("</Answer" & Trim(Str(questioncount)) & ">")
                                        StartOfAnswer = False
                                    End If
                                Else
                                    ' A bold space with no question open, or any other character
                                    ' outside a question or answer, is dropped.
                                    GoTo NextChar
                                End If
                            End If
                        End If
                    End If
' Escapes the five XML special characters so that answer and question text cannot break the
' markup. For example "a<b" becomes "a&lt;b".
CopeWithFields:
                    TempStr = charater
                    If TempStr = "<" Then TempStr = "&lt;"
                    If TempStr = "&" Then TempStr = "&amp;"
                    If TempStr = Chr(34) Then TempStr = "&quot;"
                    If TempStr = "'" Then TempStr = "&apos;"
                    If TempStr = ">" Then TempStr = "&gt;"
                    ' An empty character gives an empty TempStr, which VB compares equal to
                    ' Nothing, so nothing is appended.
                    If TempStr = Nothing Then GoTo NextChar
                    ' A null character is also left out, since XML text cannot contain it.
                    If Asc(TempStr) = 0 Then
                    Else
                        html = html.Append(TempStr)
                    End If
                End If
NextChar:
                If ProgressBar1.Value < QuizTextBox.Text.Length - 1 Then
                    ProgressBar1.Value = ProgressBar1.Value + 1
                End If
                ' Processing window messages on each character keeps the form painting during long
                ' conversions; this is why the Converting guard exists.
                Application.DoEvents()
            Next
            ' An answer still open at the end of the text is closed so the fragment stays balanced
            ' for the XML parse in ImportButton_Click.
            If AnswerOpen = 1 Then
                html.Append("</Answer" & Trim(Str(questioncount)) & ">")
            End If
            ProgressBar1.Visible = False
            Cursor.Current = Cursors.Default
            Return html.ToString
        Catch ex As Exception
            ' Any failure in the second pass restores the unfiltered source from rtfbuffer and
            ' shows the full exception text.
            QuizTextBox.Text = ""
            Cursor.Current = Cursors.Default
            QuizTextBox.Rtf = rtfbuffer
            ProgressBar1.Visible = False
            MsgBox(ex.ToString)
            Return "Cancel"
        End Try
    End Function

    ''' <summary>
    ''' Saves the converted XML in QuizTextBox as a .MCQuiz file and loads it into the shared quiz
    ''' data through OpenQuiz. Only a successful load sets NewQuizFileCreated and QuizRestoreName,
    ''' which stops FormClosing from reopening the earlier quiz.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        If RichTextBox2.Text = "" Then
            RichTextBox2.Text = "Untitled"
        End If
        If QuizTextBox.Text = "" Then
            MsgBox("Nothing to save!!", MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If

        ' Both a Question tag and an Answer tag must be present, which turns away unconverted text
        ' and XML without answers.
        If InStr(QuizTextBox.Text, "<Question") = 0 Or InStr(QuizTextBox.Text, "<Answer") = 0 Then
            MsgBox("Nothing suitable for MC quizzes to save!!" & vbCrLf & "You must first correctly format and convert the questions and answers.", MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If

        Dim xm_QuizFileDefaultExtension As String = ".MCQuiz"
        ' An empty title was replaced by Untitled above, so the proposed name is at least
        ' Untitled.MCQuiz.
        Dim xm_QuizFileDefaultFileName As String = RichTextBox2.Text & ".MCQuiz"
        Dim xm_QuizFileFilters As String = "All files (*.*)|*.*|Mutiple Choice files (*.MCQuiz)|*.MCQuiz|Old Multiple Choice Files (*MC.html)|*MC.html"

        Dim SavedQuizFileName As String = ""

        SaveOption = 0
        Try
            Do
                ' The returned name is compared with the word Cancel to detect a dismissed dialog.
                SavedQuizFileName = SaveQuizCommonDialog(xm_QuizFileDefaultExtension, xm_QuizFileFilters, 1, xm_QuizFileDefaultFileName, UserProjectsFolder, True)
                If SavedQuizFileName = "Cancel" Then
                    Exit Sub
                End If
                ' The test looks for .mcquiz anywhere in the lowercased name; any other name is
                ' refused and the dialog opens again.
                If InStr(SavedQuizFileName.ToLower, ".mcquiz") <> 0 Then
                    Exit Do
                Else
                    MsgBox("Sorry, but you must save the file as a MC Quiz Maker (*.MCQuiz) file!", MsgBoxStyle.Exclamation, Nothing)
                End If
            Loop

            ' An exception while saving returns before OpenQuiz, so NewQuizFileCreated stays False
            ' and the earlier quiz is reloaded at closing.
            SaveNewXMLFile(QuizTextBox.Text, SavedQuizFileName)
        Catch
            Exit Sub
        End Try
        NewQuizFileCreated = OpenQuiz(SavedQuizFileName)
        If NewQuizFileCreated Then
            QuizRestoreName = SavedQuizFileName
        End If

    End Sub

    ''' <summary>
    ''' Runs schema validation of a built-in sample quiz against test.xsd in UserProjectsFolder.
    ''' Schema errors reported to ValidationHandler and XML parse errors both set _valid to False,
    ''' while warnings are only written to the console. The reader is just read to the end, because
    ''' validation happens as it reads.
    ''' </summary>
    Public Function ValidateXML() As Boolean
        'Set Validation Type
        _valid = True

        Dim readerSetting As New XmlReaderSettings()
        readerSetting.ValidationType = ValidationType.Schema ' enables schema validation
        readerSetting.ValidationFlags = readerSetting.ValidationFlags Or System.Xml.Schema.XmlSchemaValidationFlags.ReportValidationWarnings ' enable reporting warnings
        'XML Validation Event Handler
        AddHandler readerSetting.ValidationEventHandler, AddressOf ValidationHandler


        Dim schema As String = UserProjectsFolder & "\test.xsd"
        Dim xmlText As String = "<?xml version='1.0'?><Quiz xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance'><QuizProperties><QuizTitle></QuizTitle></QuizProperties><QuizElements><Question>This is my quiz - question one</Question><Answer0>Answer one</Answer0><Answer0>Answer two which is far too long for one line but which we can still include providing we continue without an additional (empty) line break.</Answer0><Answer0>Answer three</Answer0><Answer0>Answer four+</Answer0><Question>This is my second question which is much longer and should be in at least two lines in the quiz.</Question><Answer1>Answer two</Answer1><Answer1>. </Answer1><Question>This is the next one</Question><Answer2>Jane Sample</Answer2></QuizElements></Quiz>"
        ' Adding the schema reads test.xsd immediately, so a missing or unreadable schema file
        ' raises from this call.
        readerSetting.Schemas.Add(Nothing, schema)
        Using reader As XmlReader = XmlReader.Create(New StringReader(xmlText), readerSetting)
            Try
                While reader.Read()
                End While

            Catch e As XmlException ' unexpected xml data
                Console.WriteLine("Parse error: {0}", e.Message)
                _valid = False
            End Try

            Return _valid
        End Using

    End Function

    ''' <summary>
    ''' Receives both errors and warnings because ReportValidationWarnings is set; only errors
    ''' change _valid.
    ''' </summary>
    Private Sub ValidationHandler(ByVal sender As Object, ByVal vargs As System.Xml.Schema.ValidationEventArgs)
        If vargs.Severity = System.Xml.Schema.XmlSeverityType.Error Then
            _valid = False
        End If

        Console.WriteLine("{0}: {1}", vargs.Severity, vargs.Message)
    End Sub

    Public Property Valid() As Boolean
        Get
            Return _valid
        End Get

        Set(ByVal value As Boolean)
            _valid = value
        End Set
    End Property

    Public Property Xml() As String
        Get
            Return _xml
        End Get

        Set(ByVal value As String)
            _xml = value
        End Set
    End Property

    Public Property SchemaFile() As String
        Get
            Return _schemaFile
        End Get

        Set(ByVal value As String)
            _schemaFile = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the converted text through SaveXMLTempFile, echoes temp.xml from the projects folder
    ''' to the console line by line, then writes the validation help page and opens FrmHTMLView with
    ''' LauncherImport set to 2. Read errors are only logged, and the viewer opens in either case.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerificationButton.Click
        If QuizTextBox.Text = "" Then Exit Sub
        ' Text without any angle bracket has not been converted, so there is nothing to verify.
        If InStr(QuizTextBox.Text, "<") = 0 Then
            MsgBox("Unfortunately with the present text, no validation is possible. It must first be converted to an acceptable MC Quiz Maker format.")
            Exit Sub
        End If
        Try
            SaveXMLTempFile(QuizTextBox.Text)

            Dim line As String
            Dim sr As New System.IO.StreamReader(UserProjectsFolder & "\temp.xml")
            ' The loop also writes one empty console line for the Nothing returned at end of file.
            Do
                line = sr.ReadLine()
                Console.WriteLine(line)
            Loop Until line Is Nothing
            sr.Close()
            sr = Nothing

        Catch ex As Exception
            Console.WriteLine("The file could not be read:")
            Console.WriteLine(ex.Message)
        End Try
        ValidationFile()
        Dim xFrmHTMLView As New FrmHTMLView
        ' Button3_Click opens the same viewer with LauncherImport set to 1, so this shared value
        ' is what tells the two views apart.
        LauncherImport = 2
        xFrmHTMLView.ShowDialog()
        xFrmHTMLView = Nothing

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        If Converting Then Exit Sub
        QuizTextBox.Clear()
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    Private Sub PreviewLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewLabel.Click

    End Sub
    ''' <summary>
    ''' Writes the bundled XMLValidation page and the XMLSample bitmap into UserProjectsFolder for
    ''' the viewer, skipping files already there; FormClosing deletes them again. An existing page
    ''' returns at once, so the image check is reached only when the page had to be written. The
    ''' function sets no result, so it returns False.
    ''' </summary>
    Private Function ValidationFile() As Boolean
        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\XMLValidation.html") = True Then
            Exit Function
        End If
        Dim myHTMLData As String = My.Resources.XMLValidation
        Dim outputFileWriter As IO.StreamWriter
        outputFileWriter = New IO.StreamWriter(UserProjectsFolder & "\XMLValidation.html")
        outputFileWriter.WriteLine(myHTMLData)
        outputFileWriter.Close()
        outputFileWriter.Dispose()

        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\XMLsample.jpg") = True Then
            Exit Function
        End If
        Dim myBitmap As Bitmap = My.Resources.XMLSample
        myBitmap.Save(UserProjectsFolder & "/XMLsample.jpg")

    End Function

    ''' <summary>
    ''' Writes the bundled Sample page and bitmap into UserProjectsFolder when they are missing and
    ''' shows them in FrmHTMLView with LauncherImport set to 1. Every error, from writing or from
    ''' the viewer, is swallowed.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Sample.html") = False Then
                Dim myHTMLData As String = My.Resources.Sample
                Dim outputFileWriter As IO.StreamWriter
                outputFileWriter = New IO.StreamWriter(UserProjectsFolder & "\Sample.html")
                outputFileWriter.WriteLine(myHTMLData)
                outputFileWriter.Close()
                outputFileWriter.Dispose()
            End If
            If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\sample.jpg") = False Then
                Dim myBitmap As Bitmap = My.Resources.Sample1
                myBitmap.Save(UserProjectsFolder & "/sample.jpg")
            End If

            Dim xFrmHTMLView As New FrmHTMLView
            LauncherImport = 1
            xFrmHTMLView.ShowDialog()
            xFrmHTMLView = Nothing
        Catch : End Try
    End Sub

    ''' <summary>
    ''' The toolbar buttons act only on the selection, so they are enabled just while some text is
    ''' selected.
    ''' </summary>
    Private Sub QuizTextBox_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles QuizTextBox.SelectionChanged
        If QuizTextBox.SelectedText.Length > 0 Then
            cmdToolBold.Enabled = True
            cmdToolItalic.Enabled = True
        Else
            cmdToolBold.Enabled = False
            cmdToolItalic.Enabled = False
        End If
    End Sub

    Private Sub cmdToolBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToolBold.Click
        Try
            If QuizTextBox.SelectedText.Length > 0 Then
                ' Xor flips only the bold bit and keeps italic and underline. SelectionFont is
                ' Nothing when the selection mixes fonts; the New Font call then fails and the
                ' Catch ignores the click.
                QuizTextBox.SelectionFont = New Font(QuizTextBox.SelectionFont, QuizTextBox.SelectionFont.Style Xor FontStyle.Bold)
            End If
        Catch
        End Try
    End Sub


    Private Sub cmdToolItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToolItalic.Click
        Try
            If QuizTextBox.SelectedText.Length > 0 Then
                ' Same toggle for italic, the style GetHtml reads as an answer.
                QuizTextBox.SelectionFont = New Font(QuizTextBox.SelectionFont, QuizTextBox.SelectionFont.Style Xor FontStyle.Italic)
            End If
        Catch
        End Try
    End Sub

    Private Sub QuizTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles QuizTextBox.TextChanged

    End Sub
    ''' <summary>
    ''' Reads a quiz XML file into MCQuizObj and the module arrays, appending after the questions
    ''' already held unless StartupSize is -1. Each section (title, questions, hints, correct
    ''' answers, critical flags, answers with tips, written-answer flags, images) is selected by
    ''' XPath under /Quiz. A missing or unreadable hints, correct-answer, critical or written-answer
    ''' section falls back to one default per question. It returns True on success. Missing
    ''' questions or answers reset the shared data and return False; an unloadable file or a failed
    ''' trim also returns False, but without that reset.
    ''' </summary>
    Private Function OpenQuiz(ByVal NewQuizFile As String) As Boolean
        Dim j As Integer
        Dim i As Integer
        Dim charPos As Integer = 0
        Dim RetrunMode As Integer = 0
        Dim fs As New Scripting.FileSystemObject
        Dim xdata As String = ""
        Dim titleNode As XmlNode
        Dim MyStartupSize As Integer = 0
        Dim AnsTipStart As Integer = 0
        Dim node As XmlNode
        Dim nodeX As XmlNodeList
        Dim myElements As XmlNodeList

        Const xXMLQuizPropertiesElementPath = "/Quiz/QuizProperties/"
        Const xXMLQuizElementsElementPath = "/Quiz/QuizElements/"

        xm_Filename = NewQuizFile

        ' With no questions held, -1 marks the quiz as empty for the steps below.
        If MCQuizObj.m_Question Is Nothing Then
            MyStartupSize = -1
            StartupSize = -1
        Else
            Try

                ' While QuizModified is False, an empty state (-1) triggers a full reset.
                ' Otherwise each array is cut back to StartupSize with its contents kept: with
                ' StartupSize 4 and nine questions held, m_Question keeps indexes 0 to 4.
                If QuizModified = False Then
                    If StartupSize = -1 Then
                        StartupSize = 0
                        MCQuizObj.m_Question = Nothing
                        MCQuizObj.m_Hints = Nothing
                        MCQuizObj.m_WrittenAnswer = Nothing
                        MCQuizObj.m_Answers = Nothing
                        MCQuizObj.m_Critical = Nothing
                        MCQuizObj.m_CorrectAnswer = Nothing
                        MCQuizObj.m_Images = Nothing
                        ReDim QuestionExplanation(StartupSize)
                        ReDim AnsTips(7, StartupSize)
                        ReDim MultiAnswers(StartupSize)
                    Else
                        If MCQuizObj.m_Question IsNot Nothing Then
                            ReDim Preserve MCQuizObj.m_Question(StartupSize)
                        End If
                        If MCQuizObj.m_Hints IsNot Nothing Then
                            ReDim Preserve MCQuizObj.m_Hints(StartupSize)
                        End If
                        If MCQuizObj.m_WrittenAnswer IsNot Nothing Then
                            ReDim Preserve MCQuizObj.m_WrittenAnswer(StartupSize)
                        End If
                        If MCQuizObj.m_Answers IsNot Nothing Then
                            ReDim Preserve MCQuizObj.m_Answers(StartupSize)
                        End If
                        If MCQuizObj.m_Critical IsNot Nothing Then
                            ReDim Preserve MCQuizObj.m_Critical(StartupSize)
                        End If
                        If MCQuizObj.m_CorrectAnswer IsNot Nothing Then
                            ReDim Preserve MCQuizObj.m_CorrectAnswer(StartupSize)
                        End If
                        If MCQuizObj.m_Images IsNot Nothing Then
                            ReDim Preserve MCQuizObj.m_Images(StartupSize)
                        End If
                        ReDim Preserve QuestionExplanation(StartupSize)
                        ReDim Preserve AnsTips(7, StartupSize)
                        ReDim Preserve MultiAnswers(StartupSize)
                    End If
                End If
            Catch ex As Exception

                If LangChoiceInterface = "de" Then
                    MsgBox("Ein Fehler beim Importieren ist aufgetreten. " & vbCrLf & "Die Fehlermeldung lautet:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Fehler beim Importieren")
                    GoTo ImportAll
                Else
                    MsgBox("There was an error importing your present questions. " & vbCrLf & "The error description is:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Import Error")
                    GoTo ImportAll
                End If
            End Try

            Try
                MyStartupSize = UBound(MCQuizObj.m_Question)
                ' StartupSize now records the last existing question index, and the questions from
                ' the file are appended after it.
                StartupSize = UBound(MCQuizObj.m_Question)
            Catch
                MyStartupSize = -1
                StartupSize = -1
            End Try
        End If


        Dim xdoc As New XmlDocument()
        Try
            ' With no resolver, Load does not fetch external DTDs or entities the file refers to.
            xdoc.XmlResolver = Nothing
            xdoc.Load(xm_Filename)
        Catch ex As Exception
            MsgBox("Error loading quiz file." & vbCrLf & vbCrLf & "Error message is: " & ex.Message)
            xdoc = Nothing
            nodeX = Nothing
            node = Nothing
            GoTo ImportAll
        End Try

        Try
            ' A file without QuizTitle makes titleNode Nothing, the InnerText access throws, and
            ' the title in RichTextBox2 is used instead.
            titleNode = xdoc.SelectSingleNode(xXMLQuizPropertiesElementPath & xm_XMLQuizTitle)
            Console.WriteLine(titleNode.InnerText)
            MCQuizObj.m_QuizTitle = titleNode.InnerText
        Catch
            MCQuizObj.m_QuizTitle = RichTextBox2.Text
        End Try

        'Questions.................................
        nodeX = Nothing
        ' Question elements without content are skipped, so j counts only the questions actually
        ' read from this file, and it bounds the answer loops below.
        nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementQuestionElement)
        Try
            For Each node In nodeX
                If node.FirstChild Is Nothing Then
                Else
                    If IsNothing(MCQuizObj.m_Question) Then
                        ReDim MCQuizObj.m_Question(0)
                    Else
                        ReDim Preserve MCQuizObj.m_Question(UBound(MCQuizObj.m_Question) + 1)
                    End If
                    If IsNothing(MultiAnswers) Then
                        ReDim MultiAnswers(0)
                    Else
                        ' MultiAnswers and QuestionExplanation are grown to one past the index of
                        ' the question just added, so that index can be written in both.
                        ReDim Preserve MultiAnswers(UBound(MCQuizObj.m_Question) + 1)
                    End If
                    j = j + 1
                    MCQuizObj.m_Question(UBound(MCQuizObj.m_Question)) = node.FirstChild.Value
                    If IsNothing(QuestionExplanation) Then
                        ReDim QuestionExplanation(0)
                    Else
                        ReDim Preserve QuestionExplanation(UBound(MCQuizObj.m_Question) + 1)
                    End If
                    MultiAnswers(UBound(MCQuizObj.m_Question)) = False
                    QuestionForFile = node.FirstChild.Value
                    ' A question may carry an explanation after a marker: *x* leaves it
                    ' single-choice and *y* marks it as multiple-answer. For Q*y*Why the question
                    ' is Q, the explanation is Why and MultiAnswers is True; without a marker the
                    ' explanation is empty.
                    charPos = InStr(node.FirstChild.Value, "*x*")  'Find special explanations string
                    If charPos <> 0 Then
                        MultiAnswers(UBound(MCQuizObj.m_Question)) = False
                    End If
                    If charPos = 0 Then
                        charPos = InStr(node.FirstChild.Value, "*y*")
                        If charPos <> 0 Then
                            MultiAnswers(UBound(MCQuizObj.m_Question)) = True
                        End If
                    End If

                    If charPos <> 0 Then QuestionForFile = Mid(node.FirstChild.Value, 1, charPos - 1)
                    QuestionForFile = Trim(QuestionForFile)
                    MCQuizObj.m_Question(UBound(MCQuizObj.m_Question)) = QuestionForFile
                    If charPos <> 0 Then
                        ' Mid with a length past the end returns the rest of the string, here
                        ' everything after the three-character marker.
                        QuestionExplanation(UBound(MCQuizObj.m_Question)) = Mid(node.FirstChild.Value, charPos + 3, Len(node.FirstChild.Value))
                    Else
                        QuestionExplanation(UBound(MCQuizObj.m_Question)) = ""
                    End If
                End If
            Next
        Catch
            MsgBox("Error opening the Quiz File")
            GoTo SetDefaultsForNextImport
        End Try
        ' A file without any question is rejected, and the shared data is reset.
        If IsNothing(MCQuizObj.m_Question) Then
            MsgBox("Error opening the Quiz File")
            GoTo SetDefaultsForNextImport
        End If

        'Hints...............................
        nodeX = Nothing
        Try
            nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementHintElement)
            For Each node In nodeX
                If node.FirstChild Is Nothing Then
                Else
                    If IsNothing(MCQuizObj.m_Hints) Then
                        ReDim MCQuizObj.m_Hints(0)
                    Else
                        ReDim Preserve MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints) + 1)
                    End If
                    Console.WriteLine(node.FirstChild.Value)
                    MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints)) = node.FirstChild.Value
                    ' The stored text no stands for no hint and becomes an empty string.
                    If MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints)) = "no" Then
                        MCQuizObj.m_Hints(UBound(MCQuizObj.m_Hints)) = ""
                    End If
                End If
            Next
        Catch
            ' Any failure replaces the hints with one empty string per question, discarding those
            ' already read.
            ReDim MCQuizObj.m_Hints(UBound(MCQuizObj.m_Question))
            For i = 0 To UBound(MCQuizObj.m_Question)
                MCQuizObj.m_Hints(i) = ""
            Next
        End Try
        If IsNothing(MCQuizObj.m_Hints) Then
            ReDim MCQuizObj.m_Hints(UBound(MCQuizObj.m_Question))
            For i = 0 To UBound(MCQuizObj.m_Question)
                MCQuizObj.m_Hints(i) = ""
            Next
        End If

        'GotoCorrectAnswer............................
        nodeX = Nothing
        Try
            nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementCorrectAnswerElement)
            For Each node In nodeX
                If node.FirstChild Is Nothing Then
                Else
                    Console.WriteLine(node.FirstChild.Value)
                    If IsNothing(MCQuizObj.m_CorrectAnswer) Then
                        ReDim MCQuizObj.m_CorrectAnswer(0)
                    Else
                        ReDim Preserve MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_CorrectAnswer) + 1)
                    End If
                    ' CType raises on non-numeric text, and the Catch then sets every question's
                    ' correct answer to 1.
                    MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_CorrectAnswer)) = CType(node.FirstChild.Value, Integer)
                End If
            Next
        Catch
            ReDim MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_Question))
            For i = 0 To UBound(MCQuizObj.m_Question)
                MCQuizObj.m_CorrectAnswer(i) = 1
            Next
        End Try
        If IsNothing(MCQuizObj.m_CorrectAnswer) Then
            ReDim MCQuizObj.m_CorrectAnswer(UBound(MCQuizObj.m_Question))
            For i = 0 To UBound(MCQuizObj.m_Question)
                MCQuizObj.m_CorrectAnswer(i) = 1
            Next
        End If

        'Critical............................
        nodeX = Nothing
        Try
            nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementCriticalElement)
            For Each node In nodeX
                If node.FirstChild Is Nothing Then
                Else
                    Console.WriteLine(node.FirstChild.Value)
                    If IsNothing(MCQuizObj.m_Critical) Then
                        ReDim MCQuizObj.m_Critical(0)
                    Else
                        ReDim Preserve MCQuizObj.m_Critical(UBound(MCQuizObj.m_Critical) + 1)
                    End If
                    MCQuizObj.m_Critical(UBound(MCQuizObj.m_Critical)) = CType(node.FirstChild.Value, Integer)
                End If
            Next
        Catch
            ReDim MCQuizObj.m_Critical(UBound(MCQuizObj.m_Question))
            For i = 0 To UBound(MCQuizObj.m_Question)
                MCQuizObj.m_Critical(i) = 0
            Next
        End Try
        Try

            ' Or does not short-circuit, so with no Critical element UBound is called on Nothing
            ' and throws. The Catch then sizes the array to the question count with default
            ' values. When fewer flags than questions were read, all of them are replaced by 0.
            If IsNothing(MCQuizObj.m_Critical) Or UBound(MCQuizObj.m_Critical) < UBound(MCQuizObj.m_Question) Then
                ReDim MCQuizObj.m_Critical(UBound(MCQuizObj.m_Question))
                For i = 0 To UBound(MCQuizObj.m_Question)
                    MCQuizObj.m_Critical(i) = 0
                Next
            End If
        Catch
            ReDim MCQuizObj.m_Critical(UBound(MCQuizObj.m_Question))
        End Try

        'Answers............................
        Try
            ' Answers of question i are stored as AnswerI elements, such as Answer0 for the first
            ' question. m_Answers gets one slot per question even when none of its answers has
            ' text, and each slot receives the m_AnswerObj array built for that question.
            For i = 0 To j - 1
                nodeX = Nothing
                nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementAnswerElement & i)
                If IsNothing(MCQuizObj.m_Answers) Then
                    ReDim MCQuizObj.m_Answers(0)
                Else
                    ReDim Preserve MCQuizObj.m_Answers(UBound(MCQuizObj.m_Answers) + 1)
                End If
                For Each node In nodeX
                    If node.FirstChild Is Nothing Then
                    Else
                        If IsNothing(MCQuizObj.m_AnswerObj) Then
                            ReDim MCQuizObj.m_AnswerObj(0)   'Used to later read new answer data
                        Else
                            ReDim Preserve MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj) + 1)
                        End If
                        'Get the Answer Text - remove critical from end of answer string
                        AnswerForFile = node.FirstChild.Value
                        AnswerForFile = Trim(AnswerForFile)
                        charPos = Len(AnswerForFile)
                        ' A trailing + marks the correct answer and is cut off here; the second
                        ' answer loop below turns it into the correct-answer number.
                        If Mid(AnswerForFile, charPos, 1) = "+" Then
                            AnswerForFile = Mid(node.FirstChild.Value, 1, charPos - 1)
                        End If

                        ' Text after a *x* marker is the answer's tip, which the second loop
                        ' stores in AnsTips, so only the part before the marker is kept as the
                        ' answer text.
                        charPos = InStr(node.FirstChild.Value, "*x*") 'Used to determine if a single choice only question
                        If charPos <> 0 Then
                            AnswerForFile = Mid(node.FirstChild.Value, 1, charPos - 1)
                        End If
                        MCQuizObj.m_AnswerObj(UBound(MCQuizObj.m_AnswerObj)).Answer = AnswerForFile
                        'Get the Answer tip, the critical answer marker and whether or not this is the correct answer for grading and compare with tips

                        AnswerForFile = node.FirstChild.Value
                        charPos = InStr(node.FirstChild.Value, "*x*") 'Used to determine if a single choice only question
                        If charPos = 0 Then
                            AnswerForFile = "bong"
                        End If
                        If charPos <> 0 Then 'Yes, explanation exists
                            'Get question explanation
                            RetrunMode = Len(node.FirstChild.Value)
                            RetrunMode = RetrunMode - charPos - 2
                            AnswerForFile = Mid(node.FirstChild.Value, charPos + 3, RetrunMode)
                        End If
                    End If
                Next
                ' Each question's answers are handed over as one array, and m_AnswerObj is cleared
                ' so the next question starts a fresh one.
                If Not IsNothing(MCQuizObj.m_AnswerObj) Then MCQuizObj.m_Answers(UBound(MCQuizObj.m_Answers)) = MCQuizObj.m_AnswerObj
                MCQuizObj.m_AnswerObj = Nothing
            Next
            'Save the answer tips....................
            If IsNothing(AnsTips) Then
                ' Preserve can change only the last dimension, so the eight tip rows stay and the
                ' question dimension grows to one past the last answer slot.
                ReDim Preserve AnsTips(7, UBound(MCQuizObj.m_Answers) + 1)
            Else
                ReDim Preserve AnsTips(7, UBound(MCQuizObj.m_Answers) + 1)
            End If

            For i = 0 To j - 1
                ' AnsTipStart is the zero-based position of the answer within its question,
                ' counted over every AnswerI element, empty ones included.
                AnsTipStart = 0
                nodeX = Nothing
                nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementAnswerElement & i)
                For Each node In nodeX
                    If node.FirstChild Is Nothing Then
                    Else
                        AnswerForFile = node.FirstChild.Value
                        AnswerForFile = Trim(AnswerForFile)
                        charPos = Len(AnswerForFile)
                        ' Example: if the third Answer1 element is Paris+, AnsTipStart is 2 and
                        ' question 1's correct answer becomes 3, since correct answers are counted
                        ' from 1.
                        If Mid(AnswerForFile, charPos, 1) = "+" Then
                            MCQuizObj.m_CorrectAnswer(i) = AnsTipStart + 1
                        End If
                        charPos = InStr(node.FirstChild.Value, "*x*") 'Used to determine if a single choice only question
                        If charPos = 0 Then
                            AnswerForFile = "bong"
                        End If
                        ' For Berlin*x*It is the capital, charPos is 7 and the length is 26, so 26
                        ' - 7 - 2 = 17 characters from position 10 give the tip It is the capital.
                        ' AnsTips has rows 0 to 7, so a tip on a ninth or later answer falls
                        ' outside it and the Catch below rejects the file.
                        If charPos <> 0 Then 'Yes, explanation exists
                            'Get answer tips
                            RetrunMode = Len(node.FirstChild.Value)
                            RetrunMode = RetrunMode - charPos - 2
                            AnswerForFile = Mid(node.FirstChild.Value, charPos + 3, RetrunMode)
                            AnsTips(AnsTipStart, i) = AnswerForFile
                        End If
                    End If
                    AnsTipStart = AnsTipStart + 1
                Next
            Next

        Catch
            MsgBox("Error opening the Quiz File")
            GoTo SetDefaultsForNextImport
        End Try

        ' A file that produced no answer slots is rejected in the same way as one without
        ' questions.
        If IsNothing(MCQuizObj.m_Answers) Then
            MsgBox("Error opening the Quiz File")
            GoTo SetDefaultsForNextImport
        End If

        'Written answer.....................................
        nodeX = Nothing
        Try
            nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementWrittenAnswerElement)
            For Each node In nodeX
                If node.FirstChild Is Nothing Then
                Else
                    If IsNothing(MCQuizObj.m_WrittenAnswer) Then
                        ReDim MCQuizObj.m_WrittenAnswer(0)
                    Else
                        ReDim Preserve MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_WrittenAnswer) + 1)
                    End If
                    Console.WriteLine(node.FirstChild.Value)
                    ' CType accepts True or False text; anything else throws, and every question
                    ' gets False.
                    MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_WrittenAnswer)) = CType(node.FirstChild.Value, Boolean)
                End If
            Next
        Catch
            ReDim MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_Question))
            For i = 0 To UBound(MCQuizObj.m_Question)
                MCQuizObj.m_WrittenAnswer(i) = False
            Next
        End Try
        If IsNothing(MCQuizObj.m_WrittenAnswer) Then
            ReDim MCQuizObj.m_WrittenAnswer(UBound(MCQuizObj.m_Question))
            For i = 0 To UBound(MCQuizObj.m_Question)
                MCQuizObj.m_WrittenAnswer(i) = False
            Next
        End If

        'Images................................
        nodeX = Nothing
        Try

            nodeX = xdoc.SelectNodes(xXMLQuizElementsElementPath & xm_XMLQuizElementImageElement)
            For Each node In nodeX
                If node.FirstChild Is Nothing Then
                Else
                    If IsNothing(MCQuizObj.m_Images) Then
                        ReDim MCQuizObj.m_Images(0)
                    Else
                        ReDim Preserve MCQuizObj.m_Images(UBound(MCQuizObj.m_Images) + 1)
                    End If

                    myElements = node.ChildNodes 'image path-string, width-integer, height-integer, border-integer, alignment-integer
                    If Not myElements Is Nothing Then
                        Console.WriteLine(myElements.Count)
                        Console.WriteLine(myElements.Item(0).InnerXml)
                        ' An empty path or none is kept as written. Any other name is looked up
                        ' under Resources\Images in the projects folder and becomes a full path,
                        ' or none when the file is missing.
                        If myElements.Item(0).InnerXml = "" Then
                            MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Path = myElements.Item(0).InnerXml
                        ElseIf LCase(myElements.Item(0).InnerXml) = "none" Then
                            MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Path = myElements.Item(0).InnerXml
                        ElseIf fs.FileExists(UserProjectsFolder & "\Resources\Images\" & myElements.Item(0).InnerXml) = False Then
                            MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Path = "none"
                        Else
                            MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Path = UserProjectsFolder & "\Resources\Images\" & myElements.Item(0).InnerXml
                        End If
                        ' The remaining four children are read by position. With fewer children
                        ' Item returns Nothing, the access throws, and the Catch replaces all
                        ' image entries with defaults.
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Width = CType(myElements.Item(1).InnerXml, Integer)
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Height = CType(myElements.Item(2).InnerXml, Integer)
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Border = CType(myElements.Item(3).InnerXml, Integer)
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Alignment = CType(myElements.Item(4).InnerXml, Integer)
                    Else
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Path = "-1"
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Width = 0
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Height = 0
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Border = 0
                        MCQuizObj.m_Images(UBound(MCQuizObj.m_Images)).Alignment = 0
                    End If
                End If
            Next
        Catch
            ' The defaults give one entry per answer slot, with path none and every size 0.
            ReDim MCQuizObj.m_Images(UBound(MCQuizObj.m_Answers))
            For i = 0 To UBound(MCQuizObj.m_Answers)
                MCQuizObj.m_Images(i).Path = "none"
                MCQuizObj.m_Images(i).Width = 0
                MCQuizObj.m_Images(i).Height = 0
                MCQuizObj.m_Images(i).Border = 0
                MCQuizObj.m_Images(i).Alignment = 0
            Next
        End Try
        If IsNothing(MCQuizObj.m_Images) Then
            ReDim MCQuizObj.m_Images(UBound(MCQuizObj.m_Answers))
            For i = 0 To UBound(MCQuizObj.m_Answers)
                MCQuizObj.m_Images(i).Path = "none"
                MCQuizObj.m_Images(i).Width = 0
                MCQuizObj.m_Images(i).Height = 0
                MCQuizObj.m_Images(i).Border = 0
                MCQuizObj.m_Images(i).Alignment = 0
            Next
        End If
        ' Success ends here; the labels below are reached only by GoTo.
        Return True
' Failure path: clears the quiz data to the same single-slot state Load creates and reports False.
SetDefaultsForNextImport:
        StartupSize = 0
        MCQuizObj.m_Question = Nothing
        MCQuizObj.m_Hints = Nothing
        MCQuizObj.m_WrittenAnswer = Nothing
        MCQuizObj.m_Answers = Nothing
        MCQuizObj.m_Critical = Nothing
        MCQuizObj.m_CorrectAnswer = Nothing
        MCQuizObj.m_Images = Nothing
        ReDim QuestionExplanation(StartupSize)
        ReDim AnsTips(7, StartupSize)
        ReDim MultiAnswers(StartupSize)
        Return False
' Reached when the file cannot be loaded or the trim step fails. The function ends without a
' Return and so yields False, without resetting the shared arrays.
ImportAll:
    End Function


    ''' <summary>
    ''' Carries a message, number, module name and line for an error report; ErrorObject is the
    ''' form's public instance of it.
    ''' </summary>
    Public Structure xstructError
        Public xMessage As String
        Public xErrorNumber As Integer
        Public xModuleName As String
        Public xLine As Integer
    End Structure


    Private Sub SaveButton_DockChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.DockChanged
    End Sub
End Class
