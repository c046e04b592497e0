' Loads a quiz saved as an HTML page back into the class's quiz state, turning the page's hidden
' key section into question, answer, answer-key, image and option arrays. OpenOldQuiz first
' empties the class arrays it fills, reads the whole file, rejects pages without the expected
' markers, optionally decodes the text, and takes the submit address, template variant and title
' from the page. It then cuts the text down to what follows the key marker and walks it with one
' position counter p. Fields are read character by character and end at '|', '*' closes a list and
' '#' opens an optional section, so the sections must come in the order the code reads them. The
' last loops size m_Images, m_Hints, m_Critical, AnsTips, QuestionExplanation and MultiAnswers to
' the question count CountIt, so they line up by index with m_Question.
Imports System.IO

Partial Public Class clsMCQuiz : Implements mdlIQuiz.IMCQuiz
    ''' <summary>
    ''' Returns an empty string when parsing reaches its end or stops early at a '*' in the
    ''' background-image field. Returns Nothing for the "Cancel" name, an empty or missing file, a
    ''' page without the genuine marker, a page with no known template marker, or a page without the
    ''' key marker.
    ''' </summary>
    Public Function OpenOldQuiz(ByVal m_Filename As String) As String
        Dim HO As Integer, intTemp As Integer, BorderWidth As Integer, CountIt As Integer
        ' Scratch arrays indexed by question number, 0 to 150. As the loop after the answer groups
        ' shows, QuestionText, Ans and Image2 to Image4 hold each question's up to five answer
        ' choices.
        Dim PossAns(150) As String
        Dim CorrectAns(150) As Integer
        Dim QuestionText(150) As String
        Dim Ans(150) As String
        Dim Image2(150) As String
        Dim Image3(150) As String
        Dim Image4(150) As String
        Dim Image1(150) As String
        Dim strTempY As String
        Dim IMGAlign As Integer
        Dim m As Integer
        Dim X As Integer
        Dim aFile As FileInfo
        Dim p As Object, K As Integer, Q As Object
        Dim FSO As Scripting.FileSystemObject
        Dim Ans1 As String
        Dim strTempZ As String
        Dim strTemp98 As String
        Dim n As Integer
        Dim Bad As Integer, temp As String, temp2 As String
        Dim temp1 As String
        Dim ImageFile As String
        Dim strTemp, strTemp1, strTemp2 As String
        Dim strTemp3 As String
        Dim BB As Integer
        Dim BadFile As Integer
        Dim Bad1 As Integer
        Dim HyterCounter As Integer
        Dim Colours1() As String
        Dim FileIN As StreamReader
        Dim MC1(155) As String
        Dim MC2(155) As String

        strTempY = ""
        Dim Tips(150) As String
        ' FSO is used only for the exists checks, path splitting and copies that place background
        ' and question images in the projects folder.
        FSO = New Scripting.FileSystemObject()
        aFile = New FileInfo(m_Filename)
        ' ImagePath, ImgW and ImgH hold each question's image path and size until the end of the
        ' method, where they are copied into m_Images; any width or height that no size digit sets
        ' stays 0.
        Dim ImagePath(150) As String
        Dim ImgW(150) As Integer
        Dim ImgH(150) As Integer
        BB = 0
        m_BackgroundColour = "silver"
        ' Each class array is emptied and set to Nothing because every fill loop below uses
        ' IsNothing to choose between creating a one-element array and growing it by one with
        ' ReDim Preserve. Without this, values from a previously opened quiz would be appended to.
        If Not m_Question Is Nothing Then
            ReDim m_Question(-1)
            m_Question = Nothing
        End If
        If Not m_Answers Is Nothing Then
            ReDim m_Answers(-1)
            m_Answers = Nothing
        End If
        If Not m_AnswerObj Is Nothing Then
            ReDim m_AnswerObj(-1)
            m_AnswerObj = Nothing
        End If
        If Not m_CorrectAnswer Is Nothing Then
            ReDim m_CorrectAnswer(-1)
            m_CorrectAnswer = Nothing
        End If
        If Not m_WrittenAnswer Is Nothing Then
            ReDim m_WrittenAnswer(-1)
            m_WrittenAnswer = Nothing
        End If
        If Not m_Images Is Nothing Then
            ReDim m_Images(-1)
            m_Images = Nothing
        End If
        If Not m_Hints Is Nothing Then
            ReDim m_Hints(-1)
            m_Hints = Nothing
        End If
        If Not m_Critical Is Nothing Then
            ReDim m_Critical(-1)
            m_Critical = Nothing
        End If
        If Not QuestionExplanation Is Nothing Then
            ReDim QuestionExplanation(-1)
            QuestionExplanation = Nothing
        End If
        If Not AnsTips Is Nothing Then
            ReDim AnsTips(-1, -1)
            AnsTips = Nothing
        End If
        If Not MultiAnswers Is Nothing Then
            ReDim MultiAnswers(-1)
            Array.Clear(MultiAnswers, 0, MultiAnswers.Length)
            MultiAnswers = Nothing
        End If

        X = 0
        ' The name "Cancel" means no file was chosen: nothing is read, Nothing is returned, and
        ' the class arrays stay emptied.
        If m_Filename = "Cancel" Then
            m_Filename = "Untitled.MCQuiz"
            OpenOldQuiz = Nothing
            Exit Function
        End If
        Application.DoEvents()
        ' An empty name or a path with no existing file returns Nothing without reading anything.
        If m_Filename <> "" And aFile.Exists = True Then


            If Not m_Question Is Nothing Then
                ReDim m_Question(-1)
                m_Question = Nothing
            End If
            If Not m_Answers Is Nothing Then
                ReDim m_Answers(-1)
                m_Answers = Nothing
            End If
            If Not m_AnswerObj Is Nothing Then
                ReDim m_AnswerObj(-1)
                m_AnswerObj = Nothing
            End If
            If Not m_CorrectAnswer Is Nothing Then
                ReDim m_CorrectAnswer(-1)
                m_CorrectAnswer = Nothing
            End If
            If Not m_WrittenAnswer Is Nothing Then
                ReDim m_WrittenAnswer(-1)
                m_WrittenAnswer = Nothing
            End If
            If Not m_Images Is Nothing Then
                ReDim m_Images(-1)
                m_Images = Nothing
            End If

            If Not m_Hints Is Nothing Then
                ReDim m_Hints(-1)
                m_Hints = Nothing
            End If
        Else
            OpenOldQuiz = Nothing
            Exit Function
        End If
        ' The whole page is read into one string and the reader is closed before parsing, so every
        ' later step works on ReadFile in memory with 1-based positions.
        FileIN = New StreamReader(m_Filename)
        Dim ReadFile As String = FileIN.ReadToEnd()
        FileIN.Close()
        ' From here on, any runtime error is skipped and execution goes on with the next
        ' statement, such as a failed CInt on a non-digit or an index past 150 in the scratch
        ' arrays. A malformed page therefore yields partly filled arrays rather than an exception.
        On Error Resume Next
        K = Len(ReadFile)
        ' A page without the genuine marker is rejected first: Feedback is set to True, the user
        ' is told, and Nothing is returned.
        p = InStr(ReadFile, "<!--***GENUINE***-->")
        If p = 0 Then
            BadFile = 1
            MsgBox("Sorry! You must open a MC Quiz Maker Html file", MsgBoxStyle.Information)
            Feedback = True
            OpenOldQuiz = Nothing
            Exit Function
        End If
        BadFile = 0
        K = Len(ReadFile)
        ' Without the multiple-choice template marker, the other template markers are tried in
        ' turn only to tell the user which template made the page. After one of those messages the
        ' function does not exit. It falls through to the final loops, which do nothing while
        ' CountIt is 0, and returns an empty string. Only a page that matches none of the markers
        ' sets Feedback and returns Nothing.
        p = InStr(ReadFile, "<!--***MCTEMPLATE")
        If p = 0 Then
            BadFile = 1
            K = Len(ReadFile)
            p = InStr(ReadFile, "<!--***ESTEMPLATE")
            If p > 0 Then
                MsgBox("Sorry! The file you are trying to open was created with the ENERGY SAVER Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the project directory", MsgBoxStyle.Information)
            Else
                K = Len(ReadFile)
                p = InStr(ReadFile, "<!--***QTTEMPLATE")
                If p > 0 Then
                    MsgBox("Sorry! The file you are trying to open was created with the QUESTION TIME Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the project directory", MsgBoxStyle.Information)
                Else
                    K = Len(ReadFile)
                    p = InStr(ReadFile, "<!--***IOWTEMPLATE")
                    If p > 0 Then
                        MsgBox("Sorry! The file you are trying to open was created with the IN OTHER WORDS Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the project directory", MsgBoxStyle.Information)
                    Else
                        K = Len(ReadFile)
                        p = InStr(ReadFile, "<!--***WYOTEMPLATE")
                        If p > 0 Then
                            MsgBox("Sorry! The file you are trying to open was created with the WHAT'S YOUR OPINION Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the project directory", MsgBoxStyle.Information)
                        Else
                            K = Len(ReadFile)
                            p = InStr(ReadFile, "<!--***GTTEMPLATE")
                            If p > 0 Then
                                MsgBox("Sorry! The file you are trying to open was created with the GAP TEXT Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the project directory", MsgBoxStyle.Information)
                            Else
                                K = Len(ReadFile)
                                p = InStr(ReadFile, "<!--***FCTEMPLATE")
                                If p > 0 Then
                                    MsgBox("Sorry! The file you are trying to open was created with the FLASHCARDS Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the project directory", MsgBoxStyle.Information)
                                Else
                                    K = Len(ReadFile)
                                    p = InStr(ReadFile, "<!--***MMTEMPLATE")
                                    If p > 0 Then
                                        MsgBox("Sorry! The file you are trying to open was created with the MASTERMIND Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the projects directory", MsgBoxStyle.Information)
                                    Else
                                        K = Len(ReadFile)
                                        p = InStr(ReadFile, "<!--***PTTEMPLATE")
                                        If p > 0 Then
                                            MsgBox("Sorry! The file you are trying to open was created with the PLAYTIME Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the projects directory", MsgBoxStyle.Information)
                                        Else
                                            K = Len(ReadFile)
                                            p = InStr(ReadFile, "<!--***PATEMPLATE")
                                            If p > 0 Then
                                                MsgBox("Sorry! The file you are trying to open was created with the PAIRS Template. For the MULTIPLE CHOICE template, the files are marked with ...MC.html in the projects directory", MsgBoxStyle.Information)
                                            Else
                                                MsgBox("Sorry! You must open a genuine MULTIPLE CHOICE Html file", MsgBoxStyle.Information)
                                                Feedback = True
                                                OpenOldQuiz = Nothing
                                                Exit Function
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' A CODE2 marker sets m_IsEncrypted to 2, and the whole text is replaced by
            ' GlobalCoder.Decoder's result before any later marker is searched. p + 9 steps past
            ' the nine-character marker, and the characters after it up to '*' are gathered into
            ' temp.
            p = InStr(ReadFile, "<!--CODE2")
            If p > 0 Then
                m_IsEncrypted = 2
                temp = ""
                p = p + 9
                While strTempY <> "*" AndAlso p <= Len(ReadFile)
                    strTempY = Mid$(ReadFile, p, 1)
                    temp = temp & strTempY
                    p = p + 1
                    strTempY = Mid$(ReadFile, p, 1)
                End While
                ReadFile = GlobalCoder.Decoder(ReadFile)
                BB = 1
            End If
            ' CODED is searched for in the text as it stands after any CODE2 decoding. The
            ' characters after it up to '*' are read as a number and passed with the whole text to
            ' URLDecode. For example, with no CODE2 marker present, "<!--CODED12*" gives temp "12"
            ' and calls URLDecode(12, ReadFile).
            p = InStr(ReadFile, "<!--CODED")
            If p > 0 Then
                m_IsEncrypted = 1
                temp = ""
                p = p + 9
                While strTempY <> "*" AndAlso p <= Len(ReadFile)
                    strTempY = Mid$(ReadFile, p, 1)
                    temp = temp & strTempY
                    p = p + 1
                    strTempY = Mid$(ReadFile, p, 1)
                End While
                ReadFile = URLDecode(CType(temp, Long), ReadFile)
            End If
            If BB = 0 Then m_IsEncrypted = 0
            p = InStr(ReadFile, "var address")
            If p <> 0 Then

                m_SubmitResults = True
                Q = InStr(ReadFile, "//***POSTNAM")
                p = p + 13
                Q = Q - 2
                strTemp = Trim$(Mid$(ReadFile, p, (Q - p)))
                strTemp = Trim$(strTemp)

                ' Each pass removes one double quote by joining the text before and after it, and
                ' the next loop does the same for semicolons. K, the current length, is always
                ' enough for Mid to take the rest, so a raw value of "abc"; ends as abc.
                While True
                    K = Len(strTemp)
                    p = InStr(strTemp, Chr(34))
                    If p = 0 Then Exit While
                    strTemp1 = Left(strTemp, (p - 1))
                    strTemp2 = Mid(strTemp, (p + 1), K)
                    strTemp = strTemp1 & strTemp2
                End While
                While True
                    K = Len(strTemp)
                    p = InStr(strTemp, ";")
                    If p = 0 Then Exit While
                    strTemp1 = Left(strTemp, (p - 1))
                    strTemp2 = Mid(strTemp, (p + 1), K)
                    strTemp = strTemp1 & strTemp2
                End While
                m_SubmitResultsEMailAddress = strTemp

            Else
                m_SubmitResults = False
            End If
            ' m_MelsalinMailer records whether the page contains the one mailer script address
            ' searched for here. It is only updated when submission is on; otherwise it keeps its
            ' earlier value.
            If m_SubmitResults = True Then
                p = InStr(ReadFile, "http://www.quizsoft.example/submit/quizmailer.php")
                If p <> 0 Then
                    m_MelsalinMailer = True
                Else
                    m_MelsalinMailer = False
                End If
            End If
            ' The digit after the template marker sets two options: 1 turns both off, 2 gives
            ' colour change only, 3 gives the floating menu only, and 4 gives both. Every check
            ' runs, so the last matching marker wins, and a page with none of the four leaves both
            ' flags unchanged.
            p = InStr(ReadFile, "<!--***MCTEMPLATE1")
            If p > 0 Then
                m_FloatingMenu = False
                m_ColourChangeOption = False
            End If
            p = InStr(ReadFile, "<!--***MCTEMPLATE2")
            If p > 0 Then
                m_FloatingMenu = False
                m_ColourChangeOption = True
            End If
            p = InStr(ReadFile, "<!--***MCTEMPLATE3")
            If p > 0 Then
                m_FloatingMenu = True
                m_ColourChangeOption = False
            End If
            p = InStr(ReadFile, "<!--***MCTEMPLATE4")
            If p > 0 Then
                m_FloatingMenu = True
                m_ColourChangeOption = True
            End If

            n = 1
            K = Len(ReadFile)
            ' The title is the text after <TITLE> up to the next '<', passed through FromUnicode.
            ' m_QuizTitle is cleared only when the tag is found.
            p = InStr(ReadFile, "<TITLE>")
            If p <> 0 Then m_QuizTitle = ""
            p = p + 7
            While strTempY <> "<" AndAlso p <= Len(ReadFile)
                strTempY = Mid$(ReadFile, p, 1)
                m_QuizTitle = m_QuizTitle & strTempY
                p = p + 1
                strTempY = Mid$(ReadFile, p, 1)
            End While
            m_QuizTitle = FromUnicode(m_QuizTitle)
            K = Len(ReadFile)
            ' The hidden key section starts after "<!-- <KEY>"; a page without it is rejected in
            ' the same way as a non-genuine one.
            p = InStr(ReadFile, "<!-- <KEY>")
            If p = 0 Then
                BadFile = 1
                Feedback = True
                MsgBox("Sorry! You must open a genuine MC Quiz Maker Html file", MsgBoxStyle.Information)
                OpenOldQuiz = Nothing
                Exit Function
            End If
            p = InStr(ReadFile, "<!-- <KEY>")
            ' p + 10 skips the ten-character marker and ReadFile is cut to start right after it,
            ' so from here on p counts from 1 within the key section.
            p = p + 10
            n = 0
            ReadFile = Mid$(ReadFile, p, K)
            p = 1

            ' Reads the question list: each question ends at '|' and the list ends at "|*". Each
            ' text passes through FromUnicode and is appended to m_Question, and CountIt counts
            ' them, so CountIt sizes every per-question array built later. For example, "Q1|Q2|*"
            ' gives m_Question {"Q1", "Q2"} and CountIt 2, and leaves p on the character after
            ' '*'.
            While p <= Len(ReadFile)
                strTemp3 = ""
                ' This scan pattern is used throughout: read the character at p, append it,
                ' advance, then peek at the next one. The loop stops with p on the delimiter,
                ' which is never appended. Because strTempY carries over between loops, a loop
                ' entered while it already holds the delimiter reads nothing, which is why some
                ' places reset it first.
                While strTempY <> "|" AndAlso p <= Len(ReadFile)
                    strTempY = Mid$(ReadFile, p, 1) 'Question
                    strTemp3 = strTemp3 & strTempY
                    p = p + 1
                    strTempY = Mid$(ReadFile, p, 1)
                End While
                Q = p + 1
                strTempY = Mid$(ReadFile, Q, 1)
                strTemp3 = FromUnicode(strTemp3)
                If strTemp3 IsNot Nothing Then

                    If IsNothing(m_Question) = True Then
                        ReDim m_Question(0)
                    Else
                        ReDim Preserve m_Question(UBound(m_Question) + 1)
                    End If
                    Console.WriteLine(strTemp3)

                    CountIt = CountIt + 1
                    m_Question(UBound(m_Question)) = strTemp3
                End If
                ' The repeated tests act as one branch. On '*', n returns to 0 for the answer
                ' groups, p jumps over "|*" and the loop ends. Otherwise n advances, p moves to Q
                ' and the next question is read.
                If strTempY = "*" Then
                    n = 0
                End If
                If strTempY = "*" Then
                    p = p + 2
                End If
                If strTempY = "*" Then Exit While
                If strTempY <> "*" Then
                    n = n + 1
                End If
                If strTempY <> "*" Then
                    p = Q
                End If
                If strTempY <> "*" Then
                    Continue While
                End If
                strTemp3 = ""
                Exit While
            End While
