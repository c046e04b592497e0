Option Strict Off
Option Explicit On

Imports MC_Exam_Maker_Suite.frmMain
Imports MC_Exam_Maker_Suite.mdlGlobals
Imports System.IO

Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    ''' <summary>
    ''' Turns a quiz page template into its final text and keeps the question arrays in step.
    ''' Restrictor picks one of four embedded security scripts by background image and SaveOption,
    ''' and decodes it. It writes a random check name, the user and admin passwords and the
    ''' allowed-tries count into marked places, then puts the script at the page's ANCHOR#100
    ''' marker, changing Text by reference. FromUnicode turns decimal &amp;#n; references back into
    ''' characters. SetQuizStatus stores one question's text, flags, answers, correct answer and
    ''' image into parallel arrays that grow by one slot for a new question, and trims them all back
    ''' to their earlier bound when a step fails.
    ''' </summary>
    Public Function TimeOuter(ByRef text As String) As String

        Return text

    End Function

    Public Function Restrictor(ByRef Text As String) As String


        Dim Add As String = ""
        Dim Script As String
        Dim atest As String = ""
        Dim d As Integer
        Dim Length As Integer = 0
        Dim S As String = ""
        Dim V As String = ""
        Dim NewScript As String
        Dim start As String
        Dim BaseSecurity As String = ""
        Dim SpecialText As String = ""

        ' With a tries limit and SaveOption 3, a fullscreen window becomes maximised without
        ' toolbar, and the change stays on MCQuizObj after this call.
        If MCQuizObj.AllowedTries > 0 And SaveOption = 3 And MCQuizObj.BrowserWindow = BrowserWindowSize.Fullscreen Then
            MCQuizObj.BrowserWindow = BrowserWindowSize.MaximisedNoToolbar
        End If

        ' Any non-empty path without "bkground" reaches lblDefault and the "x" scripts whatever
        ' customImage holds; an empty path or one containing "bkground" jumps to lblNonCustom.
        If customImage = True And (InStr(m_BackgroundImage, "bkground") = 0) Then

        ElseIf m_BackgroundImage = "" Then
            GoTo lblNonCustom
        ElseIf InStr(m_BackgroundImage, "bkground") <> 0 Then
            GoTo lblNonCustom
        End If

lblDefault:

        BaseSecurity = "Security20x.txt"
        Add = My.Resources.Security20x

        ' SaveOption 3 or 7 takes the 21 variant and every other option the 20 one; BaseSecurity
        ' only records the chosen name.
        If SaveOption = 3 Or SaveOption = 7 Then
            BaseSecurity = "Security21x.txt"
            Add = My.Resources.Security21x
        End If
        ' Only the custom-image path sets the page's customImage flag to 1, matching the spacings
        ' written here.
        Text = Replace(Text, "customImage=0;", "customImage=1;")
        Text = Replace(Text, "customImage=0;", "customImage=1;")
        Text = Replace(Text, "customImage= 0;", "customImage=1;")
        Text = Replace(Text, "customImage =0;", "customImage=1;")

        GoTo lblSkipDefault

lblNonCustom:

        BaseSecurity = "Security20.txt"
        Add = My.Resources.Security20

        If SaveOption = 3 Or SaveOption = 7 Then
            BaseSecurity = "Security21.txt"
            Add = My.Resources.Security21
        End If


