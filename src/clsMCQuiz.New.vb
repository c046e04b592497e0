' This partial quiz class holds quiz-wide settings as fields with defaults and a constructor that
' sets the file-dialog filters and resets the shared error record. RemoveOrphanAnswers compacts
' one question's answer array by dropping blank entries. It then shifts that question's stored
' correct-answer number so it still points at the same answer. GetInternal returns the text of a
' resource file, and CheckIfFileExists scans a folder's files for a name match that ignores case.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Resources

Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    Dim fred As New System.ComponentModel.BackgroundWorker
    Dim splash As New frmSplashGeneral()

    ''' <summary>
    ''' Taking the ticks modulo Integer.MaxValue keeps the seed inside Integer range, so CInt cannot
    ''' overflow.
    ''' </summary>
    Private objRandom As Random = New Random(CInt(Date.Now.Ticks Mod Integer.MaxValue))

#Region " REGION --- Public interfaces "

    Private m_TemplateVersion As String = "1.0"
    Private m_AdminPassword As String = "admin"
    Private m_AllowedTries As Integer = 0
    Private m_BackgroundColour As String = "silver"
    Private m_BackgroundImage As String = ""
    Private m_BrowserWindow As Integer = 0
    Private m_Feedback As Boolean = False
    Private m_QuizFeedback As Boolean = False
    Public m_Filename As String = "Untitled.MCQuiz"
    Private m_FloatingMenu As Boolean = False
    ''' <summary>
    ''' The settings colour is turned into an HTML colour string; this initializer must stay above
    ''' m_FontColour because field initializers run in declaration order.
    ''' </summary>
    Private strHtmlColor As String = System.Drawing.ColorTranslator.ToHtml(My.Settings.quizFontColor)
    Public m_FontColour As String = strHtmlColor

    Private m_FontType As String = My.Settings.quizFontType
    Private m_FontSize As Integer = 10
    Private m_FontStyle As Boolean = False
    Private m_ImageBorder As Boolean = True
    Private m_IsEncrypted As Integer = 0
    Private m_Language As String = "en"
    Private m_PartialMatching As Boolean = False
    Public m_QuizTitle As String = "Untitled"
    Private m_RestrictAccess As Boolean = False
    Private m_ShowCorrectAnswer As Boolean = True
    Private m_SoundOne As String = ""
    Private m_SoundTwo As String = ""
    Private m_SubmitResults As Boolean = True
    Private m_SubmitResultsEMailAddress As String = "mail@myserver.com"
    Private m_TimeAllowed As String = "000:00"
    Private m_Timeout As Boolean = False
    Private m_UserPassword As String = "user"
    Public m_QuizModifed As Boolean = False
    Private m_ColourChangeOption As Boolean = False
    Private m_MelsalinMailer As Boolean = False
    Public m_TaskManager As Boolean = False
    Private m_Relocate As Boolean = False
    Private m_RelocateLocation As String = "about:blank"
    Private m_CGILocation As String = ""
    Private m_FeedbackChoices As String = "0.0.0"

    Public Sub New()
        ' Each filter is a description|pattern pair, giving three choices in the dialog.
        m_QuizFileFilters = "All files (*.*)|*.*|Mutiple Choice files (*.MCQuiz)|*.MCQuiz|Old Multiple Choice Files (*MC.html)|*MC.html"
        ErrorObject.ErrorNumber = 0
        ErrorObject.Line = 0
        ErrorObject.Message = "NO_ERROR"
        ErrorObject.ModuleName = ""
    End Sub

    ''' <summary>
    ''' The correct answer is a 1-based position. Example: answers "A", "", "C", "" with correct
    ''' answer 3 become "A", "C". The blank at position 2 lies before 3, so the correct answer
    ''' becomes 2. Any exception makes the function return False.
    ''' </summary>
    Public Function RemoveOrphanAnswers(ByVal QuestionIndex As Integer) As Boolean
        Try

            Dim x As Integer
            Dim BlanksBeforeCorrect As Integer = 0
            Dim AnswerTemp() As structAnswer
            Dim AnswerTemp2() As structAnswer
            AnswerTemp = m_Answers(QuestionIndex)
            ReDim AnswerTemp2(0)
            ' Starting from Nothing lets the loop's IsNothing test detect the first kept answer.
            AnswerTemp2 = Nothing
            For x = 0 To UBound(AnswerTemp)
                If AnswerTemp(x).Answer <> "" Then
                    If IsNothing(AnswerTemp2) Then
                        ReDim AnswerTemp2(0)
                    Else
                        ReDim Preserve AnswerTemp2(UBound(AnswerTemp2) + 1)
                    End If
                    ' Only the Answer member is set on the kept entry.
                    AnswerTemp2(UBound(AnswerTemp2)).Answer = AnswerTemp(x).Answer
                ElseIf x + 1 < m_CorrectAnswer(QuestionIndex) Then
                    BlanksBeforeCorrect += 1
                End If
            Next x

            m_Answers(QuestionIndex) = AnswerTemp2
            Erase AnswerTemp2
            Erase AnswerTemp

            m_CorrectAnswer(QuestionIndex) = m_CorrectAnswer(QuestionIndex) - BlanksBeforeCorrect
            ' Clamps the correct answer to the new answer count. If every answer was blank, the
            ' array is Nothing, UBound throws and False is returned after the assignment.
            If m_CorrectAnswer(QuestionIndex) > UBound(m_Answers(QuestionIndex)) + 1 Then
                m_CorrectAnswer(QuestionIndex) = UBound(m_Answers(QuestionIndex)) + 1
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are ignored; the result is always the text of the resource file text1.txt.
    ''' </summary>
    Public Function GetInternal(ByVal text As String, ByVal quiz As String) As String
        text = GetResourceFile("text1.txt")
        Dim strArray As String = text
        Return strArray
    End Function

    ''' <summary>
    ''' Only FileName is trimmed before the lowercase comparison. An empty folder leaves the default
    ''' result of False, and Exit For keeps True once a match is found.
    ''' </summary>
    Public Function CheckIfFileExists(ByVal FolderPath As String, ByVal FileName As String) As Boolean
        Dim fs As New Scripting.FileSystemObject
        Dim f As Scripting.Folder
        Dim ff As Scripting.File
        f = fs.GetFolder(FolderPath)
        For Each ff In f.Files
            If LCase(ff.Name) = Trim(LCase(FileName)) Then
                CheckIfFileExists = True
                Exit For
            Else
                CheckIfFileExists = False
            End If
        Next
        fs = Nothing
    End Function

#End Region


End Class