' Each question's group holds up to five answer choices separated by '|'. The first two are always
' read, and a '*' after the second, third or fourth choice ends the group early. Groups follow one
' another as "A|B|*C|D|E|*", and the list ends when a '|' follows a group's '*'; n is the group's
' question index.
First:
            m = 0

            While strTempY <> "|" AndAlso p <= Len(ReadFile)                   'QuestionText
                strTempY = Mid$(ReadFile, p, 1)
                QuestionText(n) = QuestionText(n) & strTempY
                p = p + 1
                strTempY = Mid$(ReadFile, p, 1)
            End While

            Q = p + 1
            strTempY = Mid$(ReadFile, Q, 1)
            p = Q
            m = 1
            While strTempY <> "|" AndAlso p <= Len(ReadFile)                   'Answers
                strTempY = Mid$(ReadFile, p, 1)
                Ans(n) = Ans(n) & strTempY
                p = p + 1
                strTempY = Mid$(ReadFile, p, 1)
            End While


            Q = p + 1
            strTempY = Mid$(ReadFile, Q, 1)

            If strTempY = "*" Then GoTo NextQus

            p = Q
            m = 2
            While strTempY <> "|" AndAlso p <= Len(ReadFile)                   'TWO
                strTempY = Mid$(ReadFile, p, 1)
                Image2(n) = Image2(n) & strTempY
                p = p + 1
                strTempY = Mid$(ReadFile, p, 1)
            End While
            Q = p + 1
            strTempY = Mid$(ReadFile, Q, 1)
            If strTempY = "*" Then GoTo NextQus
            p = Q
            m = 3
            While strTempY <> "|" AndAlso p <= Len(ReadFile)                   'THREE
                strTempY = Mid$(ReadFile, p, 1)
                Image3(n) = Image3(n) & strTempY
                p = p + 1
                strTempY = Mid$(ReadFile, p, 1)
            End While
            Q = p + 1
            strTempY = Mid$(ReadFile, Q, 1)
            If strTempY = "*" Then GoTo NextQus
            p = Q
            m = 4
            While strTempY <> "|" AndAlso p <= Len(ReadFile)                   'FOUR
                strTempY = Mid$(ReadFile, p, 1)
                Image4(n) = Image4(n) & strTempY
                p = p + 1
                strTempY = Mid$(ReadFile, p, 1)
            End While
