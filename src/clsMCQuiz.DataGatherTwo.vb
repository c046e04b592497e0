' Injects a participant-information form, its stylesheet rules and, in the classic theme, a timed
' instructions, start, review and exit flow into a generated quiz page by replacing anchor strings
' in the page text. Each step searches for a marker or a known snippet (such as "#new", "function
' hideFeedback(){" or "<!--ANCHOR-SCORM-->") and rewrites it, often keeping the marker so a later
' step can find it again. The order of steps matters: later replacements look for text that
' earlier ones inserted, and classic markup relies on the Gather2 div and the timeSet variable
' added further down. Settings read from My.Settings pick which blocks are added, and a few
' settings are written back and saved along the way.
Imports System
Imports System.Math
Imports System.collections
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Array
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ScormProfileBase, ScormProfile
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.Compatibility
Imports System.Resources
Partial Public Class clsMCQuiz : Implements IMCQuiz

#Region "Methods"

#Region "Data-Gather"
    ''' <summary>
    ''' Returns the quiz text with the contact form wired in, or the input unchanged when SCORM is
    ''' on, when SaveOption is 4 or 5, or when RegStart is 0. QuizType is not read in the body. Any
    ''' exception makes the method return the original text, but settings already saved before the
    ''' failure stay changed.
    ''' </summary>
    Private Function DataGatherTwo(ByVal NewQuizText As String, ByVal QuizType As String) As String
        'Same as data gather one but this has the contact information
        'Saves the original text in the case of an error
        Dim TempText As String = NewQuizText
        ' Holds generated JavaScript. It is reused for the instructions script, the AlertCC call,
        ' the classic setup script and the RegStart 10 extension.
        Dim scriptStr As String

        Try
            If SCORM Then
                '    'Not added to this version
            Else

                ' Registration runs only when RegStart is nonzero. The RegStart 1 and 2 branches
                ' below are exclusive, and RegStart 10 is only handled inside the classic setup
                ' script.
                If SaveOption <> 4 AndAlso SaveOption <> 5 AndAlso My.Settings.RegStart <> 0 Then
                    ' Reused as the working buffer for every insertion. Each use reassigns it,
                    ' except the classic CSS block, which appends the earlier value.
                    Dim KuData As String = ""
                    Dim ClassicInsert As String = ""
                    Dim URLData As String
                    '    'Changes the style sheet according to the option chosen in Surveys
                    If My.Settings.RegStart = 1 Then
                        ' RegStart 1 shows the Gather form centred and hides main until the
                        ' participant registers. The string ends in "#new" so the anchor is still
                        ' there after the replacement at 57.
                        KuData = "div.centered{text-align: center;}" & _
                        "#Gather {position:absolute; height: 400px; width:400px; visibility: 'visible'; margin:-100px 0px 0px -200px; top: 50%; left:50%; backgroundcolor: #f5f5f5;ow:visible;border:1px;border-style:solid; background-color:#FFFFFF; border: 0px;}" & _
                        "#main {visibility:hidden;}" & _
                        "#new"
                    End If
                    If My.Settings.RegStart = 2 Then
                        ' RegStart 2 hides the form and shows main straight away.
                        KuData = "div.centered{text-align: center;visibility:'hidden';}" & _
                        "#Gather {position:absolute; height: 400px; width:400px; visibility: 'hidden'; margin:-100px 0px 0px -200px; top: 50%; left:50%; backgroundcolor: #f5f5f5;ow:visible;border:1px;border-style:solid; background-color:#FFFFFF; border: 0px;}" & _
                        "#main {visibility:visible;}" & _
                        "#new"
                        ' In RegStart 2 every hw3('SQ') call becomes sResults(). This runs before
                        ' the onClick replacement at 259, so in that mode the string it looks for
                        ' is already gone.
                        NewQuizText = Replace(NewQuizText, "hw3('SQ')", "sResults()")
                    End If
                    If SQClassic = True Then
                        ' Prepends the classic Gather2 and #new rules to whatever RegStart
                        ' produced. For example, RegStart 1 with classic yields the classic rules
                        ' followed by the RegStart 1 rules, still ending in "#new".
                        KuData = "div.centered2{display:block;position:absolute;top:50%;left:10%;width:80%;visibility:'hidden'}" & _
                        "#Gather2 {position:absolute; top: 170px; left: 48px visibility: 'hidden'; height:auto;overflow:visible;border:1px;border-style:solid; background-color:#FFFFFF; padding:5px; }" & _
                        "#main {visibility:hidden;}" &
                        "#new {position:absolute; z-index:1; height: 1px; width:100%; top: 1800px; left: 0px; visibility: hidden;background-color:white; }" & _
                        KuData
                    End If
                    ' Replace swaps every "#new" in the page. When RegStart is neither 1 nor 2 and
                    ' classic is off, KuData is empty, so "#new" is simply removed.
                    NewQuizText = Replace(NewQuizText, "#new", KuData)
                    ' Declares pid ahead of customImage and keeps the customImage line so the
                    ' anchor survives.
                    KuData = "var pid=0;" & vbCrLf & _
                    "var customImage=0;"
                    NewQuizText = Replace(NewQuizText, "var customImage=0;", KuData)

                    'Sets up the classic display in the quiz file allowing the start of the quiz
                    KuData = My.Resources.dataGather3
                    If SQClassic = True Then
                        ' Swaps the template's default missing-entries message only when the user
                        ' has set a different one.
                        If My.Settings.Classic40Txt <> "One or more of the required entries is missing." Then
                            KuData = Replace(KuData, "One or more of the required entries is missing.", My.Settings.Classic40Txt)
                        End If
                        'This sets up the classic instructions
                        'Get Instructions
                        If My.Settings.InstructionsHTML = "" Then
                            ' Default instructions are built only when none are stored. They go
                            ' through the form's rich text box to be converted to HTML once, then
                            ' are cached in settings, so later runs skip this block.
                            FormGeneral.RichTextBox1.Text = "* Each question in the test carries one mark." & vbCrLf & vbCrLf & _
                            "* Read the instructions carefully before clicking on the 'Start' button. Once you click on the 'Start' button,the actual test time for the examination will begin." & vbCrLf & vbCrLf & _
                            "* Only one question will be displayed at a time." & vbCrLf & vbCrLf & _
                            "* In order to answer a question, you must 'mouse click' on the option you think is appropriate/ correct. The alternative which has been clicked will be marked and will then be treated as your answer for the question." & vbCrLf & vbCrLf & _
                            "* You can choose to de-select your answer for a particular question by clicking on the 'Erase Answer' button which is provided for each question." & vbCrLf & vbCrLf & _
                            "* At any time you may skip a particular question and return to it later before submitting your test." & vbCrLf & vbCrLf & _
                            "* If you 'click' (select) an answer for a particular question but wish to review it later, you should note down the question number on the sheet provided." & vbCrLf & vbCrLf & _
                            "* Before submitting the results and after expiry of the test duration, a summary sheet of the responses will be displayed." & vbCrLf & vbCrLf & _
                            "* If you wish to view your 'Attempted/ Unattempted' questions, you may click on the 'Preview and Submit' button. Then you can click on any of the question numbers to view the question and to attempt/ revise your answers to the question." & vbCrLf & vbCrLf & _
                            "* It is only possible to change answers before clicking the 'Submit' button on the Preview page." & vbCrLf & vbCrLf & _
                            "* After the expiry of the exam duration, you will not be able to attempt any further question or check your answers."
                            FormGeneral.Box.Text = FormGeneral.RichTextBox1.Text
                            Dim Instruct As Object
                            Instruct = FormGeneral.ConvertToHTML(FormGeneral.Box)
                            ' Double quotes become single quotes because the HTML is embedded at
                            ' 97 inside a JavaScript string delimited by Chr(34).
                            Instruct = Replace(Instruct, Chr(34), "'")
                            Instructions = Instruct
                            My.Settings.InstructionsHTML = Instructions
                            My.Settings.Save()
                        End If

                        ' Replaces the template's "show();" call. The leading "Instructions();}"
                        ' calls Instructions and closes the enclosing template function.
                        ' Instructions and beginTest are then defined, and beginTest ends with
                        ' "show();" so the template's original closing brace now closes beginTest.
                        scriptStr = "Instructions();}" & vbCrLf & _
                     "function Instructions(){" & vbCrLf & _
                     "var showAlert=document.getElementById('main');" & vbCrLf & _
                     "var showFeedback=document.getElementById('Gather2');" & vbCrLf & _
                     "showFeedback.style.visibility='visible';" & vbCrLf & _
                     "showAlert.style.visibility='hidden';" & vbCrLf & _
                     "showFeedback.innerHTML=" & Chr(34) & "<center><B><u>" & My.Settings.Classic1Txt & "</u></B></center>" & "<br>" & My.Settings.InstructionsHTML & "<br><br>" & _
                     "<center><input type=button value='  " & My.Settings.Classic2Txt & "  ' onClick='beginTest();'>" & _
                         "&nbsp;&nbsp;<input type='button' value='Exit' onClick='closeConfirm();'></center><br>" & Chr(34) & vbCrLf & _
                     "hide();" & vbCrLf & _
                     "}" & vbCrLf & _
                     "function beginTest(){" & vbCrLf & _
                     "calEndTime(timeSet);" & vbCrLf & _
                     "putDate(); " & vbCrLf & _
                     "var showAlert=document.getElementById('main');" & vbCrLf & _
                     "var showFeedback=document.getElementById('Gather2');" & vbCrLf & _
                     "showFeedback.style.visibility='hidden';" & vbCrLf & _
                     "showAlert.style.visibility='visible';" & vbCrLf & _
                     "show();"

                        ' Only reached in classic mode, so the Instructions and beginTest
                        ' functions exist only in classic output.
                        KuData = Replace(KuData, "show();", scriptStr)
                    End If
                    If My.Settings.RegStart = 2 Then
                        ' Keeps the visibility line and appends reading the entered name and
                        ' calling AlertCC, so RegStart 2 reports results as soon as main is shown.
                        scriptStr = "showAlert.style.visibility='visible';" & vbCrLf & _
                        "n=document.selectform.name.value;" & vbCrLf & _
                        "AlertCC(n,correctList, incorrectList, totalcorrect,totaltried, totalincorrect, quiztitle, tries, SIZE, address);"
                        KuData = Replace(KuData, "showAlert.style.visibility='visible';", scriptStr)
                    End If
                    ' KuData replaces the hideFeedback header, so the header is re-appended to
                    ' keep that function intact after the inserted block.
                    KuData = KuData & vbCrLf & _
                    "function hideFeedback(){" & vbCrLf
                    NewQuizText = Replace(NewQuizText, "function hideFeedback(){", KuData)

                    ' Opens the main div right after the noscript section. The classic markup from
                    ' the tim resource follows it inside that div.
                    KuData = "</NOSCRIPT></CENTER><div id='main'>" & vbCrLf

                    If SQClassic = True Then
                        URLData = My.Resources.tim
                        URLData = MakeSQClassicTextThree(URLData)
                        KuData = KuData & URLData
                    End If
                    NewQuizText = Replace(NewQuizText, "</NOSCRIPT></CENTER>", KuData)

                    If SQClassic = True Then
                        ' Everything from the Classic1 marker up to, but not including, the
                        ' Classic2 marker is replaced by the GetWordClassic resource. If either
                        ' marker is missing, InStr gives 0, Mid receives an invalid argument and
                        ' throws, and the catch returns the original text.
                        Dim StartPoint As Integer = InStr(NewQuizText, "//Marker-Classic1")
                        Dim EndPoint As Integer = InStr(NewQuizText, "//Marker-Classic2")
                        Dim TextStart As String = Mid(NewQuizText, 1, StartPoint - 1)
                        Dim TextEnd As String = Mid(NewQuizText, EndPoint, Len(NewQuizText))
                        KuData = My.Resources.GetWordClassic
                        NewQuizText = TextStart & KuData & TextEnd
                    End If

                    If SQClassic Then
                        ' Classic mode indexes questions directly by currentElement instead of
                        ' through the available[] lookup, and quizType 1 tells the page it is
                        ' classic.
                        NewQuizText = Replace(NewQuizText, "(available[currentElement])", "([currentElement])")
                        NewQuizText = Replace(NewQuizText, "var quizType=0;", "var quizType=1;")
                        'Setup randomises
                        Dim ONE As Integer = m_Question.Length
                        Dim TWO As String = ""
                        Dim THREE As Integer
                        For THREE = 1 To ONE
                            TWO = Trim(TWO) & Str(THREE)
                            If THREE < ONE Then
                                TWO = TWO & ","
                            End If
                        Next
                        ' A pass grade of 0, or one above the question count, is reset to half the
                        ' count, but never below 1 when there is a question. For example, 1
                        ' question gives 0.5 < 1, so the grade is 1; 10 questions give 5. The
                        ' result is saved.
                        If My.Settings.PassGrade > m_Question.Length Or My.Settings.PassGrade = 0 Then
                            If (m_Question.Length / 2) < 1 Then
                                My.Settings.PassGrade = m_Question.Length
                            Else
                                My.Settings.PassGrade = m_Question.Length / 2
                            End If
                            My.Settings.Save()
                        End If
                        ' A single question yields " 1", and JavaScript new Array(1) would create
                        ' an empty array of length one. "1,1" forces real numeric elements
                        ' instead.
                        If TWO = " 1" Then
                            TWO = "1,1"
                        End If

                        ' The script keeps "<![endif]>" at its start, so the conditional comment
                        ' it replaces still closes. It defines timeSet, which beginTest passes to
                        ' calEndTime, fills the t8 to t10 and max labels, allocates the
                        ' per-question arrays, and hides Gather2 until Instructions shows it.
                        scriptStr = "<![endif]>" & vbCrLf & _
                            "<iframe id='ifmtoprint' style='height 0px; width: 0px; position: absolute'></iframe>" & vbCrLf & _
                            "<script type='text/javascript'>" & vbCrLf & _
                            "var terminus=0;" & vbCrLf & _
                            "var timeSet=" & My.Settings.ClassicTimer & ";" & vbCrLf & _
                            "document.getElementById('t10').innerHTML=" & Str(My.Settings.PassGrade) & ";" & vbCrLf & _
                            "document.getElementById('t9').innerHTML=timeSet + '   minutes';" & vbCrLf & _
                            "document.getElementById('t8').innerHTML=SIZE;" & vbCrLf & _
                            "document.getElementById('max').innerHTML=SIZE;" & vbCrLf & _
                            "var showAlert=document.getElementById('Gather2');" & vbCrLf & _
                            "showAlert.style.visibility='hidden';" & vbCrLf & _
                            "var RightWrongChoices=0;" & vbCrLf & _
                            "var questionCounter=0;" & vbCrLf & _
                            "var imgArray=new Array(" & TWO & ");" & vbCrLf & _
                            "QNoReal=new makeArray(SIZE);" & vbCrLf & _
                            "QNoVirtual=new makeArray(SIZE);" & vbCrLf & _
                            "queslist=new makeArray(SIZE);" & vbCrLf & _
                            "function randOrd(){" & vbCrLf & _
                            "return (Math.round(Math.random())-0.5);" & vbCrLf & _
                            "}" & vbCrLf & _
                            "imgArray.sort(randOrd);" & vbCrLf & _
                            "hide();" & vbCrLf & _
                            "</script>"

                        KuData = scriptStr
                        If My.Settings.ShuffleYes = False Then
                            ' Turns the shuffle into a JavaScript comment, so questions keep the
                            ' order 1..N.
                            KuData = Replace(KuData, "imgArray.sort(randOrd);", "//imgArray.sort(randOrd);") 'Remove shuffle
                        End If
                        If My.Settings.RegStart = 10 Then
                            ' RegStart 10 also empties and hides Gather and goes straight to
                            ' Instructions. If the shuffle was commented out above, the search
                            ' text still matches after the "//", so the sort stays disabled while
                            ' the extra lines are added.
                            scriptStr = "imgArray.sort(randOrd);" & vbCrLf & "hide();" & vbCrLf & _
                                "document.getElementById('Gather').innerHTML='';" & vbCrLf & _
                                "var showAlert=document.getElementById('Gather');" & vbCrLf & _
                                "showAlert.style.visibility='hidden';Instructions();"
                            KuData = Replace(KuData, "imgArray.sort(randOrd);" & vbCrLf & "hide();", scriptStr)
                        End If
                        NewQuizText = Replace(NewQuizText, "<![endif]>", KuData)
                    End If
                    ' The review button ships commented out with "//". Removing that prefix
                    ' enables it.
                    If SQClassic = True And CBool(My.Settings.ReviewYes) Then
                        'Restores preview mode back on
                        NewQuizText = Replace(NewQuizText, "//" & Chr(34) & "<input type='button' value='Question Review'", Chr(34) & "<input type='button' value='Question Review'")
                    End If
                    If SQClassic = True Then
                        ' Classic mode turns on showAnswer and defines HIDE, the redirect target,
                        ' and closeConfirm. closeConfirm asks for confirmation, clears the warning
                        ' flag, then navigates to reDirect. The Exit buttons added at 97 and 260
                        ' call it.
                        NewQuizText = Replace(NewQuizText, "showAnswer=0;", "showAnswer=1;")
                        KuData = "var HIDE=1;" & vbCrLf & _
                                "var reDirect='" & My.Settings.reDirect & "';" & vbCrLf & _
                                 "function closeConfirm(){" & vbCrLf & _
                                 "temp=window.confirm(decodeIT('This action will end the test session. Please confirm that you would like to procede.'));" & vbCrLf & _
                                 "if (temp==false){" & vbCrLf & _
                                 "return;}" & vbCrLf & _
                                 "warning=false;" & vbCrLf & _
                                 "window.location = " & "reDirect;}"
                        NewQuizText = Replace(NewQuizText, "var HIDE=0;", KuData)
                        ' When instructions are not required, Instructions calls beginTest and
                        ' returns at once, so the timer starts without the instructions screen.
                        If My.Settings.InstructionsNecessary = False Then
                            KuData = "beginTest();" & vbCrLf & _
                                    "{" & vbCrLf & _
                                    "function beginTest()"
                            NewQuizText = Replace(NewQuizText, "function Instructions(){", "function Instructions(){beginTest();return;")
                        End If
                        ' The close action becomes clearing the warning flag and replacing the
                        ' page with about:blank. The Chr codes produce escaped double quotes,
                        ' since this sits inside an attribute inside a JavaScript string.
                        NewQuizText = Replace(NewQuizText, "='wclosing()", "='warning=false;location.replace(" & Chr(92) & Chr(34) & "about" & _
                                             ":blank" & Chr(92) & Chr(34) & ")")
                        'Fixes a bug in the code
                        ' Bug occurs on question # 64
                        Dim sText As String = NewQuizText
                        ' Removes both the calculate1 button and the line that makes it visible,
                        ' so no script refers to the missing element.
                        sText = Replace(sText, "<input id= 'calculate1' type='button' onClick='calculate();' value='//<!--TEXT#64-->'>", "")
                        sText = Replace(sText, "document.getElementById('calculate1').style.visibility='visible';", "")
                        NewQuizText = sText


                        ' Inserted before the answer-length check. It records each answer in
                        ' QNoReal at the current counter and maps QNoVirtual to the same counter.
                        ' An input of 'x' is stored without incrementing RightWrongChoices.
                        KuData = "if (input=='x'){" & vbCrLf & _
                            "QNoReal[questionCounter]='x';" & vbCrLf & _
                            "}" & vbCrLf & _
                            "if (input!='x'){" & vbCrLf & _
                            "RightWrongChoices++;" & vbCrLf & _
                            "QNoReal[questionCounter]=input;" & vbCrLf & _
                            "}" & vbCrLf & _
                            "QNoVirtual[questionCounter]=questionCounter; //currentElement;" & vbCrLf & _
                            "if (input.length  > 1){"
                        NewQuizText = Replace(NewQuizText, "if (input.length  > 1){", KuData)

                        '    'Makes the survey work in the classic theme
                        KuData = My.Resources.surveytext & vbCrLf & _
                        "function Conversion(conversion){"

                        ' The survey script is passed through MakeSQClassicTextTwo, and the
                        ' Conversion header is kept at its end so the function still opens
                        ' correctly.
                        KuData = MakeSQClassicTextTwo(KuData)

                        NewQuizText = Replace(NewQuizText, "function Conversion(conversion){", KuData)
                        ' makeFalse now returns early when ans is 'x'.
                        KuData = "function makeFalse(questionNum){" & vbCrLf & _
                                "if (ans=='x'){return;}"
                        NewQuizText = Replace(NewQuizText, "function makeFalse(questionNum){", KuData)
                        NewQuizText = Replace(NewQuizText, "//<!--TEXT#65-->", My.Settings.Classic10Txt)
                        ' In classic mode the wclose button clears the radio selection instead.
                        NewQuizText = Replace(NewQuizText, "onClick='wclose()'", "onClick='uncheckRadio();'")
                        NewQuizText = Replace(NewQuizText, "//<!--TEXT#66-->", My.Settings.Classic11Txt)
                        'Gets rid of the scores in Survey Mode on this screen only
                        NewQuizText = Replace(NewQuizText, "onClick=" & Chr(34) & "hw3('SQ')", "onClick='Survey();'")
                        NewQuizText = Replace(NewQuizText, "onClick='Survey();'" & Chr(34) & ">", "onClick='Survey();'" & Chr(34) & ">&nbsp;<input type='button' value='Exit' onClick='closeConfirm();'>")
                        NewQuizText = Replace(NewQuizText, "//<!--TEXT#62-->", "     " & My.Settings.Classic9Txt & "     ")
                    End If

                    'Adds the extra area when not required
                    KuData = My.Resources.dataGather2
                    Dim Start As Integer, Ending As Integer
                    Start = 0
                    Ending = 0
                    Dim Data As String
                    Dim DataTwo As String
                    Dim Length As Integer
                    Dim Extra As Integer
                    Length = 0
                    Extra = 0
                    Data = ""
                    DataTwo = ""
                    ' The dataGather2 template holds one block per field, each between comment
                    ' markers. The heading text is replaced with the user's logo text.
                    KuData = Replace(KuData, "Participant Information", My.Settings.LogoText)

                    ' Setting 0 hides a field by cutting from its marker up to, but not including,
                    ' the next field's marker. Because that next marker survives, the following
                    ' cut can still find its start. Any other value relabels the field with the
                    ' user's caption.
                    If My.Settings.ReqName = 0 Then
                        Length = Len(KuData)
                        Start = InStr(KuData, "<!--ONE-->")
                        Ending = InStr(KuData, "<!--THREE-->")
                        ' As at 133, a missing marker makes Mid throw, and the whole method falls
                        ' back to the original text.
                        Data = Mid(KuData, 1, Start - 1)
                        DataTwo = Mid(KuData, Ending, Length)
                        KuData = Data & DataTwo
                    Else
                        KuData = Replace(KuData, "Name:", My.Settings.dataName)
                    End If
                    If My.Settings.ReqCompany = 0 Then
                        Length = Len(KuData)
                        Start = InStr(KuData, "<!--THREE-->")
                        Ending = InStr(KuData, "<!--FIVE-->")
                        Data = Mid(KuData, 1, Start - 1)
                        DataTwo = Mid(KuData, Ending, Length)
                        KuData = Data & DataTwo
                    Else
                        KuData = Replace(KuData, "Company:", My.Settings.dataCompany)
                    End If
                    If My.Settings.ReqDepartment = 0 Then
                        Length = Len(KuData)
                        Start = InStr(KuData, "<!--FIVE-->")
                        Ending = InStr(KuData, "<!--SEVEN-->")
                        Data = Mid(KuData, 1, Start - 1)
                        DataTwo = Mid(KuData, Ending, Length)
                        KuData = Data & DataTwo
                    Else
                        KuData = Replace(KuData, "Department:", My.Settings.dataDepartment)
                    End If
                    If My.Settings.ReqJobTitle = 0 Then
                        Length = Len(KuData)
                        Start = InStr(KuData, "<!--SEVEN-->")
                        Ending = InStr(KuData, "<!--NINE-->")
                        Data = Mid(KuData, 1, Start - 1)
                        DataTwo = Mid(KuData, Ending, Length)
                        KuData = Data & DataTwo
                    Else
                        KuData = Replace(KuData, "Job Title:", My.Settings.dataJobTitle)
                    End If
                    If My.Settings.ReqEmail = 0 Then
                        Length = Len(KuData)
                        Start = InStr(KuData, "<!--NINE-->")
                        Ending = InStr(KuData, "<!--ELEVEN-->")
                        Data = Mid(KuData, 1, Start - 1)
                        DataTwo = Mid(KuData, Ending, Length)
                        KuData = Data & DataTwo
                    Else
                        KuData = Replace(KuData, "E-mail:", My.Settings.dataEmail)
                    End If
                    If My.Settings.ReqAddress = 0 Then
                        Length = Len(KuData)
                        Start = InStr(KuData, "<!--ELEVEN-->")
                        Ending = InStr(KuData, "<!--THIRTEEN-->")
                        Data = Mid(KuData, 1, Start - 1)
                        DataTwo = Mid(KuData, Ending, Length)
                        KuData = Data & DataTwo
                    Else
                        KuData = Replace(KuData, "Address:", My.Settings.dataAddress)
                    End If
                    ' Age is cut up to FOURTEEN, which marks the end of the last field block.
                    If My.Settings.ReqAge = 0 Then
                        Length = Len(KuData)
                        Start = InStr(KuData, "<!--THIRTEEN-->")
                        Ending = InStr(KuData, "<!--FOURTEEN-->")
                        Data = Mid(KuData, 1, Start - 1)
                        DataTwo = Mid(KuData, Ending, Length)
                        KuData = Data & DataTwo
                    Else
                        KuData = Replace(KuData, "Age:", My.Settings.dataAge)
                    End If
                    ' Builds the per-field flag list in the order name, company, department, job
                    ' title, email, address, age: 'y*' is required (1), 'y' is shown but optional
                    ' (2), 'n' is hidden (0). For example, name 1, company 2 and the rest 0 give
                    ' 'y*','y','n','n','n','n','n'. A value outside 0 to 2 adds no entry for that
                    ' field.
                    URLData = ""
                    If My.Settings.ReqName = 1 Then
                        URLData = "'y*',"
                        ' A required field gets the visible asterisk. Other fields get a blank,
                        ' except name, where the placeholder is removed outright.
                        KuData = Replace(KuData, "*requiredONE", "*")
                    Else
                        KuData = Replace(KuData, "*requiredONE", "")
                    End If
                    If My.Settings.ReqName = 2 Then
                        URLData = "'y',"
                    End If
                    If My.Settings.ReqName = 0 Then
                        URLData = "'n',"
                    End If
                    If My.Settings.ReqCompany = 1 Then
                        URLData = URLData & "'y*',"
                        KuData = Replace(KuData, "*requiredTWO", "*")
                    Else
                        KuData = Replace(KuData, "*requiredTWO", "&nbsp;")
                    End If
                    If My.Settings.ReqCompany = 2 Then
                        URLData = URLData & "'y',"
                    End If
                    If My.Settings.ReqCompany = 0 Then
                        URLData = URLData & "'n',"
                    End If
                    If My.Settings.ReqDepartment = 1 Then
                        URLData = URLData & "'y*',"
                        KuData = Replace(KuData, "*requiredTHREE", "*")
                    Else
                        KuData = Replace(KuData, "*requiredTHREE", "&nbsp;")
                    End If
                    If My.Settings.ReqDepartment = 2 Then
                        URLData = URLData & "'y',"
                    End If
                    If My.Settings.ReqDepartment = 0 Then
                        URLData = URLData & "'n',"
                    End If
                    If My.Settings.ReqJobTitle = 1 Then
                        URLData = URLData & "'y*',"
                        KuData = Replace(KuData, "*requiredFOUR", "*")
                    Else
                        KuData = Replace(KuData, "*requiredFOUR", "&nbsp;")
                    End If
                    If My.Settings.ReqJobTitle = 2 Then
                        URLData = URLData & "'y',"
                    End If
                    If My.Settings.ReqJobTitle = 0 Then
                        URLData = URLData & "'n',"
                    End If
                    If My.Settings.ReqEmail = 1 Then
                        URLData = URLData & "'y*',"
                        KuData = Replace(KuData, "*requiredFIVE", "*")
                    Else
                        KuData = Replace(KuData, "*requiredFIVE", "&nbsp;")
                    End If
                    If My.Settings.ReqEmail = 2 Then
                        URLData = URLData & "'y',"
                    End If
                    If My.Settings.ReqEmail = 0 Then
                        URLData = URLData & "'n',"
                    End If
                    If My.Settings.ReqAddress = 1 Then
                        URLData = URLData & "'y*',"
                        KuData = Replace(KuData, "*requiredSIX", "*")
                    Else
                        KuData = Replace(KuData, "*requiredSIX", "&nbsp;")
                    End If
                    If My.Settings.ReqAddress = 2 Then
                        URLData = URLData & "'y',"
                    End If
                    If My.Settings.ReqAddress = 0 Then
                        URLData = URLData & "'n',"
                    End If
                    If My.Settings.ReqAge = 1 Then
                        ' Age is the last entry, so no trailing comma is added.
                        URLData = URLData & "'y*'"
                        KuData = Replace(KuData, "*requiredSEVEN", "*")
                    Else
                        KuData = Replace(KuData, "*requiredSEVEN", "&nbsp;")
                    End If
                    If My.Settings.ReqAge = 2 Then
                        URLData = URLData & "'y'"
                    End If
                    If My.Settings.ReqAge = 0 Then
                        URLData = URLData & "'n'"
                    End If
                    ' Overwrites the template's default flag list with the computed one, so the
                    ' page checks fields according to these settings.
                    KuData = Replace(KuData, "'y*','y*','y','y','y','y','y'", URLData)
                    If SQClassic Then
                        ' Adds the Gather2 container that the classic Instructions and beginTest
                        ' scripts show and hide.
                        KuData = KuData & "<div class='centered2' id='Gather2',visibility='hidden'></div>"
                    End If
                    ' The SCORM anchor is put back in front of the form, so it stays available for
                    ' later insertions.
                    KuData = "<!--ANCHOR-SCORM-->" & vbCrLf & KuData & vbCrLf
                    NewQuizText = Replace(NewQuizText, "<!--ANCHOR-SCORM-->", KuData)
                    If My.Settings.RegStart = 1 Then
                        ' With RegStart 1 the page calls hide() at the ANCHOR#36 point, and the
                        ' anchor is kept in front of the call.
                        KuData = "//<!--ANCHOR#36-->" & vbCrLf & _
                          "hide();"
                        NewQuizText = Replace(NewQuizText, "//<!--ANCHOR#36-->", KuData)
                    End If
                End If
            End If
            Return NewQuizText
        Catch
            ' Restores the text exactly as received, discarding any partial rewrites made before
            ' the failure.
            NewQuizText = TempText
            TempText = ""
            Return NewQuizText
        End Try

    End Function

#End Region

#Region "Functions and Subs"

#End Region

#End Region
End Class