lblSkipDefault:
        ' Both paths meet here, and the markers below are searched in what BinarytoString returns.
        Add = BinarytoString(Add)

        Dim iRand As Integer
        iRand = GetRandomNumber2(1, 999)
        Length = Len(MCQuizObj.QuizTitle)
        For d = 1 To Length
            If Mid(MCQuizObj.QuizTitle, d, 1) = " " Then
                atest = "!"
            Else
                atest = Mid(MCQuizObj.QuizTitle, d, 1)
            End If
            SpecialText = SpecialText & atest
        Next

        SpecialText = "tt" & Trim(iRand.ToString)
        SpecialText = RandomFunction()
        SpecialText = CStr(GetRandomNumber(1, 5000))

        ' The check name is "MCQM" plus the number drawn by GetRandomNumber(1, 5000), so 417 gives
        ' "MCQM417"; it replaces checkup='flash' in the script.
        SpecialText = "MCQM" & SpecialText

        Add = Replace(Add, "var checkup='flash';", "var checkup='" & SpecialText & "';")


        Length = Len(Add)

        d = InStr(Add, "//**Red")
        start = Mid(Add, 1, d - 1)
        Script = Mid(Add, d + 15, Length)
        NewScript = start + "Red=" + Chr(34) + PasswordUser + Chr(34) + Script 'replace place mark with true password
        Add = NewScript

        Length = Len(Add)

        d = InStr(Add, "//**Yellow")
        start = Mid(Add, 1, d - 1)
        Script = Mid(Add, d + 21, Length)
        ' The result stays in NewScript, not Add, and the Amber step below reads NewScript.
        NewScript = start + "Yellow=" + Chr(34) + PasswordAdmin + Chr(34) + Script

        ' For SaveOption 3 the script gets a tries count of 0, and the real value is kept and put
        ' back afterwards. AllowedTries 3 is written as 0 and restored as 3, while -1 is restored
        ' as 0.
        Dim CacheAllowed As Integer = 0
        If SaveOption = 3 Then
            CacheAllowed = MCQuizObj.AllowedTries
            If CacheAllowed = -1 Then
                CacheAllowed = 0
            End If
            MCQuizObj.AllowedTries = 0
        End If

        Length = Len(NewScript)
        d = InStr(NewScript, "//**Amber")
        start = Mid(NewScript, 1, d - 1)
        Script = Mid(NewScript, d + 23, Length)
        ' Outside SaveOption 3, -1 becomes 0 and stays so on MCQuizObj. Str puts a leading space
        ' before a non-negative number, so 2 gives "var Amber= 2".
        If MCQuizObj.AllowedTries = -1 Then MCQuizObj.AllowedTries = 0
        Add = start + "var Amber=" & Str(MCQuizObj.AllowedTries) & Script
        If SaveOption = 3 Then MCQuizObj.AllowedTries = CacheAllowed
        ' Every "<!--ANCHOR#100-->" in Text is replaced, and the caller sees this through ByRef
        ' Text; the return value carries nothing.
        Text = Replace(Text, "<!--ANCHOR#100-->", Add)
        Return Nothing


    End Function

    ''' <summary>
    ''' Decodes decimal references, so "A&amp;#233;B" gives "AéB". Text without "&amp;#" comes back
    ''' as it is, and an "&amp;#" with no later ";" is copied unchanged. Anything between "&amp;#"
    ''' and ";" that CLng cannot read as a number, such as a hex "x" form, throws.
    ''' </summary>
    Public Function FromUnicode(ByVal StIn As String) As String

        Dim A As Integer
        Dim SndTwo As String
        Dim Answer As String
        Dim B As Integer
        Dim C As Integer

        Answer = ""

        A = InStr(StIn, "&#")
        If A = 0 Then
            FromUnicode = StIn
            Exit Function
        End If

        For C = 1 To Len(StIn)

            SndTwo = Mid(StIn, C, 2)
            If StrComp(Mid(StIn, C, 2), "&#") = 0 And InStr(C + 2, StIn, ";") <> 0 Then

                B = InStr(C + 2, StIn, ";")

                ' C moves from "&" to the first digit and then by the digits' length to the ";",
                ' which the loop's Next steps past, so the semicolon is never copied.
                C = C + 2

                Dim workStr As String = Mid(StIn, C, B - C)

                Answer = Answer & ChrW(CLng(workStr))
                C = C + Len(workStr)

            Else
                Answer = Answer & Mid(StIn, C, 1)
            End If

        Next

        Return Answer

    End Function


    ''' <summary>
    ''' Question numbers are 1-based and stored at slot PresentQuestionNumber - 1. The arrays grow
    ''' by one slot at most, so a number two or more past the end throws on assignment and ends at
    ''' lblReset. Success returns True; after an error the result reads as False.
    ''' </summary>
    Public Function SetQuizStatus(ByVal PresentQuestionNumber As Integer, ByVal PresentQuestion As String, ByVal PresentAnswers As Array, ByVal RightAnswer As Integer, _
   ByVal Written As Boolean, ByVal Picture As String, ByVal CurrentWidth As Integer, ByVal CurrentHeight As Integer, ByVal CurrentAlignment As Integer, ByVal CurrentBorder As String, ByVal Critical As Integer) As Boolean Implements mdlIQuiz.IMCQuiz.SetQuizStatus

        m_QuizModifed = True
        Dim TheBound As Integer
        Dim TheArrayLen As Integer
        Dim HasError As Integer = 0

        Try


            PresentQuestionNumber = PresentQuestionNumber

            ' TheBound is the bound before growth, and every array's growth and any reset use it.
            ' m_Question grows only when the number exceeds its length, as a new question does.
            If IsNothing(m_Question) Then
                ReDim m_Question(0)
                TheBound = UBound(m_Question) 'Current upperbound of array
            Else
                TheBound = UBound(m_Question)
                If PresentQuestionNumber > m_Question.Length Then
                    ReDim Preserve m_Question(TheBound + 1)
                End If

            End If


            Console.WriteLine(PresentQuestion)
            m_Question(PresentQuestionNumber - 1) = PresentQuestion
        Catch

            HasError = 1
            GoTo lblReset
        End Try

        Try
            If IsNothing(m_Hints) Then
                ReDim m_Hints(0)
            Else
                ' The other arrays grow when the number exceeds TheBound, which also holds when
                ' the last existing question is edited. With 3 questions, editing question 3
                ' leaves m_Question at 3 slots but grows m_Hints to 4; SyncArrays is then given
                ' m_Question's bound.
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve m_Hints(TheBound + 1) 'Always one less than length
                End If
            End If
            Console.WriteLine(PresentQuestion)
        Catch

            HasError = 2
            GoTo lblReset
        End Try

        Try


            If IsNothing(m_WrittenAnswer) Then
                ReDim m_WrittenAnswer(0)
            Else
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve m_WrittenAnswer(TheBound + 1) 'Always one less than length
                End If
            End If
            Console.WriteLine(Written)
            m_WrittenAnswer(PresentQuestionNumber - 1) = Written

        Catch
            HasError = 3
            GoTo lblReset
        End Try

        Try
            If IsNothing(m_Critical) Then
                ReDim m_Critical(0)
            Else
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve m_Critical(TheBound + 1) 'Always one less than length
                End If
            End If
            Console.WriteLine(Critical)
            m_Critical(PresentQuestionNumber - 1) = Critical
        Catch

            HasError = 4
            GoTo lblReset
        End Try

        Try

            ' Answers are skipped for any question below m_Question's length. For the last or a
            ' new question they go into the last slot of m_Answers.
            If Not IsNothing(m_Answers) And PresentQuestionNumber + 1 <= m_Question.Length Then
                GoTo lblTheRest
            End If

            If IsNothing(m_Answers) Then
                ReDim m_Answers(0)
            Else
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve m_Answers(TheBound + 1) 'Always one less than length
                End If
            End If

            ' Only non-Nothing entries are gathered, so {"a","b",Nothing} stores two answers. The
            ' gathered array goes whole into m_Answers, and m_AnswerObj is cleared for the next
            ' call.
            TheArrayLen = UBound(PresentAnswers)
            For a As Integer = 0 To TheArrayLen

                If Not PresentAnswers(a) Is Nothing Then
                    If IsNothing(m_AnswerObj) Then
                        ReDim m_AnswerObj(0)
                        m_AnswerObj(UBound(m_AnswerObj)).Answer = PresentAnswers(a)
                    Else
                        ReDim Preserve m_AnswerObj(UBound(m_AnswerObj) + 1)
                        m_AnswerObj(UBound(m_AnswerObj)).Answer = PresentAnswers(a)
                    End If
                    Console.WriteLine(PresentAnswers(a))
                End If

            Next a

            If Not IsNothing(m_AnswerObj) Then
                m_Answers(UBound(m_Answers)) = m_AnswerObj
            End If
            m_AnswerObj = Nothing
        Catch
            HasError = 5
            GoTo lblReset
        End Try