' p + 2 steps over the "|*" that ends a group. If a '|' comes right after, the groups are done and
' p stays on it; otherwise n advances and the next group is read.
NextQus:
            p = p + 2
            strTempY = Mid$(ReadFile, p, 1)
            If strTempY <> "|" Then n = n + 1
            If strTempY <> "|" AndAlso p <= Len(ReadFile) Then GoTo First

            ' Builds answer objects. For question m, the choices are taken in order from
            ' QuestionText, Ans, Image2, Image3 and Image4, and the first empty one ends the list:
            ' Bad = 5 ends the For. Comparing a String with Nothing treats an empty string as
            ' Nothing. For example, choices "A", "B" and nothing more give two objects, each
            ' passed through FromUnicode.
            For m = 0 To CountIt - 1
                If IsNothing(m_Answers) = True Then
                    ReDim m_Answers(0)
                Else
                    ReDim Preserve m_Answers(UBound(m_Answers) + 1)
                End If
                strTempZ = vbNullString
                For Bad = 0 To 4
                    If Bad = 0 Then strTempZ = QuestionText(m)
                    If strTempZ = Nothing Then
                        Bad = 5
                    End If
                    If strTempZ = Nothing Then GoTo NextIT
                    If Bad = 1 Then strTempZ = Ans(m)
                    If strTempZ = Nothing Then
                        Bad = 5
                    End If
                    If strTempZ = Nothing Then GoTo NextIT
                    If Bad = 2 Then strTempZ = Image2(m)
                    If strTempZ = Nothing Then
                        Bad = 5
                    End If
                    If strTempZ = Nothing Then GoTo NextIT
                    If Bad = 3 Then strTempZ = Image3(m)
                    If strTempZ = Nothing Then
                        Bad = 5
                    End If
                    If strTempZ = Nothing Then GoTo NextIT
                    If Bad = 4 Then strTempZ = Image4(m)
                    If strTempZ = Nothing Then
                        Bad = 5
                    End If
                    If strTempZ = Nothing Then GoTo NextIT
                    If strTempZ IsNot Nothing Then
                        strTempZ = FromUnicode(strTempZ)
                        If IsNothing(m_AnswerObj) = True Then
                            ReDim m_AnswerObj(0)
                        Else
                            ReDim Preserve m_AnswerObj(UBound(m_AnswerObj) + 1)
                        End If
                        Console.WriteLine(strTempZ)
                        m_AnswerObj(UBound(m_AnswerObj)).Answer = strTempZ
                    End If

