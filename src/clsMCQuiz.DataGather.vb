' Checks that every image and sound a generated quiz page relies on exists on disk, and splices
' extra HTML, CSS and JavaScript from embedded resources into the quiz page text. The splicing is
' plain string replacement on marker comments such as <!--ANCHOR#8--> or on known script lines,
' and many insertions re-emit the marker they replace so it stays in place. CheckFilesPresent
' reports only the first file it cannot find, reading instance fields set elsewhere in the class
' together with UserProjectsFolder. DataGather and IncludeQRM take the page text and return a new
' string, and DataGather hands back its input unchanged on its early exits or on any exception.
' RandomFunction stands apart and builds a short random code.
Imports System.Web
Imports Microsoft.VisualBasic
Imports System.IO
Imports Scripting
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Environment
Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    ''' <summary>
    ''' Checks every file the exam needs and stops at the first one missing. Returns "ok" when all
    ''' are found, and otherwise the path of the missing file.
    ''' </summary>
    Public Function CheckFilesPresent() As String
        Dim i As Integer
        ' The Scripting runtime object is used here only for its FileExists test.
        Dim FILESYSTEMOBJECT As New FileSystemObject
        Dim MediaType As String
        Dim Temp As String
        ' Every branch that jumps to RETURNTHISONE first sets ReturnResult to the path it failed
        ' to find, so the caller gets that path instead of "ok".
        Dim ReturnResult As String = "ok"
        Dim LocalImageThatWeNeed As String
        ' m_Images can be Nothing, in which case no question images are checked; otherwise the
        ' loop runs from index 0 to the array's upper bound.
        If IsNothing(Me.m_Images) Then
            'do nothing
        Else
            For i = 0 To UBound(Me.m_Images)
                LocalImageThatWeNeed = Me.m_Images(i).Path
                Temp = LocalImageThatWeNeed
                ' "none" in any case, or an empty path, means no picture.
                If LCase(LocalImageThatWeNeed) = "none" Or LocalImageThatWeNeed = "" Then
                    'Do nothing, will catch it in final test
                Else
                    ' GetMediaType returning "ok" means the stored path is used as is; any other
                    ' return value is treated as a replacement ending for the path.
                    MediaType = GetMediaType(LocalImageThatWeNeed)
                    If MediaType <> "ok" Then 'Try swapping out the extension
                        ' Drops the last eight characters and appends what GetMediaType returned;
                        ' a 20-character path keeps its first 12 characters. This adjusted path is
                        ' the one tested and, if absent, reported.
                        LocalImageThatWeNeed = Mid(LocalImageThatWeNeed, 1, Len(LocalImageThatWeNeed) - 8)
                        LocalImageThatWeNeed = LocalImageThatWeNeed & MediaType
                    End If
                    ' Question image paths are tested as stored, without UserProjectsFolder in
                    ' front, unlike every later check.
                    If Not FILESYSTEMOBJECT.FileExists(LocalImageThatWeNeed) Then
                        ReturnResult = LocalImageThatWeNeed
                        GoTo RETURNTHISONE
                    End If
                End If
            Next i
        End If
        ' PropertiesImages holds bare file names, which are resolved under
        ' UserProjectsFolder\Resources\Images.
        If IsNothing(PropertiesImages) Then
            'do nothing
        Else
            For i = 0 To UBound(PropertiesImages)
                LocalImageThatWeNeed = PropertiesImages(i)
                Temp = LocalImageThatWeNeed
                ' VB string comparison treats Nothing as equal to "", so both tests reject the
                ' same values and empty or Nothing entries are skipped.
                If LocalImageThatWeNeed <> "" And LocalImageThatWeNeed <> vbNullString Then
                    If Not FILESYSTEMOBJECT.FileExists(UserProjectsFolder & "\Resources\Images\" & LocalImageThatWeNeed) Then
                        ReturnResult = UserProjectsFolder & "\Resources\Images\" & LocalImageThatWeNeed
                        GoTo RETURNTHISONE
                    End If
                End If
            Next i
        End If

        ' The background image is resolved from the project folder root. "none" is matched in any
        ' letter case, but "silver" only in lower case, and either value means there is no file to
        ' check.
        LocalImageThatWeNeed = Me.m_BackgroundImage
        If LocalImageThatWeNeed <> "" And LCase(LocalImageThatWeNeed) <> "none" And LocalImageThatWeNeed <> "silver" Then
            ' The path is stored before the test so that the jump reports it.
            ReturnResult = UserProjectsFolder & "\" & LocalImageThatWeNeed
            Temp = ReturnResult
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If

        End If
        ' Program type 4 needs a fixed set of images; they are tested in the order listed, and the
        ' first one absent is reported.
        If m_ProgramType = 4 Then
            'For the tree
            ReturnResult = UserProjectsFolder & "\Resources\Images\1a.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\2a.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\3a.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\bulb.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\money2.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\p1.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\p2.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\p3.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\p4.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\p5.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\play1.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\play2.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If

            ReturnResult = UserProjectsFolder & "\Resources\Images\quest.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\w1.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\w2.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\w3.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\w4.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\w5.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\w6.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\img6.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
        End If
        ' Program type 3 needs the four scroller images.
        If m_ProgramType = 3 Then
            ReturnResult = UserProjectsFolder & "\Resources\Images\scroller_up.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\scroller_up_button.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\scroller_down.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
            ReturnResult = UserProjectsFolder & "\Resources\Images\scroller_down_button.gif"
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
        End If


        ' These images and the tt.wav sound are checked for every program type.
        ReturnResult = UserProjectsFolder & "\Resources\Images\arrow1.gif"
        If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
            GoTo RETURNTHISONE
        End If
        ReturnResult = UserProjectsFolder & "\Resources\Images\correct.gif"
        If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
            GoTo RETURNTHISONE
        End If
        ReturnResult = UserProjectsFolder & "\Resources\Images\incorrect.gif"
        If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
            GoTo RETURNTHISONE
        End If
        ReturnResult = UserProjectsFolder & "\Resources\Images\f.gif"
        If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
            GoTo RETURNTHISONE
        End If
        ReturnResult = UserProjectsFolder & "\Resources\Images\missing.gif"
        If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
            GoTo RETURNTHISONE
        End If
        ReturnResult = UserProjectsFolder & "\Resources\Images\info.gif"
        If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
            GoTo RETURNTHISONE
        End If
        ReturnResult = UserProjectsFolder & "\Resources\Sounds\tt.wav"
        If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
            GoTo RETURNTHISONE
        End If

        ' Optional sound file, resolved from the project folder root; it is skipped when empty,
        ' Nothing, or "none" in any letter case.
        If Me.m_SoundOne <> "" And LCase(Me.m_SoundOne) <> "none" And Me.m_SoundOne <> vbNullString Then
            ReturnResult = UserProjectsFolder & "\" & Me.m_SoundOne
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
        End If

        ' Second optional sound, handled the same way as the first.
        If Me.m_SoundTwo <> "" And LCase(Me.m_SoundTwo) <> "none" And Me.m_SoundTwo <> vbNullString Then
            ReturnResult = UserProjectsFolder & "\" & Me.m_SoundTwo
            If Not FILESYSTEMOBJECT.FileExists(ReturnResult) Then
                GoTo RETURNTHISONE
            End If
        End If

        ' Reached only when every check above passed.
        Return "ok"
' Every failed check jumps here with ReturnResult holding the path that was not found.
RETURNTHISONE:
        Return ReturnResult
    End Function

    ''' <summary>
    ''' Inserts the ADDQRM resource text into the quiz page after an anchor chosen by QuizNumber,
    ''' then fills the script's username and quiz-title placeholders.
    ''' </summary>
    Private Function IncludeQRM(ByVal NewQuizText As String, ByVal QuizNumber As Integer) As String
        Dim theGatherTextToAdd As String = ""
        Dim ModifyQuizTextGather2 As String = ""
        Dim LocationTempOne As Integer = 0
        Dim LocationTempTwo As Integer = 0
        Dim TempStringOne As String = ""
        Dim TempStringTwo As String = ""
        Dim ConversionAlterString As String = ""
        Dim QRMName As String
        Dim QRMString As String
        Dim MatchLocationString As String = ""
        Dim QRMOffSet As Integer = 0
        QRMString = NewQuizText
        QRMName = "ADDQRM.txt"
        theGatherTextToAdd = My.Resources.ADDQRM
        ' The resource is passed through BinarytoString before it is inserted.
        theGatherTextToAdd = BinarytoString(theGatherTextToAdd)
        ' Prepending the anchor keeps the marker in place and puts the block right after it.
        ' QuizNumber 1 uses anchor 43 and 2 uses anchor 38; any other number leaves the text as
        ' received, though the placeholder replacements below still run.
        If QuizNumber = 1 Then
            theGatherTextToAdd = "<!--ANCHOR#43-->" & theGatherTextToAdd
            QRMString = Replace(NewQuizText, "<!--ANCHOR#43-->", theGatherTextToAdd)
        End If
        If QuizNumber = 2 Then
            theGatherTextToAdd = "<!--ANCHOR#38-->" & theGatherTextToAdd
            QRMString = Replace(NewQuizText, "<!--ANCHOR#38-->", theGatherTextToAdd)
        End If

        'Now add the "QA Username"
        If DataBaseUserName <> "" Then
            ' The username is trimmed and lower-cased, then replaces the 'myusername' default
            ' assignment. When DataBaseUserName is empty, the default line stays in the page.
            ModifyQuizTextGather2 = "window.document.forms.host.QA.value='" & Trim(LCase(DataBaseUserName)) & "';"
            QRMString = Replace(QRMString, "window.document.forms.host.QA.value='myusername';", ModifyQuizTextGather2)
        End If
        'Now add the quiz name
        Try
            ' Backslashes are doubled before single quotes are escaped, so the backslash added in
            ' front of a quote is not doubled again. For example, O'Neil\A becomes O\'Neil\\A
            ' inside the JavaScript single-quoted string.
            ModifyQuizTextGather2 = "window.document.forms.host.QN.value='" & Replace(Replace(Trim(Me.m_QuizTitle), "\", "\\"), "'", "\'") & "';"
            ' Replaces the assignment from the quiztitle variable with a literal. If anything
            ' above throws, the Catch leaves this placeholder and the text as it already stood.
            QRMString = Replace(QRMString, "window.document.forms.host.QN.value=quiztitle;", ModifyQuizTextGather2)
        Catch
        End Try
        Return QRMString
    End Function

    ''' <summary>
    ''' Returns "DC" followed by four digits.
    ''' </summary>
    Public Function RandomFunction() As String
        Dim ReturnAString As String
        Dim MyNumbers As Int64
        ' Rnd gives a value in [0,1), so Rnd()*9999 stays below 9999. CInt rounds to the nearest
        ' integer, with halves going to even, which gives 0 to 9999; adding 1 gives 1 to 10000.
        ' For example, 0.5 gives 4999.5, which rounds to 5000 and becomes 5001.
        MyNumbers = CInt(CSng(Rnd() * 9999)) + 1
        ' Padding with zeros and keeping the right four characters gives a fixed width: 7 becomes
        ' "DC0007", and the top value 10000 becomes "DC0000".
        ReturnAString = "DC" & Microsoft.VisualBasic.Right("0000" & CStr(MyNumbers), 4)
        Return ReturnAString
    End Function

    ''' <summary>
    ''' Adds the participant-information form and its script to the quiz page, shaped by the
    ''' registration settings.
    ''' </summary>
    Private Function DataGather(ByVal NewQuizText As String, ByVal QuizType As String) As String
        Dim theScormForm As String = ""
        Dim theGatherTextToAdd As String = ""
        Dim ModifyQuizTextGather2 As String = ""
        Dim LocationTempOne As Integer = 0
        Dim LocationTempTwo As Integer = 0
        Dim TempStringOne As String = ""
        Dim TempStringTwo As String = ""
        Dim ConversionAlterString As String = ""
        Dim MatchLocationString As String = ""
        Dim DataGatherOffSet As Integer = 0
        ' Keeps the page as received so the Catch can return it, discarding any partial edits.
        MatchLocationString = NewQuizText
        Try
            If SCORM = True Then
                Return NewQuizText 'scorm was not being added again
            End If
            If SaveOption = 4 Or SaveOption = 5 Then
                Return NewQuizText 'empty string
            End If
            ' RegStart 0 adds no form at all; values 1 and 2 choose the layout below.
            If My.Settings.RegStart = 0 Then Return NewQuizText
            Dim ModifyQuizTextGather1 As String = ""
            'images needed arrowwrong.gif, reg.gif, regarrow.gif
            ModifyQuizTextGather1 = ""

            If My.Settings.RegStart = 1 Then
                ' Layout 1 shows the #Gather box, centred by top and left at 50% with negative
                ' margins, and hides #main. The string ends in "#alert", so replacing each #alert
                ' keeps that selector after the new rules.
                ModifyQuizTextGather1 = "div.centered{text-align: center;}#Gather {position:absolute; height: 400px; width:400px; visibility: 'visible'; margin:-100px 0px 0px -200px; top: 50%; left:50%; backgroundcolor: #f5f5f5;ow:visible;border:1px;border-style:solid; background-color:#FFFFFF; border: 0px  #000000;}#main {visibility:hidden;}#alert"
            End If
            If My.Settings.RegStart = 2 Then
                ' Layout 2 hides #Gather and leaves #main visible.
                ModifyQuizTextGather1 = "div.centered{text-align: center;visibility: 'hidden'}#Gather {position:absolute; height: 400px; width:400px; visibility: 'hidden'; margin:-100px 0px 0px -200px; top: 50%; left:50%; backgroundcolor: #f5f5f5;ow:visible;border:1px;border-style:solid; background-color:#FFFFFF; border: 0px #000000;}#main {visibility:visible;}#alert"

                ' Every hw3('MC') call in the page is replaced by sResults().
                NewQuizText = Replace(NewQuizText, "hw3('MC')", "sResults()")
            End If

            'Add box thickness and scroll bar removal to CSS
            NewQuizText = Replace(NewQuizText, "#alert", ModifyQuizTextGather1)
            'Now add in the npid variable at the javascript section
            ModifyQuizTextGather1 = "var pid=0;" & vbCrLf & "var ImageShow=0;"
            ' Declares pid just before ImageShow; the ImageShow line is re-emitted, so it is kept.
            NewQuizText = Replace(NewQuizText, "var ImageShow=0;", ModifyQuizTextGather1)
            'Now add in the functioncall to show the alert to the showalert javascript call
            theGatherTextToAdd = My.Resources.dataGather
            ' In layout 2, the resource's show line gains script that reads the name field from
            ' selectform and passes it to AlertCC with the score and question variables.
            If My.Settings.RegStart = 2 Then

                ModifyQuizTextGather1 = "showAlert.style.visibility='visible';" & vbCrLf & _
                                       "n=document.selectform.name.value;" & vbCrLf & _
                                       "AlertCC(n,correctList, incorrectList, totalcorrect,totaltried, totalincorrect,question, quiztitle, tries);"


                ' Every occurrence of the show line in the resource text is extended.
                theGatherTextToAdd = Replace(theGatherTextToAdd, "showAlert.style.visibility='visible';", ModifyQuizTextGather1)
            End If
            ' The hideAlert header is re-appended so that the resource block lands immediately
            ' before that function. If the page lacks the header, nothing is added.
            theGatherTextToAdd = theGatherTextToAdd & vbCrLf & "function hideAlert(){" & vbCrLf
            NewQuizText = Replace(NewQuizText, "function hideAlert(){", theGatherTextToAdd)
            'Now add in the extra structure that prevents the text showing on the background 

            theGatherTextToAdd = "<div id='main'>" & vbCrLf & "<!--ANCHOR#8-->" & vbCrLf
            ' Opens a div with id main just before ANCHOR#8, which is kept; the #main CSS rules
            ' set above apply to this div.
            NewQuizText = Replace(NewQuizText, "<!--ANCHOR#8-->", theGatherTextToAdd)
            ' I need to strip out the requirement if the director tells me to
            Dim Offset As Integer = 0
            Dim DeleteIn As Integer = 0
            Dim DeleteOut As Integer = 0
            Dim Location As Integer = 0
            Dim LocationB As Integer = 0
            Dim TempStringA As String = ""
            Dim TempStringB As String = ""
            ' dataGather2 is the form template; its heading is replaced by the configured
            ' LogoText.
            theGatherTextToAdd = My.Resources.dataGather2
            theGatherTextToAdd = Replace(theGatherTextToAdd, "Participant Information", My.Settings.LogoText)
            ' A Req setting of 0 removes that field: the cut runs from the field's start marker up
            ' to, but not including, the next field's marker. Because that marker survives, the
            ' next field's cut can still find its start. For example,
            ' AB<!--ONE-->row<!--THREE-->rest becomes AB<!--THREE-->rest. If a marker is absent,
            ' InStr returns 0, Mid raises, and the Catch returns the original page.
            If My.Settings.ReqName = 0 Then
                'Must perform the strip name action here;
                Location = Len(theGatherTextToAdd)
                DeleteIn = InStr(theGatherTextToAdd, "<!--ONE-->")
                DeleteOut = InStr(theGatherTextToAdd, "<!--THREE-->")
                TempStringA = Mid(theGatherTextToAdd, 1, DeleteIn - 1)
                ' Passing the whole length as the count is always enough for Mid to reach the end
                ' of the text.
                TempStringB = Mid(theGatherTextToAdd, DeleteOut, Location)
                theGatherTextToAdd = TempStringA & TempStringB
            Else
                ' A kept field has its label replaced by the configured text.
                theGatherTextToAdd = Replace(theGatherTextToAdd, "Name:", My.Settings.dataName)
            End If
            ' The Company row lies between markers THREE and FIVE.
            If My.Settings.ReqCompany = 0 Then
                'Must perform the strip name action here;
                Location = Len(theGatherTextToAdd)
                DeleteIn = InStr(theGatherTextToAdd, "<!--THREE-->")
                DeleteOut = InStr(theGatherTextToAdd, "<!--FIVE-->")
                TempStringA = Mid(theGatherTextToAdd, 1, DeleteIn - 1)
                TempStringB = Mid(theGatherTextToAdd, DeleteOut, Location)
                theGatherTextToAdd = TempStringA & TempStringB
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "Company:", My.Settings.dataCompany)
            End If
            ' The Department row lies between markers FIVE and SEVEN.
            If My.Settings.ReqDepartment = 0 Then
                'Must perform the strip name action here;
                Location = Len(theGatherTextToAdd)
                DeleteIn = InStr(theGatherTextToAdd, "<!--FIVE-->")
                DeleteOut = InStr(theGatherTextToAdd, "<!--SEVEN-->")
                TempStringA = Mid(theGatherTextToAdd, 1, DeleteIn - 1)
                TempStringB = Mid(theGatherTextToAdd, DeleteOut, Location)
                theGatherTextToAdd = TempStringA & TempStringB
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "Department:", My.Settings.dataDepartment)
            End If
            ' The Job Title row lies between markers SEVEN and NINE.
            If My.Settings.ReqJobTitle = 0 Then
                'Must perform the strip name action here;
                Location = Len(theGatherTextToAdd)
                DeleteIn = InStr(theGatherTextToAdd, "<!--SEVEN-->")
                DeleteOut = InStr(theGatherTextToAdd, "<!--NINE-->")
                TempStringA = Mid(theGatherTextToAdd, 1, DeleteIn - 1)
                TempStringB = Mid(theGatherTextToAdd, DeleteOut, Location)
                theGatherTextToAdd = TempStringA & TempStringB
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "Job Title:", My.Settings.dataJobTitle)
            End If
            ' The E-mail row lies between markers NINE and ELEVEN.
            If My.Settings.ReqEmail = 0 Then
                'Must perform the strip name action here;
                Location = Len(theGatherTextToAdd)
                DeleteIn = InStr(theGatherTextToAdd, "<!--NINE-->")
                DeleteOut = InStr(theGatherTextToAdd, "<!--ELEVEN-->")
                TempStringA = Mid(theGatherTextToAdd, 1, DeleteIn - 1)
                TempStringB = Mid(theGatherTextToAdd, DeleteOut, Location)
                theGatherTextToAdd = TempStringA & TempStringB
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "E-mail:", My.Settings.dataEmail)
            End If
            ' The Address row lies between markers ELEVEN and THIRTEEN.
            If My.Settings.ReqAddress = 0 Then
                'Must perform the strip name action here;
                Location = Len(theGatherTextToAdd)
                DeleteIn = InStr(theGatherTextToAdd, "<!--ELEVEN-->")
                DeleteOut = InStr(theGatherTextToAdd, "<!--THIRTEEN-->")
                TempStringA = Mid(theGatherTextToAdd, 1, DeleteIn - 1)
                TempStringB = Mid(theGatherTextToAdd, DeleteOut, Location)
                theGatherTextToAdd = TempStringA & TempStringB
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "Address:", My.Settings.dataAddress)
            End If
            ' Age is the last field and ends at marker FOURTEEN.
            If My.Settings.ReqAge = 0 Then
                'Must perform the strip name action here;
                Location = Len(theGatherTextToAdd)
                DeleteIn = InStr(theGatherTextToAdd, "<!--THIRTEEN-->")
                DeleteOut = InStr(theGatherTextToAdd, "<!--FOURTEEN-->")
                TempStringA = Mid(theGatherTextToAdd, 1, DeleteIn - 1)
                TempStringB = Mid(theGatherTextToAdd, DeleteOut, Location)
                theGatherTextToAdd = TempStringA & TempStringB
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "Age:", My.Settings.dataAge)
            End If
            ' Builds a seven-entry flag list, one entry per field in the order Name, Company,
            ' Department, Job Title, E-mail, Address, Age. A setting of 1 gives 'y*', 2 gives 'y'
            ' and 0 gives 'n'.
            Dim DeleteExtraCode As String = ""
            If My.Settings.ReqName = 1 Then
                ' Name starts the list by assignment, and every later field appends to it.
                DeleteExtraCode = "'y*',"
                ' A setting of 1 puts an asterisk beside the label; any other setting blanks the
                ' marker.
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredONE", "*")
            Else
                ' Unlike the other fields, the Name marker becomes "" rather than "&nbsp;" when
                ' the field is not required.
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredONE", "")
            End If
            If My.Settings.ReqName = 2 Then
                DeleteExtraCode = "'y',"
            End If
            If My.Settings.ReqName = 0 Then
                DeleteExtraCode = "'n',"
            End If
            ' Company flag; the trailing comma separates it from the next entry.
            If My.Settings.ReqCompany = 1 Then
                DeleteExtraCode = DeleteExtraCode & "'y*',"
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredTWO", "*")
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredTWO", "&nbsp;")
            End If
            If My.Settings.ReqCompany = 2 Then
                DeleteExtraCode = DeleteExtraCode & "'y',"
            End If
            If My.Settings.ReqCompany = 0 Then
                DeleteExtraCode = DeleteExtraCode & "'n',"
            End If


            ' Department flag, built the same way.
            If My.Settings.ReqDepartment = 1 Then
                DeleteExtraCode = DeleteExtraCode & "'y*',"
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredTHREE", "*")
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredTHREE", "&nbsp;")
            End If
            If My.Settings.ReqDepartment = 2 Then
                DeleteExtraCode = DeleteExtraCode & "'y',"
            End If
            If My.Settings.ReqDepartment = 0 Then
                DeleteExtraCode = DeleteExtraCode & "'n',"
            End If

            ' Job Title flag, built the same way.
            If My.Settings.ReqJobTitle = 1 Then
                DeleteExtraCode = DeleteExtraCode & "'y*',"
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredFOUR", "*")
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredFOUR", "&nbsp;")
            End If
            If My.Settings.ReqJobTitle = 2 Then
                DeleteExtraCode = DeleteExtraCode & "'y',"
            End If
            If My.Settings.ReqJobTitle = 0 Then
                DeleteExtraCode = DeleteExtraCode & "'n',"
            End If


            ' E-mail flag, built the same way.
            If My.Settings.ReqEmail = 1 Then
                DeleteExtraCode = DeleteExtraCode & "'y*',"
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredFIVE", "*")
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredFIVE", "&nbsp;")
            End If
            If My.Settings.ReqEmail = 2 Then
                DeleteExtraCode = DeleteExtraCode & "'y',"
            End If
            If My.Settings.ReqEmail = 0 Then
                DeleteExtraCode = DeleteExtraCode & "'n',"
            End If

            ' Address flag, built the same way.
            If My.Settings.ReqAddress = 1 Then
                DeleteExtraCode = DeleteExtraCode & "'y*',"
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredSIX", "*")
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredSIX", "&nbsp;")
            End If
            If My.Settings.ReqAddress = 2 Then
                DeleteExtraCode = DeleteExtraCode & "'y',"
            End If
            If My.Settings.ReqAddress = 0 Then
                DeleteExtraCode = DeleteExtraCode & "'n',"
            End If


            ' The Age entry has no trailing comma, so the list ends without one.
            If My.Settings.ReqAge = 1 Then
                DeleteExtraCode = DeleteExtraCode & "'y*'"
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredSEVEN", "*")
            Else
                theGatherTextToAdd = Replace(theGatherTextToAdd, "*requiredSEVEN", "&nbsp;")
            End If
            If My.Settings.ReqAge = 2 Then
                DeleteExtraCode = DeleteExtraCode & "'y'"
            End If
            If My.Settings.ReqAge = 0 Then
                DeleteExtraCode = DeleteExtraCode & "'n'"
            End If
            ' Replaces the template's default list literal. For example, Name=1, Company=0 and the
            ' rest set to 2 gives 'y*','n','y','y','y','y','y'. The swap happens only if the
            ' template contains exactly that literal.
            theGatherTextToAdd = Replace(theGatherTextToAdd, "'y*','y*','y','y','y','y','y'", DeleteExtraCode)
            ' The form block goes right after ANCHOR-SCORM, which is kept.
            theGatherTextToAdd = "<!--ANCHOR-SCORM-->" & vbCrLf & theGatherTextToAdd & vbCrLf
            NewQuizText = Replace(NewQuizText, "<!--ANCHOR-SCORM-->", theGatherTextToAdd)
            Return NewQuizText
        Catch
            ' Any exception returns the page exactly as it was passed in.
            NewQuizText = MatchLocationString
            MatchLocationString = ""
            Return NewQuizText
        End Try
    End Function
End Class
