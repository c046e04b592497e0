Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Xml
Imports MC_Exam_Maker_Suite.mdlGlobals
Imports System.IO
Imports System.Text
Imports MC_Exam_Maker_Suite.LN_Tag_Identifiers
Imports System.Runtime.InteropServices

Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    ''' <summary>
    ''' Writes the whole open quiz as indented XML. Returns True on success, or False after CatchIt
    ''' on any exception. The modified flag is cleared once the file is written.
    ''' </summary>
    Public Function EmergencySave() As Boolean
        Dim ErrorWhere As Integer
        Dim i As Integer
        Dim x As Integer
        Dim J As Integer 'looper
        Dim TotalNumberQuestions As Integer 'total number of qusetin none a hint is needed this was a bug fix
        Dim EmergencySaveFilename As String
        Dim SaveDialog As New SaveFileDialog
        Dim Property1 As String = ""
        Dim Property2 As String = ""
        Dim OBJFSO As New Scripting.FileSystemObject
        Dim AnswersD() As structAnswer
        Dim TempFileName As String
        Dim PictureWriteString As String
        Dim Writer As XmlTextWriter = Nothing

        'save processeing starts here nd really begins on the next line
        Try 'main emergency save each line is critical because an error stops the entire process
            ' SaveOption 12 marks an autosave. It is reset to 0 so the next call behaves as a
            ' plain save.
            If SaveOption = 12 Then
                'this is an auto save from within the program
                EmergencySaveFilename = UserProjectsFolder & "\" & m_QuizTitle & ".MCQuiz"
                SaveOption = 0
            Else
                'this is a save from the user doing save as
                If SaveOption = 0 Then
                    'they clicked save
                    m_Filename = m_QuizTitle & ".MCQuiz"
                End If
            End If
            ' The save always goes to temp.MCQuiz, and m_Filename is overwritten with that name.
            ' The Filename property written below is therefore always "temp.MCQuiz".
            TempFileName = (UserProjectsFolder & "\temp.MCQuiz")
            m_Filename = System.IO.Path.GetFileName(TempFileName)
            TotalNumberQuestions = UBound(m_Question)

            ' kill junk from array dimensions
            For i = 1 To UBound(m_Question)
                ' Each pass looks only at the last question and, if it is empty or reads
                ' "question" in any case, shrinks the parallel arrays together. Repeating the pass
                ' lets several trailing blanks go. The writing loops below index every array by i
                ' up to UBound(m_Question), so all of them must keep the same upper bound.
                If m_Question(UBound(m_Question)) = "" Or LCase(m_Question(UBound(m_Question))) = "question" Then
                    'a resave after editing has happened so kill the emnpty or dodgy  dimension at the end of each array in the system
                    ReDim Preserve m_Question(UBound(m_Question) - 1)
                    ReDim Preserve m_WrittenAnswer(UBound(m_WrittenAnswer) - 1)
                    ReDim Preserve m_Answers(UBound(m_Answers) - 1)
                    ReDim Preserve m_CorrectAnswer(UBound(m_CorrectAnswer) - 1)
                    ReDim Preserve m_Images(UBound(m_Images) - 1)
                    ReDim Preserve m_Hints(UBound(m_Hints) - 1)
                    ReDim Preserve m_Critical(UBound(m_Question))
                    ' Only the last dimension of an array can change under ReDim Preserve, so
                    ' AnsTips keeps the answer slot (0 to 7) first and the question index second.
                    ReDim Preserve AnsTips(7, UBound(m_Question))
                    ReDim Preserve QuestionExplanation(UBound(m_Question))
                    ReDim Preserve MultiAnswers(UBound(m_Question))
                End If
            Next i
            ErrorWhere = 1
            ' An empty user password is stored as "user".
            If UserPasswordBackup = "" Then
                UserPasswordBackup = "user"
            End If
            ' A set CGI mailer forces result submission on. This never turns it off.
            If CGIMailerSet = True Then
                m_SubmitResults = True
            End If
            ' The template version goes into both the header comment and the properties: "1.2"
            ' without Unicode, "1.0" with it.
            If UnicodeEnabled = False Then
                m_TemplateVersion = "1.2"
            Else
                m_TemplateVersion = "1.0"
            End If

            ' Encoding.Unicode writes UTF-16 with a byte order mark, replacing any earlier temp
            ' file. A reader must accept UTF-16.
            Writer = New XmlTextWriter(TempFileName, System.Text.Encoding.Unicode)
            Writer.Formatting = Formatting.Indented
            Writer.WriteStartDocument()
            Writer.WriteComment(m_XMLQuizComment & m_TemplateVersion)
            Writer.WriteStartElement(m_XMLQuizStartElement)
            ' Now is turned into text through the current culture, so the stamp's format depends
            ' on the machine's settings.
            Writer.WriteAttributeString(m_XMLQuizAttributeString, Now)

            Writer.WriteStartElement(m_XMLQuizElementQuizProperties)
            Writer.WriteElementString(m_XMLTemplateVersion, m_TemplateVersion)
            Writer.WriteElementString(m_XMLFeedbackChoices, m_FeedbackChoices)
            Writer.WriteElementString(m_XMLType, m_Type)
            Writer.WriteElementString(m_XMLAdminpassword, AdminPasswordBackup)
            Writer.WriteElementString(m_XMLAllowedTries, CStr(m_AllowedTries))
            Writer.WriteElementString(m_XMLBackgroundColour, m_BackgroundColour)
            Writer.WriteElementString(m_XMLBackgroundImage, m_BackgroundImage)
            Writer.WriteElementString(m_XMLBrowserWindow, CStr(m_BrowserWindow))
            Writer.WriteElementString(m_XMLQuizFeedback, CStr(m_QuizFeedback))
            Writer.WriteElementString(m_XMLColourChangeOption, CStr(m_ColourChangeOption))
            Writer.WriteElementString(m_XMLFilename, m_Filename)
            Writer.WriteElementString(m_XMLFloatingMenu, CStr(m_FloatingMenu))
            Writer.WriteElementString(m_XMLFontColour, m_FontColour)
            Writer.WriteElementString(m_XMLFontType, m_FontType)
            Writer.WriteElementString(m_XMLFontSize, CStr(m_FontSize))
            Writer.WriteElementString(m_XMLFontStyle, CStr(m_FontStyle))
            Writer.WriteElementString(m_XMLIsEncrypted, CStr(m_IsEncrypted))
            Writer.WriteElementString(m_XMLImageAlignment, CStr(m_ImageAlignment))
            Writer.WriteElementString(m_XMLImageBorder, CStr(m_ImageBorder))
            Writer.WriteElementString(m_XMLLanguage, m_Language)
            Writer.WriteElementString(m_XMLPartialMatching, CStr(m_PartialMatching))
            Writer.WriteElementString(m_XMLQuizTitle, m_QuizTitle)
            Writer.WriteElementString(m_XMLQuizType, CStr(m_QuizType))
            Writer.WriteElementString(m_XMLRestrictAccess, CStr(m_RestrictAccess))
            Writer.WriteElementString(m_XMLShowCorrectAnswer, CStr(m_ShowCorrectAnswer))
            Writer.WriteElementString(m_XMLSoundOne, m_SoundOne)
            Writer.WriteElementString(m_XMLSoundTwo, m_SoundTwo)
            Writer.WriteElementString(m_XMLSubmitResults, CStr(m_SubmitResults))
            Writer.WriteElementString(m_XMLSubmitResultsEMailAddress, m_SubmitResultsEMailAddress)
            Writer.WriteElementString(m_XMLTimeAllowed, m_TimeAllowed)
            Writer.WriteElementString(m_XMLTimeout, CStr(m_Timeout))
            Writer.WriteElementString(m_XMLUserPassword, UserPasswordBackup)
            Writer.WriteElementString(m_XMLMelsalinMailer, CStr(m_MelsalinMailer))
            Writer.WriteElementString(m_XMLTaskManager, CStr(m_TaskManager))
            Writer.WriteElementString(m_XMLRelocate, CStr(m_Relocate))
            Writer.WriteElementString(m_XMLRelocateLocation, m_RelocateLocation)
            Writer.WriteElementString(m_XMLCGILocationAddress, m_CGILocation)
            Writer.WriteEndElement()

            ' The readers pair values by position. The section holds all questions, then all
            ' hints, correct answers, answers, written flags, critical levels and images, in that
            ' order, each in question order.
            Writer.WriteStartElement(m_XMLQuizElementQuizElemets)

            'write questions and explanation
            'question format xxxxxxxxx*n/y*explanation
            '  explaniton can contain any character as * is not mentioned at all in HTML

            For i = 0 To UBound(m_Question)
                'QuestionExplanation
                If QuestionExplanation(i) = "" And Not MultiAnswers(i) Then
                    ' The stored question is the text alone, or text*y*explanation for
                    ' multi-answer questions, or text*x*explanation otherwise. For example, a
                    ' multi-answer "Pick two" with explanation "see notes" is written as "Pick
                    ' two*y*see notes".
                    QuestionForFile = m_Question(i)
                Else
                    Try
                        'asign the question for file with multiannser iof needed
                        If MultiAnswers(i) = True Then
                            QuestionForFile = m_Question(i) & "*y*" & QuestionExplanation(i) 'multianswer 
                        End If
                        If Not MultiAnswers(i) Then
                            'a single answer question
                            QuestionForFile = m_Question(i) & "*x*" & QuestionExplanation(i)
                        End If
                        'assign the question if there si not a multi answer flag
                    Catch
                        'do the earlier jkind of 
                        QuestionForFile = m_Question(i) & "*x*" & QuestionExplanation(i)
                    End Try
                End If
                'write the elements to disk
                Writer.WriteElementString(m_XMLQuizElementQuestionElement, QuestionForFile)
            Next i

            'write hints
            For i = 0 To UBound(m_Question)
                ' An empty hint is stored as "no", so a missing hint and a hint that reads "no"
                ' look the same in the file.
                If m_Hints(i) = "" Then
                    Writer.WriteElementString(m_XMLQuizElementHintElement, "no")
                Else
                    Writer.WriteElementString(m_XMLQuizElementHintElement, m_Hints(i))
                End If
            Next

            'write correct answers
            For i = 0 To UBound(m_Question)
                Writer.WriteElementString(m_XMLQuizElementCorrectAnswerElement, CStr(m_CorrectAnswer(i)))
            Next

            'write answers upto 8 in number
            For i = 0 To UBound(m_Question)
                ' The element name is the answer element name plus the question index, so question
                ' 3 writes its answers under that name followed by "3". A tip is appended after
                ' *x*. AnsTips only has slots 0 to 7, so a question with more answers throws, and
                ' the whole save returns False.
                AnswersD = m_Answers(i)
                For x = 0 To UBound(AnswersD)
                    If AnsTips(x, i) <> "" Then
                        AnswerForFile = AnswersD(x).Answer & "*x*" & AnsTips(x, i)
                    Else
                        AnswerForFile = AnswersD(x).Answer
                    End If
                    Writer.WriteElementString(m_XMLQuizElementAnswerElement & CStr(i), AnswerForFile)
                    AnswerForFile = ""
                Next x
            Next i

            'write written answer flag
            For i = 0 To UBound(m_Question)
                Writer.WriteElementString(m_XMLQuizElementWrittenAnswerElement, CStr(m_WrittenAnswer(i)))
            Next
            'write criticality level

            For i = 0 To UBound(m_Question)
                Writer.WriteElementString(m_XMLQuizElementCriticalElement, CStr(m_Critical(i)))
            Next

            'write image paths to the file
            PictureWriteString = ""
            For i = 0 To UBound(m_Question)
                ' In VB, comparing a string with Nothing also matches the empty string, so an
                ' empty path and "none" are written unchanged. Any other path is cut to its file
                ' name alone.
                If m_Images(i).Path <> Nothing And LCase(m_Images(i).Path) <> "none" Then
                    PictureWriteString = OBJFSO.GetFileName(m_Images(i).Path)
                Else
                    PictureWriteString = m_Images(i).Path
                End If
                ' Each image holds five same-named children: file name, width, height, border,
                ' alignment. Their order is the only key.
                Writer.WriteStartElement(m_XMLQuizElementImageElement)
                Writer.WriteElementString(m_XMLQuizElementImagePropertyElement, PictureWriteString)
                Writer.WriteElementString(m_XMLQuizElementImagePropertyElement, CStr(m_Images(i).Width))
                Writer.WriteElementString(m_XMLQuizElementImagePropertyElement, CStr(m_Images(i).Height))
                Writer.WriteElementString(m_XMLQuizElementImagePropertyElement, CStr(m_Images(i).Border))
                Writer.WriteElementString(m_XMLQuizElementImagePropertyElement, CStr(m_Images(i).Alignment))
                Writer.WriteEndElement()
            Next i
            Writer.WriteEndElement()
            ' XmlTextWriter.Close closes the root element that is still open and flushes the file.
            Writer.Close()
            m_QuizModifed = False
            EmergencySave = True
        Catch ex As Exception
            ' The half-written temp file is released, so the next save can replace it.
            If Writer IsNot Nothing Then Writer.Close()
            CatchIt(ex)
            EmergencySave = False
        End Try
    End Function