NextIT:
                Next
                ' Each question gets its own answer array in m_Answers, in m_Question order.
                ' Resetting m_AnswerObj makes the next question start a new array.
                If IsNothing(m_AnswerObj) = False Then
                    m_Answers(UBound(m_Answers)) = m_AnswerObj
                End If
                m_AnswerObj = Nothing
                Bad = 0
            Next m

            ' After the groups, a '#' means an image-path section follows. Otherwise HO = 1 tells
            ' NoMulti that p already sits on the first answer-key letter.
            n = 0
            p = p + 1
            strTempY = Mid(ReadFile, p, 1)
            If strTempY = "#" Then
                p = p + 1
            Else
                HO = 1
                GoTo NoMulti
            End If
            GoTo ForMulti
' RetryThis and ForMulti together read the image paths. Characters go into ImagePath(n) until '|',
' and a path of "ping" in any letter case becomes "none". The section ends at "|*" with p on the
' character after '*'.
RetryThis:
            strTempY = Mid(ReadFile, p, 1)
            ImagePath(n) = ImagePath(n) & strTempY
            p = p + 1
            strTempY = Mid(ReadFile, p, 1)
ForMulti:
            While p <= Len(ReadFile)
                If strTempY <> "|" Then GoTo RetryThis
                If LCase$(ImagePath(n)) = "ping" Then
                    ImagePath(n) = "none"
                End If
                Q = p + 1
                strTempY = Mid(ReadFile, Q, 1)
                If strTempY = "*" Then
                    n = 1
                End If
                If strTempY = "*" Then p = p + 2
                If strTempY = "*" Then Exit While
                If strTempY <> "*" Then n = n + 1
                If strTempY <> "*" Then p = Q
                If strTempY <> "*" Then Continue While
                Exit While
            End While


            ' The alignment field is a run of digits up to '|'. Each digit overwrites intTemp, so
            ' only the last one counts: "12|" gives 2. That value goes to MCQuizObj.ImageAlignment
            ' and, at the end, to every image's Alignment.
            n = 0
            strTempY = Mid(ReadFile, p, 1)
            While strTempY <> "|" AndAlso p <= Len(ReadFile)
                strTempY = Mid(ReadFile, p, 1)
                intTemp = CInt(Int(strTempY))
                p = p + 1
                strTempY = Mid(ReadFile, p, 1)
                n = n + 1
            End While
            If intTemp = 0 Then
                m_Images(n).Alignment = 0
            End If
            If intTemp = 1 Then
                m_Images(n).Alignment = 1
            End If
            If intTemp = 2 Then
                m_Images(n).Alignment = 2
            End If
            MCQuizObj.ImageAlignment = intTemp
            ' A '#' after the alignment field opens the full answer-key section. Otherwise p moves
            ' back one so that NoMulti's own step forward lands again on the character after '|'.
            p = p + 1
            strTempY = Mid(ReadFile, p, 1)
            If strTempY <> "#" Then
                p = p - 1
                GoTo NoMulti
            End If
            p = p + 1
            n = 0
            ' Full answer key: one entry per question, separated by '|' and ending at "|*". A
            ' single letter a to g maps to 0 to 6 and is then raised by one, so m_CorrectAnswer
            ' receives 1 to 7. A longer entry is a written answer and stores 1, as does any other
            ' single character. For example, "c|Paris|*" appends 3 and then 1.
            While p <= Len(ReadFile)
                Ans1 = ""
                While strTempY <> "|" AndAlso p <= Len(ReadFile)
                    strTempY = Mid(ReadFile, p, 1)
                    Ans1 = Ans1 & strTempY
                    p = p + 1
                    strTempY = Mid(ReadFile, p, 1)

                End While
                PossAns(n) = Ans1
                If PossAns(n) = "a" Then
                    CorrectAns(n) = 0
                End If

                If PossAns(n) = "b" Then
                    CorrectAns(n) = 1
                End If
                If PossAns(n) = "c" Then
                    CorrectAns(n) = 2
                End If
                If PossAns(n) = "d" Then
                    CorrectAns(n) = 3
                End If
                If PossAns(n) = "e" Then
                    CorrectAns(n) = 4
                End If
                If PossAns(n) = "f" Then
                    CorrectAns(n) = 5
                End If
                If PossAns(n) = "g" Then
                    CorrectAns(n) = 6
                End If
                ' Whatever this loop leaves in m_WrittenAnswer is discarded after the tips
                ' section, where the array is set to Nothing and rebuilt.
                m_WrittenAnswer(n) = False
                If Len(PossAns(n)) > 1 Then
                    CorrectAns(n) = 0
                    m_WrittenAnswer(n) = True
                End If
                If IsNothing(m_WrittenAnswer) Then
                    ReDim m_WrittenAnswer(0)
                Else
                    ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) + 1)
                    Console.WriteLine(m_WrittenAnswer(n))
                    m_WrittenAnswer(UBound(m_WrittenAnswer)) = m_WrittenAnswer(n)

                End If
                CorrectAns(n) = CorrectAns(n) + 1

                ' Ans1 is set to an empty string at the top of each pass, so this test always
                ' holds and every entry appends one value.
                If Ans1 IsNot Nothing Then
                    Console.WriteLine(CorrectAns(n))
                    If IsNothing(m_CorrectAnswer) Then
                        ReDim m_CorrectAnswer(0)
                    Else
                        ReDim Preserve m_CorrectAnswer(UBound(m_CorrectAnswer) + 1)
                    End If
                    m_CorrectAnswer(UBound(m_CorrectAnswer)) = CorrectAns(n)
                End If
                Q = p + 1
                strTempY = Mid(ReadFile, Q, 1)
                If strTempY = "*" Then n = 1
                If strTempY = "*" Then p = p + 2
                If strTempY = "*" Then Exit While
                If strTempY <> "*" Then n = n + 1
                If strTempY <> "*" Then p = Q
                If strTempY <> "*" Then Continue While
                Exit While
            End While
            n = n
            n = 0

            ' Tips section: each character up to '|' is one tip in Tips(n), and n ends as the
            ' count of tips. Each tip is compared with the answer entry at the same index, and a
            ' match gives a written-answer flag of False, otherwise True. For example, tips "ab"
            ' against entries "a" and "Paris" give False and then True.
            strTempY = Mid(ReadFile, p, 1)
            While strTempY <> "|" AndAlso p <= Len(ReadFile)
                strTempY = Mid(ReadFile, p, 1)
                Tips(n) = strTempY
                p = p + 1
                strTempY = Mid(ReadFile, p, 1)
                n = n + 1
                Bad1 = n
                HyterCounter = n - 1
            End While
            m_WrittenAnswer = Nothing
            For Bad = 0 To n - 1


                If Tips(Bad) = PossAns(Bad) Then
                    temp2 = "False"
                    If IsNothing(m_WrittenAnswer) Then
                        ReDim m_WrittenAnswer(0)
                    Else
                        ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) + 1)
                    End If
                    Console.WriteLine(temp2)
                    m_WrittenAnswer(UBound(m_WrittenAnswer)) = CBool(temp2)
                Else

                    temp2 = "True"
                    If IsNothing(m_WrittenAnswer) Then
                        ReDim m_WrittenAnswer(0)
                    Else
                        ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) + 1)
                    End If
                    Console.WriteLine(temp2)
                    m_WrittenAnswer(UBound(m_WrittenAnswer)) = CBool(temp2)
                End If
            Next
            GoTo EndOfAll99