lblTheRest:
        Try


            TheArrayLen = UBound(PresentAnswers)
            If IsNothing(m_CorrectAnswer) Then
                ReDim m_CorrectAnswer(0)
            Else
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve m_CorrectAnswer(TheBound + 1) 'Always one less than length
                End If
            End If
            Console.WriteLine(RightAnswer)
            m_CorrectAnswer(PresentQuestionNumber - 1) = RightAnswer
        Catch

            HasError = 6
            GoTo lblReset
        End Try

        Try


            ' A Picture of Nothing is stored as "none".
            If Picture = Nothing Then Picture = "none"
            If IsNothing(m_Images) Then
                ReDim m_Images(0)
            Else
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve m_Images(TheBound + 1) 'Always one less than length
                End If
            End If
            ' 267×173 becomes 500×300: the first line sets width 500, then the second sees 173 and
            ' 500 and sets height 300. A 500×173 input also becomes 500×300.
            If CurrentWidth = 267 And CurrentHeight = 173 Then CurrentWidth = 500
            If CurrentHeight = 173 And CurrentWidth = 500 Then CurrentHeight = 300
            m_Images(PresentQuestionNumber - 1).Path = Picture
            m_Images(PresentQuestionNumber - 1).Width = CurrentWidth
            m_Images(PresentQuestionNumber - 1).Height = CurrentHeight
            m_Images(PresentQuestionNumber - 1).Alignment = CurrentAlignment
            m_Images(PresentQuestionNumber - 1).Border = CurrentBorder
            If IsNothing(m_Images) Then
                ReDim m_Images(0)
                m_Images(0).Path = "none"
                m_Images(0).Width = CurrentWidth
                m_Images(0).Height = CurrentHeight
                m_Images(0).Alignment = CurrentAlignment
                m_Images(0).Border = CurrentBorder
            End If
        Catch

            HasError = 7
            GoTo lblReset
        End Try


        Try
            If IsNothing(QuestionExplanation) Then
                ReDim QuestionExplanation(0)
            Else
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve QuestionExplanation(TheBound + 1) 'Always one less than length
                End If

            End If

            If IsNothing(AnsTips) Then
                ReDim AnsTips(7, 0)
            Else
                If PresentQuestionNumber > TheBound Then
                    ReDim Preserve AnsTips(7, TheBound + 1) 'Always one less than length
                End If
            End If

            ' RightAnswer is a 1-based index into AnsTips' first dimension (0 to 7), so only 1 to
            ' 8 fit, and anything else throws and ends at lblReset. "*C*" is removed from the
            ' correct answer's tip.
            If InStr(AnsTips(RightAnswer - 1, PresentQuestionNumber - 1), "*C*") <> 0 Then
                AnsTips(RightAnswer - 1, PresentQuestionNumber - 1) = Replace(AnsTips(RightAnswer - 1, PresentQuestionNumber - 1), "*C*", "")
                If AnsTips(RightAnswer - 1, PresentQuestionNumber - 1) = "" Then
                End If
            End If
        Catch

            HasError = 8
            GoTo lblReset
        End Try