#Region "HTML Security Functions"
    ''' <summary>
    ''' Removes each span from a '&lt;' to the next '&gt;', so "a&lt;b&gt;c&lt;/b&gt;" becomes "ac".
    ''' If the text has no '&gt;' at all, nothing is removed, so "2 &lt; 3" comes back unchanged. A
    ''' '&lt;' with no later '&gt;' ends the loop and leaves the rest as is.
    ''' </summary>
    Public Function StripHTML(ByVal line As String) As String
        Dim Indexmore As Integer 'a position for the greater than character in a tag
        Dim Indexless As Integer 'a position for the less than character in a tag
        Dim StringSwitchesForDeletion As Integer 'switch on deletion if a tga is foudn at the specified position
        StringSwitchesForDeletion = 1

        StringSwitchesForDeletion = InStr(StringSwitchesForDeletion, line, "<", CompareMethod.Binary)
        If InStr(line, ">", CompareMethod.Binary) = 0 Then
            StringSwitchesForDeletion = 0
        End If

        Do While StringSwitchesForDeletion > 0
            Indexmore = line.IndexOf("<") 'find position of greater than or character
            Indexless = line.IndexOf(">", Indexmore + 1) 'find position of next greater than
            If Indexless < 0 Then
                Exit Do
            End If
            line = line.Remove(Indexmore, Indexless + 1 - Indexmore) 'remove the substring from the file
            StringSwitchesForDeletion = InStr(StringSwitchesForDeletion, line, "<", CompareMethod.Binary) 'keep searching and deleteing till off
        Loop
        ' "&nbsp;" must go before "&nbsp", or its semicolon would be left behind.
        line = Replace(line, "&nbsp;", "", 1, -1, CompareMethod.Binary)
        line = Replace(line, "&nbsp", "", 1, -1, CompareMethod.Binary)
        ' These only catch comment markers the tag loop left, such as a "-->" with no '<' before
        ' it.
        line = Replace(line, "<!--", "", 1, -1, CompareMethod.Binary)
        line = Replace(line, "-->", "", 1, -1, CompareMethod.Binary)
        Return line
    End Function

    ''' <summary>
    ''' All twelve markers must be present. If any is missing, the literal text "failure" is
    ''' returned instead of the page, so callers must test for that string.
    ''' </summary>
    Public Function BrowserConfig(ByVal line As String) As String
        Dim functionName As String
        Dim replacement As String
        Dim opentag As Integer
        Dim closetag As Integer
        'initialize the dummy vraibles
        functionName = ""
        replacement = ""
        opentag = 0
        closetag = 0

        If InStr(line, "//<!--BROWSERCHECK#1-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#2-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#3-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#4-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#5-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#6-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#7-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#8-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#9-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#10-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#11-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        If InStr(line, "//<!--BROWSERCHECK#12-->", CompareMethod.Binary) = 0 Then
            BrowserConfig = "failure"
            Exit Function
        End If
        ' With a timeout set, only the markers are removed and the browser-check code stays in
        ' place.
        If m_Timeout = True Then
            ' if the timeout is set clear out all the comments here so that the document stays browser independant
            If InStr(line, "//<!--BROWSERCHECK#1-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#1-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#2-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#2-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#3-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#3-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#4-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#4-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#5-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#5-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#6-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#6-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#7-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#7-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#8-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#8-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#9-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#9-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#10-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#10-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#11-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#11-->", "", 1, -1, CompareMethod.Binary)
            End If
            If InStr(line, "//<!--BROWSERCHECK#12-->", CompareMethod.Binary) <> 0 Then
                line = Replace(line, "//<!--BROWSERCHECK#12-->", "", 1, -1, CompareMethod.Binary)
            End If
            Return line
        End If
        'replace the functions with javascript that has the samme objects in it but no functionality

        replacement = "function closeWindow() {top.close();}"
        opentag = InStr(line, "//<!--BROWSERCHECK#1-->", CompareMethod.Binary)
        closetag = InStr(line, "//<!--BROWSERCHECK#2-->", CompareMethod.Binary)
        ' Mid is 1-based like InStr, so a length of closetag - opentag takes everything from the
        ' start of the opening marker to just before the closing marker. The opening marker is
        ' removed with the block. Each odd marker must come before its even partner, because a
        ' negative length makes Mid raise an exception.
        functionName = Mid(line, opentag, closetag - opentag)
        line = Replace(line, functionName, replacement, 1, -1, CompareMethod.Binary)
        ' The closing marker is removed only after the block is swapped, because its position
        ' bounds the Mid above.
        line = Replace(line, "//<!--BROWSERCHECK#2-->", "", 1, -1, CompareMethod.Binary)

        opentag = InStr(line, "//<!--BROWSERCHECK#3-->", CompareMethod.Binary)
        closetag = InStr(line, "//<!--BROWSERCHECK#4-->", CompareMethod.Binary)
        ' The block between markers 3 and 4 is dropped entirely.
        replacement = ""
        functionName = Mid(line, opentag, closetag - opentag)
        line = Replace(line, functionName, replacement, 1, -1, CompareMethod.Binary)
        line = Replace(line, "//<!--BROWSERCHECK#4-->", "", 1, -1, CompareMethod.Binary)

        opentag = InStr(line, "//<!--BROWSERCHECK#5-->", CompareMethod.Binary)
        closetag = InStr(line, "//<!--BROWSERCHECK#6-->", CompareMethod.Binary)
        replacement = "function StatusQuo(){doit();}"
        functionName = Mid(line, opentag, closetag - opentag)
        line = Replace(line, functionName, replacement, 1, -1, CompareMethod.Binary)
        line = Replace(line, "//<!--BROWSERCHECK#6-->", "", 1, -1, CompareMethod.Binary)

        opentag = InStr(line, "//<!--BROWSERCHECK#7-->", CompareMethod.Binary)
        closetag = InStr(line, "//<!--BROWSERCHECK#8-->", CompareMethod.Binary)
        replacement = "function goLoca(){return;}"
        functionName = Mid(line, opentag, closetag - opentag)
        line = Replace(line, functionName, replacement, 1, -1, CompareMethod.Binary)
        line = Replace(line, "//<!--BROWSERCHECK#8-->", "", 1, -1, CompareMethod.Binary)

        opentag = InStr(line, "//<!--BROWSERCHECK#9-->", CompareMethod.Binary)
        closetag = InStr(line, "//<!--BROWSERCHECK#10-->", CompareMethod.Binary)
        replacement = "function wclose(){warning=false;location.replace('about:blank');return;}"
        functionName = Mid(line, opentag, closetag - opentag)
        line = Replace(line, functionName, replacement, 1, -1, CompareMethod.Binary)
        line = Replace(line, "//<!--BROWSERCHECK#10-->", "", 1, -1, CompareMethod.Binary)

        opentag = InStr(line, "//<!--BROWSERCHECK#11-->", CompareMethod.Binary)
        closetag = InStr(line, "//<!--BROWSERCHECK#12-->", CompareMethod.Binary)
        replacement = "function doit(){return;}"
        functionName = Mid(line, opentag, closetag - opentag)
        line = Replace(line, functionName, replacement, 1, -1, CompareMethod.Binary)
        line = Replace(line, "//<!--BROWSERCHECK#12-->", "", 1, -1, CompareMethod.Binary)
        Return line
    End Function
#End Region
#Region "QA Revision Monitoring Tool"
    ''' <summary>
    ''' Pastes the result script into the page at an anchor chosen by QuizNumber. 1 uses ANCHOR#43
    ''' and 2 uses ANCHOR#38. Other numbers insert nothing but still get the replacements below.
    ''' </summary>
    Private Function IncludeLocalHost(ByVal NewQuizText As String, ByVal QuizNumber As Integer) As String
        Dim LookFor As String 'captures strings to find throughout the code
        Dim ReplaceWith As String 'captures strings to replace
        Dim itemStart As Integer 'LEAST Item tag (<) using least item system
        Dim ItemEnd As Integer 'least itme tag
        Dim functionName As String  'the least item system variable
        Dim replacement As String 'least iitem token
        Dim ScriptToBeAdded As String = "" 'a piece of script to be paided in 
        Dim IPdetectionCode As String = "" 'piece of code responsible for retrieving the visiotos IP address
        Dim SaveLine As String 'the line that will take the Quiz name enterso by the user and com,be it with the user name to save the file too
        Dim SnapShot As String = "" 'this variable takes the results from LookFor and ReplaceWith
        Dim location As Integer 'a position in xstributes/string position finder
        Dim CurrentQuestion As Integer 'the current queston in the sequrity pasting system 0-indexed
        Dim Newsvictim As String = "" 'a substring type replacement varible for functons taking results
        Dim QuizName As String = ""
        itemStart = 0
        ItemEnd = 0
        LookFor = ""
        ReplaceWith = ""
        Newsvictim = ""
        functionName = "" 'the vrtiable in which the results of samller string functions are 
        Dim extractline As String = ""
        CurrentQuestion = 0
        Dim NewQuizloop As String 'a looping variable used to perrform very important insert functions
        NewQuizloop = NewQuizText
        QuizName = "ADDQRM.txt"
        ' The resource text is passed through BinarytoString before it is pasted.
        ScriptToBeAdded = My.Resources.ADDQRM
        ScriptToBeAdded = BinarytoString(ScriptToBeAdded)

        'end of inserting other javascripts
        If QuizNumber = 1 Then
            ' The anchor is put back in front of the script so it stays in the page for later
            ' inserts.
            ScriptToBeAdded = "<!--ANCHOR#43-->" + ScriptToBeAdded
            NewQuizloop = Replace(NewQuizText, "<!--ANCHOR#43-->", ScriptToBeAdded, 1, -1, CompareMethod.Binary)
        End If
        If QuizNumber = 2 Then
            ScriptToBeAdded = "<!--ANCHOR#38-->" + ScriptToBeAdded
            NewQuizloop = Replace(NewQuizText, "<!--ANCHOR#38-->", ScriptToBeAdded, 1, -1, CompareMethod.Binary)
        End If
        If LocalHostUserName <> "" Then
            ' JavaScriptStringEncode escapes quotes and backslashes so the name cannot end the
            ' single-quoted literal. With no user name, the placeholder 'myusername' stays.
            ReplaceWith = "window.document.forms.host.QA.value='" & HttpUtility.JavaScriptStringEncode(Trim(LCase(LocalHostUserName))) & "';"
            NewQuizloop = Replace(NewQuizloop, "window.document.forms.host.QA.value='myusername';", ReplaceWith, 1, -1, CompareMethod.Binary)
        End If
        Try
            'do replaement of the name fot eh quiz
            ReplaceWith = "window.document.forms.host.QN.value='" & HttpUtility.JavaScriptStringEncode(Trim(m_QuizTitle)) & "';"
            NewQuizloop = Replace(NewQuizloop, "window.document.forms.host.QN.value=quiztitle;", ReplaceWith, 1, -1, CompareMethod.Binary)
        Catch
            'still need catcher incase the filename is not there
        End Try
        'sub tioutes the local code for the score sgenerating script which is what this sujb is allabout
        'carries out the functional urit for this subroutine
        ScriptToBeAdded = "http://www.quizresults.example/cgi-bin/dbcollect.pl"
        ReplaceWith = LocalHostLocation
        NewQuizloop = Replace(NewQuizloop, ScriptToBeAdded, ReplaceWith, 1, -1, CompareMethod.Binary)
        Return NewQuizloop
    End Function
#End Region
End Class