' Short answer key: each character up to '|' is one question's letter, and its position in
' "abcdefg" is the stored correct answer. Any other character is stored as 1, and every
' written-answer flag is False, so "bd|" appends 2 and 4. p is advanced one step only when HO
' shows it is not already in place.
NoMulti:
            n = 1
            If HO = 0 Then
                p = p + 1
            End If
            HO = 0
            strTempY = Mid(ReadFile, p, 1)
            While strTempY <> "|" AndAlso p <= Len(ReadFile)
                strTempY = Mid(ReadFile, p, 1)
                PossAns(n) = strTempY
                Tips(n) = strTempY
                CorrectAns(n) = InStr("abcdefg", strTempY)
                If CorrectAns(n) = 0 Then CorrectAns(n) = 1
                If IsNothing(m_CorrectAnswer) Then
                    ReDim m_CorrectAnswer(0)
                Else
                    ReDim Preserve m_CorrectAnswer(UBound(m_CorrectAnswer) + 1)
                End If
                m_CorrectAnswer(UBound(m_CorrectAnswer)) = CorrectAns(n)
                If IsNothing(m_WrittenAnswer) Then
                    ReDim m_WrittenAnswer(0)
                Else
                    ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) + 1)
                End If
                m_WrittenAnswer(UBound(m_WrittenAnswer)) = False

                p = p + 1
                strTempY = Mid(ReadFile, p, 1)
                n = n + 1
                Bad1 = n
                HyterCounter = n - 1
            End While