lblSkipInit:

        Try
            ' A slot added by ReDim Preserve already holds False, so a new question starts as a
            ' single-answer one.
            If IsNothing(MultiAnswers) Then
                ReDim MultiAnswers(0)
                MultiAnswers(0) = False
            Else
                If PresentQuestionNumber > TheBound Then

                    ReDim Preserve MultiAnswers(TheBound + 1)
                End If

                If PresentQuestionNumber > TheBound Then
                    If MultiAnswers(TheBound + 1) = False Then
                        MultiAnswers(TheBound + 1) = False

                    End If
                End If
            End If
        Catch

            HasError = 9
            GoTo lblReset
        End Try

        SyncArrays(UBound(m_Question))

        Return True


' Every array is cut back to TheBound, dropping a slot added in this call, while values already
' written to existing slots before the failure stay.
lblReset:


        ReDim Preserve m_Question(TheBound)
        ReDim Preserve m_Hints(TheBound)
        ReDim Preserve m_WrittenAnswer(TheBound)
        ReDim Preserve m_Critical(TheBound)
        ReDim Preserve m_Answers(TheBound)
        ReDim Preserve m_Images(TheBound)
        ReDim Preserve QuestionExplanation(TheBound)
        ReDim Preserve AnsTips(7, TheBound)
        ReDim Preserve MultiAnswers(TheBound)

        Return Nothing


    End Function


End Class
