Imports System.IO
Imports System.Web

''' <summary>
''' The web quiz. makeHTML (m_ProgramType 1, all questions on one page) and makeSinglePageHTML
''' (m_ProgramType 2, one question at a time) fill the user's template from
''' UserProjectsFolder\Templates and write the page through mdlFileAccess. The helpers that look
''' for raw anchors (DataGather*, IncludeQRM, IncludeLocalHost, Restrictor, BrowserConfig) run
''' before MakeHTMLAnchors* renames the anchors; the named markers are filled after it, then the
''' TEXT placeholders, then CleanUpCode* removes the markers. A generator that cannot build the
''' page sets ReleaseMe and BackGroundWorkerSuccess to False and returns "55".
''' </summary>
Partial Public Class clsMCQuiz

    Private Const AnswerLetters As String = "abcdefgh"

    ''' <summary>
    ''' Builds the multi-question page from MCTemplate.html. SaveOption 50 (print) returns the
    ''' quiz as plain text and writes nothing.
    ''' </summary>
    Public Function makeHTML(ByVal PrintPrepare As String) As String
        Dim text As String
        Dim i As Integer
        Dim Questions As String = ""

        ReleaseMe = True
        Try
            If m_Question Is Nothing Then GoTo NoPage
            If SaveOption = 50 Then Return PrintText()

            text = ReadTemplate("MCTemplate.html", My.Resources.MCTemplate)

            ' These look for raw anchors, so they come before MakeHTMLAnchors.
            text = DataGather(text, "MC")
            text = AddSubmitScript(text, 1)
            Restrictor(text)
            text = BrowserConfig(text)
            If text = "failure" Then GoTo NoPage
            text = TimeOuter(text)

            If SaveOption = 4 Or SaveOption = 5 Then
                text = MakeHTMLAnchorsPHP(text)
            Else
                text = CutSection(text, "<!--ANCHOR#44-->", "<!--ANCHOR#46-->")
                text = MakeHTMLAnchors(text)
            End If

            For i = 0 To UBound(m_Question)
                Questions &= QuestionBlock(i)
            Next
            If SaveOption = 2 Then Questions = "<script type='text/javascript'>document.write(" & Literal(Questions) & ");</script>"
            text = Replace(text, "<!--***QUESTIONS***-->", Questions)
            text = Replace(text, "//<!--***ANSWERS***-->", PageData(1))
            text = Replace(text, "var PMatching=1;", "var PMatching=" & IIf(m_PartialMatching, 1, 0) & ";")
            text = FillPage(text)
            If RegisteredUser Then text = CutSection(text, "//REM1", "//REM2")

            text = MakeHTMLText(text)
            text = RemoveButtons(text)
            If SaveOption = 4 Or SaveOption = 5 Then
                text = CleanUpCodePHP(text)
            Else
                text = CleanUpCode(text)
            End If
            SavePage(text)
            Return text
        Catch ex As Exception
            CatchIt(ex)
        End Try
NoPage:
        ReleaseMe = False
        BackGroundWorkerSuccess = False
        Return "55"
    End Function

    ''' <summary>
    ''' Builds the one-question-at-a-time page from EXAMTemplate.html. "Edit2" returns the
    ''' template itself for the template editor. SQClassic adds the classic exam texts.
    ''' </summary>
    Public Function makeSinglePageHTML(ByVal PrintPrepare As String) As String
        Dim text As String

        ReleaseMe = True
        Try
            text = ReadTemplate("EXAMTemplate.html", My.Resources.EXAMTemplate)
            If PrintPrepare = "Edit2" Then Return text
            If m_Question Is Nothing Then GoTo NoPage
            If SaveOption = 50 Then Return PrintText()

            ' These look for raw anchors, so they come before MakeHTMLAnchorsSingleQuestion.
            text = DataGatherTwo(text, "SQ")
            text = AddSubmitScript(text, 2)
            Restrictor(text)
            text = BrowserConfig(text)
            If text = "failure" Then GoTo NoPage
            text = TimeOuter(text)

            If SaveOption <> 4 And SaveOption <> 5 Then
                text = CutSection(text, "<!--ANCHOR#39-->", "<!--ANCHOR#41-->")
            End If
            text = MakeHTMLAnchorsSingleQuestion(text)

            text = Replace(text, "//***SIZE", "var SIZE=" & m_Question.Length & ";")
            text = Replace(text, "//<!--***QUESTIONS***-->", PageData(2))
            text = Replace(text, "var PMatching=1;", "var PMatching=" & IIf(m_PartialMatching, 1, 0) & ";")
            text = FillPage(text)
            If RegisteredUser Then text = CutSection(text, "<!--*REM1*-->", "<!--*REM2*-->")

            If SQClassic Then text = MakeSQClassicTextOne(text)
            text = MakeHTMLSingleQuestionText(text)
            If SQClassic Then text = MakeSQClassicTextFour(text)
            text = RemoveButtons(text)
            text = CleanUpCodeSMC(text)
            SavePage(text)
            Return text
        Catch ex As Exception
            CatchIt(ex)
        End Try
NoPage:
        ReleaseMe = False
        BackGroundWorkerSuccess = False
        Return "55"
    End Function

    ''' <summary>
    ''' The user's copy in UserProjectsFolder\Templates (written at first run, replaced by the
    ''' template editor and UpdateTemplates); the built-in text when that file is absent.
    ''' </summary>
    Private Function ReadTemplate(ByVal FileName As String, ByVal BuiltIn As String) As String
        Dim TemplatePath As String = UserProjectsFolder & "\Templates\" & FileName
        If File.Exists(TemplatePath) Then Return File.ReadAllText(TemplatePath)
        Return BuiltIn
    End Function

    ''' <summary>
    ''' Removes the text from StartMarker up to EndMarker; EndMarker stays.
    ''' </summary>
    Private Function CutSection(ByVal text As String, ByVal StartMarker As String, ByVal EndMarker As String) As String
        Dim StartPoint As Integer = InStr(text, StartMarker)
        Dim EndPoint As Integer = InStr(text, EndMarker)
        If StartPoint = 0 Or EndPoint < StartPoint Then Return text
        Return Mid(text, 1, StartPoint - 1) & Mid(text, EndPoint)
    End Function

    ''' <summary>
    ''' Removes the input tag that carries IdText.
    ''' </summary>
    Private Function RemoveButton(ByVal text As String, ByVal IdText As String) As String
        Dim IdPoint As Integer = InStr(text, IdText)
        If IdPoint = 0 Then Return text
        Dim StartPoint As Integer = InStrRev(text, "<input", IdPoint)
        Dim EndPoint As Integer = InStr(IdPoint, text, ">")
        Return Mid(text, 1, StartPoint - 1) & Mid(text, EndPoint + 1)
    End Function

    ''' <summary>
    ''' Takes out the buttons the quiz options switch off. Runs after the TEXT placeholders are
    ''' filled, so the first "&gt;" after a button's id ends its tag.
    ''' </summary>
    Private Function RemoveButtons(ByVal text As String) As String
        If RemoveCalculateResultsButton Then text = RemoveButton(text, "'calculate1'")
        If Not QuizCloseButton Then text = RemoveButton(text, "'close1'")
        If Not m_SubmitResults Then text = RemoveButton(text, "'submit1'")
        Return text
    End Function

    ''' <summary>
    ''' The result script for the QRM database (SubmitResultsOptions 3) or the local host
    ''' (option 4), at the raw anchor of the layout (1: #43, 2: #38).
    ''' </summary>
    Private Function AddSubmitScript(ByVal text As String, ByVal QuizNumber As Integer) As String
        If Not m_SubmitResults Then Return text
        If My.Settings.LocalHostSet Then Return IncludeLocalHost(text, QuizNumber)
        If My.Settings.QRMSet Then Return IncludeQRM(text, QuizNumber)
        Return text
    End Function

    ''' <summary>
    ''' Fills the markers both layouts share: title, colours and background, sounds, options,
    ''' submit address, timer, question count, hints, buttons, the PHP form, the save-to-file
    ''' button, the decoder of the encrypted page and the SCORM calls.
    ''' </summary>
    Private Function FillPage(ByVal text As String) As String
        Dim i As Integer
        Dim s As String
        Dim Hint As String

        text = Replace(text, "<TITLE>title</TITLE>", "<TITLE>" & StripHTML(m_QuizTitle) & "</TITLE>")
        text = Replace(text, "<!--***HEADER***-->", "<h2>" & m_QuizTitle & "</h2>")

        s = "font-family:" & m_FontType & ";font-size:" & m_FontSize & "pt;color:" & m_FontColour & ";"
        text = Replace(text, "<!--BACKGROUND-->", "<style type='text/css'>body{background-color:" & m_BackgroundColour & ";" & s & "} STRONG{" & s & "}</style>")
        If m_BackgroundImage <> "" And LCase(m_BackgroundImage) <> "none" Then
            text = Replace(text, "<!--***BACKGROUND2-->", "<div id='background'><img src='" & PagePath(m_BackgroundImage) & "' width='100%' height='100%' alt=''></div>")
        End If

        ' SoundOne plays on a right answer, SoundTwo on a wrong one.
        text = Replace(text, "//***SOUNDARRAY***", "var SOUNDS=new Array(""" & JS(PagePath(m_SoundOne)) & """,""" & JS(PagePath(m_SoundTwo)) & """);")
        If PagePath(m_SoundOne) <> "" Then text = Replace(text, "SOUNDON1=0;", "SOUNDON1=1;")
        If PagePath(m_SoundTwo) <> "" Then text = Replace(text, "SOUNDON2=0;", "SOUNDON2=1;")

        text = Replace(text, "//***FEEDBACK OPTION***", "var feedback=" & IIf(m_QuizFeedback, 1, 0) & ";")
        If m_ShowCorrectAnswer Then text = Replace(text, "showAnswer=0;", "showAnswer=1;")
        If HideQuestionHints Then text = Replace(text, "var HIDE=0;", "var HIDE=1;")
        text = Replace(text, "FULL=0;", "FULL=" & m_BrowserWindow & ";")
        If m_Relocate Then
            text = Replace(text, "var goLoca1=0;var goLoca2=""about:blank"";", "var goLoca1=1;var goLoca2=""" & JS(m_RelocateLocation) & """;")
        End If

        text = Replace(text, "//***QUIZTIT", "var quiztitle=""" & JS(StripHTML(m_QuizTitle)) & """;")
        text = Replace(text, "//***ADDRESS", "var address=""" & JS(m_SubmitResultsEMailAddress) & """;")
        s = ""
        If m_MelsalinMailer Then s = "http://www.quizsoft.example/submit/quizmailer.php"
        If My.Settings.CGIMailerSet Then s = m_CGILocation
        text = Replace(text, "//*TACMAIL1", "var cgiAddress=""" & JS(s) & """;")
        text = Replace(text, "//*COUNT1", "var question=" & m_Question.Length & ";")

        ' TimeAllowed is "MMM:SS".
        s = "0"
        If m_Timeout Then
            s = CStr(Val(Split(m_TimeAllowed & ":", ":")(0)) * 60 + Val(Split(m_TimeAllowed & ":", ":")(1)))
            text = Replace(text, "<!--*TIMIN-->", "<div id='timeLeft'></div>")
        End If
        text = Replace(text, "//*TIMIN", "var timeAllowed=" & s & ";")

        s = "var hints=new Array();" & vbCrLf
        For i = 0 To UBound(m_Question)
            Hint = ""
            If m_Hints IsNot Nothing AndAlso i <= UBound(m_Hints) Then Hint = m_Hints(i)
            s &= "hints[" & i & "]=" & Literal(StripHTML(Hint)) & ";" & vbCrLf
        Next
        text = Replace(text, "//<!--***QUIZTIP***-->", s)

        If m_ColourChangeOption Then
            text = Replace(text, "<!--***COLOR-->", "<select onChange='document.body.style.backgroundColor=this.value;'><option value='" & m_BackgroundColour & "'>&nbsp;</option><option value='white'>white</option><option value='silver'>silver</option><option value='#ffffe0'>yellow</option><option value='#e0f0ff'>blue</option><option value='#e0ffe0'>green</option></select>")
        End If

        If SaveOption = 4 Or SaveOption = 5 Then
            text = Replace(text, "<!--HERE COMES THE PHP SECTION-->", "<!--HERE COMES THE PHP SECTION-->" & PHPForm())
        End If
        If SaveOption = 2 Then text = Replace(text, "function decodeIT(s){return s;}", "function decodeIT(s){return decodeURIComponent(s);}")
        text = Replace(text, "//<!--SAVETOFILE-->", IIf(SaveToFileOption, "r+="" <input type='button' value='Save Results' onClick='saveResults();'>"";", ""))
        If SCORM Then text = Replace(text, "<!--ANCHOR-SCORM-->", ScormScript())
        Return text
    End Function

    ''' <summary>
    ''' The form that posts the results to the PHP section of the page: the participant's name
    ''' (SaveOption 4), or also the database login (SaveOption 5). Its labels are TEXT
    ''' placeholders, which MakeHTMLText fills with the wording of the option.
    ''' </summary>
    Private Function PHPForm() As String
        Dim s As String = "<form name='host' method='post' action=''><b>//<!--TEXT#68--></b><br>" & vbCrLf
        Dim Done As String = "//<!--TEXT#73-->"
        Dim Failed As String = "//<!--TEXT#74-->"
        Dim SendLabel As String = "//<!--TEXT#70-->"
        If SaveOption = 5 Then
            s &= "//<!--TEXT#69--> <input type='text' name='QA' placeholder='//<!--TEXT#70-->'><br>" & vbCrLf & _
                 "//<!--TEXT#71--> <input type='text' name='HL'><br>" & vbCrLf & _
                 "//<!--TEXT#72--> <input type='text' name='UN'><br>" & vbCrLf & _
                 "//<!--TEXT#73--> <input type='password' name='PW'><br>" & vbCrLf & _
                 "//<!--TEXT#74--> <input type='text' name='DB'><br>" & vbCrLf & _
                 "//<!--TEXT#75--> <input type='text' name='CA'><br>" & vbCrLf
            Done = "//<!--TEXT#90-->"
            Failed = "//<!--TEXT#89-->"
            SendLabel = "//<!--TEXT#76-->"
        Else
            s &= "<input type='text' name='QA' placeholder='//<!--TEXT#69-->'><br>" & vbCrLf
        End If
        s &= "<input type='hidden' name='QN'><input type='hidden' name='QT'>" & vbCrLf & _
             "<input type='button' value='" & SendLabel & "' onClick='sendPHP();'></form>" & vbCrLf & _
             "<script type='text/javascript'>" & vbCrLf & _
             "function sendPHP(){var f=document.forms.host;f.QN.value=quiztitle;f.QT.value=totalcorrect+' / '+question+' '+PersInfo;f.submit();}" & vbCrLf & _
             "window.addEventListener('load',function(){if(typeof phpSent!='undefined'&&phpSent!=0){alert(phpSent==1?""" & Done & """:""" & Failed & """);}});" & vbCrLf & _
             "</script>" & vbCrLf
        Return s
    End Function

    ''' <summary>
    ''' The script data the page scores with. For each question: right = the letters of the
    ''' correct answer(s) ("b", or "ac" for a question with several), written = the expected text
    ''' of a written answer, qtext/atext = plain question and answer texts for the result lists,
    ''' expl = the explanation shown after answering. Layout 2 also carries the question, answer
    ''' and picture markup that its script shows one question at a time.
    ''' </summary>
    Private Function PageData(ByVal Layout As Integer) As String
        Dim s As New System.Text.StringBuilder
        Dim i, j As Integer
        Dim Answers() As structAnswer
        Dim Texts As String
        Dim Markup As String
        Dim Expl As String

        s.Append("var imgPath=""" & JS(ImagePrefix()) & """;" & vbCrLf)
        s.Append("var right=new Array();var written=new Array();var qtext=new Array();var atext=new Array();var expl=new Array();" & vbCrLf)
        If Layout = 2 Then s.Append("var Q=new Array();var A=new Array();var pics=new Array();" & vbCrLf)
        For i = 0 To UBound(m_Question)
            Answers = AnswerList(i)
            Texts = ""
            Markup = ""
            For j = 0 To UBound(Answers)
                Texts &= IIf(j = 0, "", ",") & Literal(StripHTML(Answers(j).Answer))
                If Layout = 2 Then Markup &= IIf(j = 0, "", ",") & Literal(AnswerMarkup(i, j, Answers(j).Answer, 2))
            Next
            s.Append("right[" & i & "]=" & Literal(RightLetters(i, UBound(Answers))) & ";")
            If IsWritten(i) And UBound(Answers) >= 0 Then
                s.Append("written[" & i & "]=" & Literal(StripHTML(Answers(CorrectIndex(i, UBound(Answers))).Answer)) & ";")
            End If
            s.Append("qtext[" & i & "]=" & Literal(StripHTML(m_Question(i))) & ";")
            s.Append("atext[" & i & "]=new Array(" & Texts & ");" & vbCrLf)
            Expl = ExplanationOf(i)
            s.Append("expl[" & i & "]=" & Literal(Lines(ExplanationText(Expl)) & DealWithQuestionExplanation(Expl, 1, i, Layout)) & ";" & vbCrLf)
            If Layout = 2 Then
                s.Append("Q[" & i & "]=" & Literal(Lines(m_Question(i)) & " " & DealWithQuestionExplanation(Expl, 2, i, 2)) & ";" & vbCrLf)
                s.Append("A[" & i & "]=new Array(" & Markup & ");" & vbCrLf)
                s.Append("pics[" & i & "]=" & Literal(QuestionPicture(i)) & ";" & vbCrLf)
            End If
        Next
        Return s.ToString
    End Function

    ''' <summary>
    ''' One question of the multi-question page: text, hint link, picture, answers and the place
    ''' for its feedback. Radio buttons score on click; several correct answers (check boxes) and
    ''' written answers score with their OK button.
    ''' </summary>
    Private Function QuestionBlock(ByVal i As Integer) As String
        Dim Answers() As structAnswer = AnswerList(i)
        Dim Expl As String = ExplanationOf(i)
        Dim s As String
        Dim j As Integer
        Dim Kind As String = "radio"
        Dim Hint As String = ""

        If m_Hints IsNot Nothing AndAlso i <= UBound(m_Hints) Then Hint = m_Hints(i)
        s = "<div class='question'><STRONG>" & (i + 1) & ". " & Lines(m_Question(i)) & " " & DealWithQuestionExplanation(Expl, 2, i, 1) & "</STRONG>"
        If Hint <> "" And Not HideQuestionHints Then s &= " <a href='javascript:showHint(" & i & ");'>[?]</a>"
        s &= "</div>" & vbCrLf & QuestionPicture(i) & vbCrLf & "<div class='answers'>" & vbCrLf
        If IsWritten(i) Then
            s &= "<input type='text' id='w" & i & "' size='40'> <input type='button' value='OK' onClick='checkQ(" & i & ");'>" & vbCrLf
        Else
            If Len(RightLetters(i, UBound(Answers))) > 1 Then Kind = "checkbox"
            For j = 0 To UBound(Answers)
                s &= "<input type='" & Kind & "' name='a" & i & "' id='a" & i & "_" & j & "'"
                If Kind = "radio" Then s &= " onClick='return checkQ(" & i & ");'"
                s &= "> <label for='a" & i & "_" & j & "'>" & AnswerMarkup(i, j, Answers(j).Answer, 1) & "</label><br>" & vbCrLf
            Next
            If Kind = "checkbox" Then s &= "<input type='button' value='OK' onClick='checkQ(" & i & ");'>" & vbCrLf
        End If
        s &= "</div>" & vbCrLf & "<div class='feedback' id='f" & i & "'></div>" & vbCrLf
        Return s
    End Function

    ''' <summary>
    ''' Answer text with the inline picture and the info tooltip its tip describes.
    ''' </summary>
    Private Function AnswerMarkup(ByVal i As Integer, ByVal j As Integer, ByVal Answer As String, ByVal Template As Integer) As String
        Dim Tip As String = Replace(TipOf(j, i), "*C*", "")
        Return "<STRONG>" & Lines(Answer) & AnswerGetPicture(Tip, 1, i, j, Template) & " " & AnswerGetPicture(Tip, 2, i, j, Template) & "</STRONG>"
    End Function

    ''' <summary>
    ''' The question's picture or media file, aligned and sized as stored.
    ''' </summary>
    Private Function QuestionPicture(ByVal i As Integer) As String
        Dim Pic As structPicture = Image(i)
        Dim fso As New Scripting.FileSystemObject
        Dim Name As String
        Dim Media As String
        Dim Size As String
        Dim Align As String = "left"

        If Pic.Path = "" Or LCase(Pic.Path) = "none" Then Return ""
        Name = fso.GetFileName(Pic.Path)
        Media = GetMediaType(Pic.Path)
        If Media <> "ok" Then Name = Mid(Name, 1, Len(Name) - 8) & Media
        Name = ImagePrefix() & Name
        Size = " width='" & Pic.Width & "' height='" & Pic.Height & "'"
        If Pic.Alignment = 1 Then Align = "center"
        If Pic.Alignment = 2 Then Align = "right"
        Select Case Media
            Case "ok"
                Name = "<img src='" & Name & "'" & Size & " border='" & IIf(Pic.Border = 1 Or Pic.Border = 11, 1, 0) & "' alt=''>"
            Case ".mp4", ".wmv", ".avi", ".mov", ".mpg", ".3gp", ".asf"
                Name = "<video src='" & Name & "'" & Size & " controls></video>"
            Case ".mp3", ".wav", ".wma", ".mid", ".mpa"
                Name = "<audio src='" & Name & "' controls></audio>"
            Case Else
                Name = "<embed src='" & Name & "'" & Size & ">"
        End Select
        Return "<div style='text-align:" & Align & "'>" & Name & "</div>"
    End Function

    ''' <summary>
    ''' The letters of the correct answer(s). CorrectAnswer is 1-based; for a question with several
    ''' correct answers the others carry "*C*" in their tips.
    ''' </summary>
    Private Function RightLetters(ByVal i As Integer, ByVal LastAnswer As Integer) As String
        Dim j As Integer
        Dim Letters As String = ""
        Dim Multi As Boolean = MultiAnswers IsNot Nothing AndAlso i <= UBound(MultiAnswers) AndAlso MultiAnswers(i)
        For j = 0 To LastAnswer
            If j = CorrectIndex(i, LastAnswer) Or (Multi And InStr(TipOf(j, i), "*C*") <> 0) Then
                Letters &= Mid(AnswerLetters, j + 1, 1)
            End If
        Next
        Return Letters
    End Function

    Private Function CorrectIndex(ByVal i As Integer, ByVal LastAnswer As Integer) As Integer
        Dim Index As Integer = 0
        If m_CorrectAnswer IsNot Nothing AndAlso i <= UBound(m_CorrectAnswer) Then Index = m_CorrectAnswer(i) - 1
        If Index < 0 Or Index > LastAnswer Then Index = 0
        Return Index
    End Function

    Private Function IsWritten(ByVal i As Integer) As Boolean
        Return m_WrittenAnswer IsNot Nothing AndAlso i <= UBound(m_WrittenAnswer) AndAlso m_WrittenAnswer(i)
    End Function

    ''' <summary>
    ''' The answers of question i; an empty array when it has none.
    ''' </summary>
    Private Function AnswerList(ByVal i As Integer) As structAnswer()
        Dim Answers() As structAnswer = Nothing
        If m_Answers IsNot Nothing AndAlso i <= UBound(m_Answers) Then Answers = m_Answers(i)
        If Answers Is Nothing Then Answers = New structAnswer() {}
        Return Answers
    End Function

    Private Function TipOf(ByVal j As Integer, ByVal i As Integer) As String
        If AnsTips Is Nothing OrElse j > UBound(AnsTips, 1) OrElse i > UBound(AnsTips, 2) Then Return ""
        Return AnsTips(j, i) & ""
    End Function

    Private Function ExplanationOf(ByVal i As Integer) As String
        If QuestionExplanation Is Nothing OrElse i > UBound(QuestionExplanation) Then Return ""
        Return QuestionExplanation(i) & ""
    End Function

    ''' <summary>
    ''' The explanation without its picture part (up to *PE*) and its caption (from *PM*), which
    ''' DealWithQuestionExplanation turns into markup.
    ''' </summary>
    Private Function ExplanationText(ByVal Expl As String) As String
        If InStr(Expl, "*PE*") <> 0 Then Expl = Mid(Expl, InStr(Expl, "*PE*") + 4)
        If InStr(Expl, "*PM*") <> 0 Then Expl = Mid(Expl, 1, InStr(Expl, "*PM*") - 1)
        Return Expl
    End Function

    ''' <summary>
    ''' Images beside the page under Resources/Images, or flat for the e-book (SaveOption 8, 9).
    ''' </summary>
    Private Function ImagePrefix() As String
        If SaveOption = 8 Or SaveOption = 9 Then Return ""
        Return "Resources/Images/"
    End Function

    ''' <summary>
    ''' A path relative to UserProjectsFolder as the page links it (file name only for the e-book).
    ''' </summary>
    Private Function PagePath(ByVal RelativePath As String) As String
        If RelativePath = "" Or LCase(RelativePath) = "none" Then Return ""
        RelativePath = Replace(RelativePath, "\", "/")
        If SaveOption = 8 Or SaveOption = 9 Then RelativePath = Mid(RelativePath, InStrRev(RelativePath, "/") + 1)
        Return RelativePath
    End Function

    Private Function JS(ByVal Text As String) As String
        Return HttpUtility.JavaScriptStringEncode(Text & "")
    End Function

    ''' <summary>
    ''' A script string of quiz data. The encrypted page (SaveOption 2) writes each UTF-8 byte as
    ''' %XX, as URLDecode reads coded text, and its decodeIT undoes the escapes.
    ''' </summary>
    Private Function Literal(ByVal Text As String) As String
        If SaveOption <> 2 Then Return """" & JS(Text) & """"
        Dim s As New System.Text.StringBuilder("decodeIT(""")
        For Each b As Byte In System.Text.Encoding.UTF8.GetBytes(Text & "")
            s.Append("%" & Hex(b).PadLeft(2, "0"c))
        Next
        Return s.Append(""")").ToString
    End Function

    Private Function Lines(ByVal Text As String) As String
        Return Replace(Replace(Text & "", vbCr, ""), vbLf, "<br>")
    End Function

    ''' <summary>
    ''' The quiz as plain text for printing: title, numbered questions, lettered answers.
    ''' </summary>
    Private Function PrintText() As String
        Dim s As String = StripHTML(m_QuizTitle) & vbCrLf & vbCrLf
        Dim Answers() As structAnswer
        Dim i, j As Integer
        For i = 0 To UBound(m_Question)
            s &= (i + 1) & ". " & StripHTML(m_Question(i)) & vbCrLf
            Answers = AnswerList(i)
            If IsWritten(i) Then
                s &= "     ____________________" & vbCrLf
            Else
                For j = 0 To UBound(Answers)
                    s &= "     " & Mid(AnswerLetters, j + 1, 1) & ") " & StripHTML(Answers(j).Answer) & vbCrLf
                Next
            End If
            s &= vbCrLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' SaveOption 2 gives the page to UserTempFolder (SaveCodedTempFile), 4 and 5 to tempPHP.html,
    ''' every other option to UserProjectsFolder\temp.html.
    ''' </summary>
    Private Sub SavePage(ByVal text As String)
        If SaveOption = 2 Then
            SaveCodedTempFile(text)
        ElseIf SaveOption = 4 Or SaveOption = 5 Then
            SaveTempPHPFile(text)
        Else
            SaveTempFile(text)
        End If
    End Sub

    Private Sub MakePage()
        If m_ProgramType = 1 Then MCQuizObj.makeHTML("hallo")
        If m_ProgramType = 2 Then MCQuizObj.makeSinglePageHTML("hallo")
        If m_ProgramType = 3 Then MCQuizObj.makeRevisionHTML("hallo")
        If m_ProgramType = 4 Then MCQuizObj.makePlaytimeHTML("hallo")
    End Sub

    ''' <summary>
    ''' Runs on the worker thread for SaveAsHTML (SaveOption 1, or 71 for the FTP upload). Builds
    ''' temp.html and copies it with the images and sounds it uses beside the chosen path.
    ''' </summary>
    Private Sub htmlWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles htmlWorker.DoWork
        Dim fso As New Scripting.FileSystemObject
        Dim BaseName As String = fso.GetBaseName(ExportPath)
        Dim Folder As String = fso.GetParentFolderName(ExportPath)
        Try
            RemoveWriteProtection()
            MakePage()
            If ReleaseMe = False Then Exit Sub
            If SaveOption = 71 Then
                If fso.FolderExists(UserTempFolder) Then fso.DeleteFolder(UserTempFolder, True)
                fso.CreateFolder(UserTempFolder)
                Folder = UserTempFolder & "\FTPUpload"
                fso.CreateFolder(Folder)
                FTPQuizFilePath = Folder & "\"
                FTPQuizFileName = BaseName & ".html"
            End If
            CopyPage(UserProjectsFolder & "\temp.html", Folder, BaseName & ".html")
        Catch ex As Exception
            htmlWorker.ReportProgress(10)
            System.Threading.Thread.Sleep(100)
            ExportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread for SaveAsPHP: 4 (data file) and 5 (MySQL), or 72 and 73 for the
    ''' FTP upload, which build the page as 4 and 5. Copies tempPHP.html as .php with the images
    ''' and sounds it uses.
    ''' </summary>
    Private Sub phpWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles phpWorker.DoWork
        Dim fso As New Scripting.FileSystemObject
        Dim BaseName As String = fso.GetBaseName(ExportPath)
        Dim Folder As String = fso.GetParentFolderName(ExportPath)
        Dim MS As Integer = SaveOption
        Try
            RemoveWriteProtection()
            If SaveOption = 72 Then SaveOption = 4
            If SaveOption = 73 Then SaveOption = 5
            MakePage()
            SaveOption = MS
            If ReleaseMe = False Then Exit Sub
            If SaveOption = 72 Or SaveOption = 73 Then
                If fso.FolderExists(UserTempFolder) Then fso.DeleteFolder(UserTempFolder, True)
                fso.CreateFolder(UserTempFolder)
                Folder = UserTempFolder & "\FTPUpload"
                fso.CreateFolder(Folder)
                FTPQuizFilePath = Folder & "\"
                FTPQuizFileName = BaseName & ".php"
            End If
            CopyPage(UserProjectsFolder & "\tempPHP.html", Folder, BaseName & ".php")
        Catch ex As Exception
            SaveOption = MS
            phpWorker.ReportProgress(10)
            System.Threading.Thread.Sleep(100)
            ExportError(ex)
        End Try
    End Sub

    Private Sub ExportError(ByVal ex As Exception)
        If InStr(LCase(ex.Message), "permission denied") <> 0 Then
            MsgBox("The folder you have chosen or one of its sub-folders is either write protected or you do not have the necessary user priveleges to use it as a quiz export location." & vbCrLf & "Please check or select an alternatice destination for your quiz.", MsgBoxStyle.Information, "Multiple Choice Quiz Maker")
        Else
            MsgBox(ex.Message)
        End If
        BackGroundWorkerSuccess = False
    End Sub

    ''' <summary>
    ''' Copies the page as Folder\PageName and the files it links to Folder\Resources, as
    ''' SaveAsEncryptedHTML does: question pictures (f.gif for a missing one), tip and explanation
    ''' pictures (missing.gif), background, the fixed images, tt.wav and the two sounds.
    ''' </summary>
    Private Sub CopyPage(ByVal Source As String, ByVal Folder As String, ByVal PageName As String)
        Dim fso As New Scripting.FileSystemObject
        Dim Images As String = UserProjectsFolder & "\Resources\Images\"
        Dim Target As String = Folder & "\Resources\Images\"
        Dim Temp As String
        Dim Media As String
        Dim i As Integer

        fso.CopyFile(Source, Folder & "\" & PageName)
        If Not fso.FolderExists(Folder & "\Resources") Then fso.CreateFolder(Folder & "\Resources")
        If Not fso.FolderExists(Target) Then fso.CreateFolder(Target)
        If Not fso.FolderExists(Folder & "\Resources\Sounds") Then fso.CreateFolder(Folder & "\Resources\Sounds")

        If m_Images IsNot Nothing Then
            For i = 0 To UBound(m_Images)
                Temp = m_Images(i).Path
                If Temp <> "" And LCase(Temp) <> "none" Then
                    Media = GetMediaType(Temp)
                    If Media <> "ok" Then Temp = Mid(Temp, 1, Len(Temp) - 8) & Media
                    If Not fso.FileExists(Temp) Then Temp = Images & "f.gif"
                    fso.CopyFile(Temp, Target & fso.GetFileName(Temp))
                End If
            Next
        End If
        If PropertiesImages IsNot Nothing Then
            For i = 0 To UBound(PropertiesImages)
                Temp = PropertiesImages(i)
                If Temp <> "" Then
                    If Not fso.FileExists(Images & Temp) Then Temp = "missing.gif"
                    fso.CopyFile(Images & Temp, Target & LCase(Temp))
                End If
            Next
        End If
        If m_BackgroundImage <> "" And LCase(m_BackgroundImage) <> "none" Then
            fso.CopyFile(UserProjectsFolder & "\" & m_BackgroundImage, Folder & "\" & m_BackgroundImage)
        End If
        If m_ProgramType = 3 Then
            For Each Temp In New String() {"scroller_up.gif", "scroller_up_button.gif", "scroller_down.gif", "scroller_down_button.gif"}
                fso.CopyFile(Images & Temp, Target & Temp)
            Next
        End If
        If m_ProgramType = 4 Then
            For Each Temp In New String() {"1a.gif", "2a.gif", "3a.gif", "bulb.gif", "money2.gif", "p1.gif", "p2.gif", "p3.gif", "p4.gif", "p5.gif", "play1.gif", "play2.gif", "quest.gif", "w1.gif", "w2.gif", "w3.gif", "w4.gif", "w5.gif", "w6.gif", "img6.gif"}
                fso.CopyFile(Images & Temp, Target & Temp)
            Next
        End If
        If SQClassic And My.Settings.PrintCert Then fso.CopyFile(Images & "seal.gif", Target & "seal.gif")
        For Each Temp In New String() {"arrow1.gif", "correct.gif", "incorrect.gif", "f.gif", "missing.gif", "info.gif"}
            fso.CopyFile(Images & Temp, Target & Temp)
        Next
        Temp = UserProjectsFolder & "\Resources\Sounds\tt.wav"
        File.SetAttributes(Temp, File.GetAttributes(Temp) And Not FileAttributes.ReadOnly)
        fso.CopyFile(Temp, Folder & "\Resources\Sounds\tt.wav")
        If m_SoundOne <> "" And LCase(m_SoundOne) <> "none" Then fso.CopyFile(UserProjectsFolder & "\" & m_SoundOne, Folder & "\" & m_SoundOne)
        If m_SoundTwo <> "" And LCase(m_SoundTwo) <> "none" Then fso.CopyFile(UserProjectsFolder & "\" & m_SoundTwo, Folder & "\" & m_SoundTwo)
    End Sub

End Class