' Background-image field: text up to '|', where "ping" means none. A '*' inside it returns an
' empty string at once, so the sounds, sizes, images and the per-question arrays below are not
' built.
EndOfAll99:
            strTempY = ""
            temp = ""
            p = p + 1
            While strTempY <> "|" AndAlso p <= Len(ReadFile)

                strTempY = Mid(ReadFile, p, 1)
                If strTempY = "*" Then
                    OpenOldQuiz = ""
                    Exit Function
                End If
                temp = temp & strTempY
                p = p + 1
                strTempY = Mid(ReadFile, p, 1)
            End While
            If temp = "ping" Then
                temp = ""
            End If
            ' A non-empty name is stored relative to Resources. If the file is not yet in the
            ' projects folder's Resources\Images, it is copied there, with overwrite on, from the
            ' Images folder beside the opened page.
            If temp <> "" Then
                m_BackgroundImage = "Resources/" & temp
            End If

            If temp <> "" Then
                strTemp2 = System.IO.Path.GetFileName(temp)
                strTemp98 = strTemp2
                strTemp2 = "\Resources\Images\" & strTemp2
                ImageFile = UserProjectsFolder & strTemp2
                If Not FSO.FileExists(ImageFile) Then

                    strTemp2 = FSO.GetParentFolderName(m_Filename)
                    strTemp2 = strTemp2 & "\Images\" & FSO.GetFileName(temp)
                    If FSO.FileExists(strTemp2) Then
                        FSO.CopyFile(strTemp2, ImageFile, True)
                    Else
                        ImagePath(m) = "none"

                    End If
                End If

            End If
            ' Sound fields: values separated by '|' go into Colours1 from index 1, ending at "|*"
            ' with p left on that '|'. "ping" becomes empty, and Colours1 has room for five
            ' fields. Only the first two are used, as m_SoundOne and m_SoundTwo.
            m = 1
            p = p + 1
            ReDim Colours1(5)
            While p <= Len(ReadFile)
                strTempY = ""
                While strTempY <> "|" AndAlso p <= Len(ReadFile)

                    strTempY = Mid(ReadFile, p, 1)
                    Colours1(m) = Colours1(m) & strTempY
                    p = p + 1
                    strTempY = Mid(ReadFile, p, 1)
                End While
                Q = p + 1
                strTempY = Mid(ReadFile, Q, 1)
                If strTempY = "*" Then Exit While
                If strTempY <> "*" Then m = m + 1
                If strTempY <> "*" Then p = Q
                ' Because m has already moved on, m - 1 is the field just read. The last field
                ' exits before this check, so it is checked after the loop.
                If Colours1(m - 1) = "ping" Then Colours1(m - 1) = ""

                If strTempY <> "*" Then Continue While
                p = Q
                Exit While
            End While

            If Colours1(m) = "ping" Then
                Colours1(m) = ""
            End If
            m_SoundOne = Colours1(1)
            m_SoundTwo = Colours1(2)
            strTempY = ""
            p = p + 2
            strTempY = Mid(ReadFile, p, 1)
            ' Without a '#' size section, every image from 0 to n-1 gets 1215 for both width and
            ' height; n is the count left by the tips scan.
            If strTempY <> "#" Then
                For Bad = 0 To n - 1
                    ImgH(Bad) = 1215
                    ImgW(Bad) = 1215
                Next
                ' Steps back one so that the step forward at ForgetItColour lands on the border
                ' digit right after '*'.
                p = p - 1
            Else
                strTempY = ""
                p = p + 1
                n = 0
                ' Height digits, one per image up to '|': a digit d from 1 to 9 gives 20 × d + 21,
                ' so 1 gives 41 and 9 gives 201. 0 or any other character leaves the height at 0.
                ' For example, "35|" sets heights 81 and 121.
                While strTempY <> "|" AndAlso p <= Len(ReadFile)
                    strTempY = Mid(ReadFile, p, 1)
                    IMGAlign = CInt(Int(strTempY))


                    If IMGAlign = 9 Then

                        ImgH(n) = 201
                    End If
                    If IMGAlign = 8 Then

                        ImgH(n) = 181
                    End If
                    If IMGAlign = 7 Then

                        ImgH(n) = 161
                    End If
                    If IMGAlign = 6 Then

                        ImgH(n) = 141
                    End If
                    If IMGAlign = 5 Then

                        ImgH(n) = 121
                    End If
                    If IMGAlign = 4 Then

                        ImgH(n) = 101
                    End If
                    If IMGAlign = 3 Then

                        ImgH(n) = 81
                    End If
                    If IMGAlign = 2 Then

                        ImgH(n) = 61
                    End If
                    If IMGAlign = 1 Then

                        ImgH(n) = 41
                    End If

                    p = p + 1
                    strTempY = Mid(ReadFile, p, 1)
                    n = n + 1
                End While

                strTempY = ""
                n = 0
                p = p + 1
                ' Width digits are read the same way: d from 0 to 9 gives 20 × d + 61, so 0 gives
                ' 61 and 9 gives 241. For example, "09|" sets widths 61 and 241.
                While strTempY <> "|" AndAlso p <= Len(ReadFile)
                    strTempY = Mid(ReadFile, p, 1)
                    IMGAlign = CInt(Int(strTempY))


                    If IMGAlign = 9 Then
                        ImgW(n) = 241
                    End If
                    If IMGAlign = 8 Then
                        ImgW(n) = 221
                    End If
                    If IMGAlign = 7 Then
                        ImgW(n) = 201
                    End If
                    If IMGAlign = 6 Then
                        ImgW(n) = 181
                    End If
                    If IMGAlign = 5 Then
                        ImgW(n) = 161
                    End If
                    If IMGAlign = 4 Then
                        ImgW(n) = 141
                    End If
                    If IMGAlign = 3 Then
                        ImgW(n) = 121
                    End If
                    If IMGAlign = 2 Then
                        ImgW(n) = 101
                    End If
                    If IMGAlign = 1 Then
                        ImgW(n) = 81
                    End If
                    If IMGAlign = 0 Then
                        ImgW(n) = 61
                    End If
                    p = p + 1
                    strTempY = Mid(ReadFile, p, 1)
                    n = n + 1
                End While
                strTempY = ""
                temp1 = ""
                p = p + 1
                While strTempY <> "|" AndAlso p <= Len(ReadFile)
                    strTempY = Mid(ReadFile, p, 1)
                    temp1 = temp1 & strTempY
                    p = p + 1
                    strTempY = Mid(ReadFile, p, 1)
                End While
                ' A font colour is present only when '*' follows that '|'. It is then read after
                ' "|*" up to the next '|'; otherwise m_FontColour stays empty.
                m_FontColour = ""
                strTempY = ""
                strTempY = Mid(ReadFile, p + 1, 1)
                If strTempY <> "*" Then GoTo ForgetItColour

                p = p + 2
                While strTempY <> "|" AndAlso p <= Len(ReadFile)
                    strTempY = Mid(ReadFile, p, 1)
                    m_FontColour = m_FontColour & strTempY
                    p = p + 1
                    strTempY = Mid(ReadFile, p, 1)
                End While
            End If
' The border digit comes next: 0 gives a border width of 1 and any other digit gives 0. This
' single value is given to every image.
ForgetItColour:
            strTempY = ""
            p = p + 1
            strTempY = Mid(ReadFile, p, 1)
            IMGAlign = CInt(strTempY)
            If IMGAlign = "0" Then
                BorderWidth = 1
            Else
                BorderWidth = 0
            End If
            strTempY = ""
            p = p + 1
            strTempY = Mid(ReadFile, p, 1)
            IMGAlign = CInt(strTempY)
        End If
        For m = 0 To CountIt - 1
            If LCase(ImagePath(m)) <> "none" Then
                strTemp2 = System.IO.Path.GetFileName(ImagePath(m))
                strTemp98 = strTemp2
                strTemp2 = "\Resources\Images\" & strTemp2
                ImageFile = UserProjectsFolder & strTemp2
                If Not FSO.FileExists(ImageFile) Then

                    strTemp2 = FSO.GetParentFolderName(m_Filename)
                    strTemp2 = strTemp2 & "\Clips\" & FSO.GetFileName(ImagePath(m))
                    If FSO.FileExists(strTemp2) Then
                        FSO.CopyFile(strTemp2, ImageFile, True)
                    Else
                        ImagePath(m) = "none"

                        GoTo NOMORE
                    End If
                End If
                ImagePath(m) = UserProjectsFolder & "/Resources/Images/" & strTemp98
            End If
NOMORE:
            ' An image of "none" gets a width and height of 0, whatever size digits were read.
            If LCase(ImagePath(m)) = "none" Then
                ImgW(m) = 0
                ImgH(m) = 0
            End If
            ' m_Images grows by one per question, so m_Images(m) is the entry just added.
            If IsNothing(m_Images) Then
                ReDim m_Images(0)
            Else
                ReDim Preserve m_Images(UBound(m_Images) + 1)
            End If

            m_Images(m).Path = ImagePath(m)
            Console.WriteLine(ImagePath(m))
            m_Images(m).Width = ImgW(m)
            m_Images(m).Height = ImgH(m)
            m_Images(m).Border = BorderWidth
            m_Images(m).Alignment = intTemp
        Next

        ' The page holds no data for the remaining arrays, so each is sized to CountIt entries to
        ' index like m_Question: empty hints, zero critical flags, AnsTips with 8 rows by CountIt
        ' columns, and MultiAnswers all False. Only AnsTips' last dimension grows, as ReDim
        ' Preserve requires. With CountIt = 0 they all stay Nothing.
        For m = 0 To CountIt - 1
            If IsNothing(m_Hints) Then
                ReDim m_Hints(0)
                m_Hints(0) = ""
            Else
                ReDim Preserve m_Hints(m)
                m_Hints(m) = ""
            End If
        Next m

        For m = 0 To CountIt - 1
            If IsNothing(m_Critical) Then
                ReDim m_Critical(0)
                m_Critical(0) = 0
            Else
                ReDim Preserve m_Critical(m)
                m_Critical(m) = 0
            End If
        Next m

        For m = 0 To CountIt - 1
            If IsNothing(AnsTips) = True Then
                ReDim AnsTips(7, 0)
            Else
                ReDim Preserve AnsTips(7, m)
            End If
        Next

        For m = 0 To CountIt - 1
            If IsNothing(QuestionExplanation) Then
                ReDim QuestionExplanation(0)
            Else
                ReDim Preserve QuestionExplanation(m)

            End If
        Next m
        For m = 0 To CountIt - 1
            If IsNothing(MultiAnswers) Then
                ReDim MultiAnswers(0)
            Else
                ReDim Preserve MultiAnswers(m)

            End If
            MultiAnswers(m) = False
        Next m
        ' This is reached after a full parse and also after the other-template messages, so an
        ' empty string alone does not show that questions were loaded.
        OpenOldQuiz = ""
    End Function
End Class
