' Builds HTML fragments for the pictures and hover captions attached to quiz answers and question
' explanations, reading them from marker-delimited text such as *P*name*PE*. Both functions follow
' the same path: take the image name from between markers, substitute missing.gif if the file is
' not under UserProjectsFolder\Resources\Images, record the name in the shared PropertiesImages
' array, and pick a display size from the digits before the marker. Type 1 then wraps the image in
' a plain IMG tag, while type 2 builds an info-icon tooltip whose markup depends on Template. A
' final pass adjusts image paths for SaveOption 8 and 9 and turns line breaks into <br>.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Security.AccessControl
Imports System.Management
Imports System.Reflection
Imports System.Math

Partial Public Class clsMCQuiz
    Implements IMCQuiz

    '**********************************************
    'Answer structure
    Private Function AnswerGetPicture(ByVal answerpic As String, ByVal type As Integer, ByVal QuestNum As Integer, ByVal AnswNum As Integer, ByVal Template As Integer) As String
        ' pos and pos2 hold 1-based InStr positions of a start and end marker; pos is reused later
        ' as the length of the size prefix and then for the caption marker, so its meaning depends
        ' on how far the function has run.
        Dim pos, pos2 As Integer

        Dim rc As String = ""
        Dim ans As String = ""
        Dim caption As String = ""
        Dim n As Integer

        'get pic
        Dim w As Integer
        Dim h As Integer
        Dim picsize As String
        Dim tooltipwidth As Integer

        ' The 600 by 400 default applies when the prefix before the marker holds none of the
        ' digits 1 to 4.
        w = 600 : h = 400
        If type = 1 Then
            pos = InStr(answerpic, "*P*")
            If pos = 0 Then 'for existing quiz compatible
                ans = ""
            Else
                pos2 = InStr(answerpic, "*PE*")
                ' The length pos2 - pos - 3 is the span between the markers. For example,
                ' "3*P*a.gif*PE*" gives pos 2 and pos2 10, so Mid takes 5 characters from
                ' position 5 and returns "a.gif".
                ans = Mid(answerpic, pos + 3, (pos2 - pos - 3))
            End If
            ' With no picture, the jump skips the size logic and PropertiesImages, and the
            ' function returns an empty string.
            If ans = "" Then GoTo nextpic '001

        End If

        'get pic
        If type = 2 Then
            ' Type 2 uses the *TP* and *TPE* pair, one character longer than *P* and *PE*, hence
            ' offsets of 4 instead of 3.
            pos = InStr(answerpic, "*TP*")
            If pos = 0 Then 'for existing quiz compatible
                ans = ""
            Else
                pos2 = InStr(answerpic, "*TPE*")
                ' If *TPE* is absent, InStr gives 0, the length turns negative and Mid raises an
                ' exception, so the end marker must follow the start marker.
                pos2 = (pos2 - pos) - 4
                ans = Mid(answerpic, pos + 4, pos2)
            End If
            ' A type 2 entry with no picture still goes on to the caption handling at label 1,
            ' skipping the file check and the PropertiesImages record.
            If ans = "" Then GoTo 1 '001


        End If


        ' A name not found on disk is replaced so the page still shows an image; the substituted
        ' name, not the original, is what gets recorded and sized below.
        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\" & ans) = False Then
            ans = "missing.gif"
        End If


        ' PropertiesImages grows by one entry for each call that reaches this point, so calling
        ' the function twice for the same answer records the name twice.
        If IsNothing(PropertiesImages) Then
            ReDim PropertiesImages(0)
        Else
            ReDim Preserve PropertiesImages(UBound(PropertiesImages) + 1)
        End If
        PropertiesImages(UBound(PropertiesImages)) = ans


        ' picsize is everything up to and including the first character of the start marker; for
        ' "2*P*a.gif*PE*" pos is 2, giving "2*".
        picsize = Mid(answerpic, 1, pos)
        ' The digit tests run in the order 3, 2, 1, 4, and each match overwrites w and h, so the
        ' last matching test wins; "32*" ends as 200 by 150.
        If InStr(picsize, "3", CompareMethod.Binary) Then
            w = 400 : h = 300
        End If
        If InStr(picsize, "2", CompareMethod.Binary) Then
            w = 200 : h = 150
        End If
        If InStr(picsize, "1", CompareMethod.Binary) Then
            w = 100 : h = 75
        End If
        ' Size 4 uses the picture's real pixel size, read through Bitmap and disposed at once to
        ' release the file, then clamped to 600 by 400.
        If InStr(picsize, "4", CompareMethod.Binary) Then
            Dim im As New Bitmap(UserProjectsFolder & "\Resources\Images\" & ans)
            w = im.Width
            h = im.Height
            im.Dispose()
            If w > 600 Then w = 600
            If h > 400 Then h = 400
            ' Outside template 1 the limits tighten, so a 550 pixel width drops to 400 and a 350
            ' pixel height to 300; template 3 ignores the real size and uses 200 by 150.
            If Template <> 1 Then
                If w > 500 Then w = 400
                If h > 300 Then h = 300
            End If
            If Template = 3 Then
                w = 200 : h = 150
            End If

        End If

        If type = 1 Then
            ' Str puts a leading space before non-negative numbers, which Trim removes before the
            ' value goes into the attribute.
            ans = "<br><br><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ><br>"
        End If

        ' Only type 2 goes on to the tooltip markup; type 1 output already holds the inline image.
        If type <> 2 Then GoTo nextpic

1:

        ' The tooltip width steps with caption length: up to 30 characters gives 200, 31 to 75
        ' gives 400, and anything longer gives 600.
        tooltipwidth = 200
        pos = InStr(answerpic, "*TM*")

        If pos Then
            pos2 = InStr(answerpic, "*TME*")
            pos2 = (pos2 - pos) - 4
            caption = Mid(answerpic, pos + 4, pos2)
            If Len(caption) > 30 Then
                tooltipwidth = 400
            End If
            If Len(caption) > 75 Then
                tooltipwidth = 600
            End If
        End If

        n = Template
        ' The id joins the numbers without a separator, so QuestNum 3 and AnswNum 5 give "t035";
        ' the same id goes to showWMTT and onto the tooltip element so the two match.
        Dim [cobj] As String = "t0" & Trim(Str(QuestNum)) & Trim(Str(AnswNum))

        If ans <> "" And caption <> "" Then
            ' The tooltip is widened to fit the picture, so a 400 pixel image with a short caption
            ' raises 200 to 400.
            If w > tooltipwidth Then tooltipwidth = w
            ' Template 1 closes the surrounding STRONG before its block-level div and reopens it
            ' afterwards, while templates 2 and 3 use an inline span; for a Template outside 1 to
            ' 3 no branch matches and ans keeps the bare file name.
            If n = 1 Then
                ans = "<a onMouseOver= """ & "showWMTT('" & [cobj] & "'," & Trim(Str(tooltipwidth)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''></a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </div>&nbsp;<STRONG>"
            End If
            If n = 2 Then
                ans = "<a onMouseOver= showWMTT('" & [cobj] & "'," & Trim(Str(tooltipwidth)) & ") onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif  </a><span class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=CENTER alt='' ></CENTER> </span></a>&nbsp;&nbsp;"
            End If
            If n = 3 Then
                ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "'," & Trim(Str(tooltipwidth)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a><span class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </span>&nbsp;&nbsp;"
            End If

        End If

        ' Without a caption, the tooltip width is the picture width and the tooltip holds only the
        ' picture.
        If ans <> "" And caption = "" Then
            If n = 1 Then
                ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "'," & Trim(Str(w)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''></a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </div>&nbsp;<STRONG>"
            End If
            If n = 2 Then
                ans = "<a onMouseOver= showWMTT('" & [cobj] & "'," & Trim(Str(w)) & ") onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif  </a><span class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=CENTER alt='' ></CENTER> </span></a>&nbsp;&nbsp;"
            End If
            If n = 3 Then
                ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "'," & Trim(Str(w)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a><span class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </span>&nbsp;&nbsp;"
            End If
        End If

        ' With only a caption, the tooltip uses a fixed width of 400 whatever width was computed
        ' above.
        If ans = "" And caption <> "" Then 'caption only
            If n = 2 Then
                ans = "<a onMouseOver= showWMTT('" & [cobj] & "',400) onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif  </a><span class= tooltip id= " & [cobj] & " >" & caption & "  </span></a>&nbsp;&nbsp;"
            End If
            If n = 1 Then
                ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "',400)"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a><span class= tooltip id= " & [cobj] & " >" & caption & "  </span>"
            End If
            If n = 3 Then
                ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "',400)"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a><span class= tooltip id= " & [cobj] & " >" & caption & "  </span>&nbsp;&nbsp;"
            End If


        End If


' Every path ends here, including the early exits taken for an empty picture.
nextpic:
        Try
            ' SaveOption 8 and 9 drop the Resources/Images/ prefix, so image references become
            ' bare file names.
            If SaveOption = 8 Or SaveOption = 9 Then 'epub
                ans = Replace(ans, "Resources/Images/", "", 1, -1, CompareMethod.Binary)
            End If
            ' Line breaks, raw or written as &#10;, become <br> and carriage returns are dropped,
            ' so a CR LF pair yields a single <br>.
            ans = Replace(ans, Chr(10), "<br>", 1, -1, CompareMethod.Binary)
            ans = Replace(ans, "&#10;", "<br>", 1, -1, CompareMethod.Binary)
            ans = Replace(ans, Chr(13), "", 1, -1, CompareMethod.Binary)
        Catch

        End Try
        ' The result is normalised so callers get a string, never Nothing, even when an empty
        ' value passes through the Replace calls.
        If ans = Nothing Then
            ans = "" '001
        End If
        AnswerGetPicture = ans

    End Function
    ''' <summary>
    ''' Builds the picture and caption markup for a question's explanation. Unlike the answer
    ''' version, both types read the picture from *P* and *PE*, the caption runs from *PM* to the
    ''' end of the text, and the tooltip id depends only on QuestNum.
    ''' </summary>
    Public Function DealWithQuestionExplanation(ByVal answerpic As String, ByVal type As Integer, ByVal QuestNum As Integer, ByVal Template As Integer) As String Implements IMCQuiz.DealWithQuestionExplanation
        Dim pos, pos2 As Integer

        Dim rc As String = ""
        Dim ans As String = ""
        Dim caption As String = ""
        Dim n As Integer

        'get pic
        Dim w As Integer
        Dim h As Integer
        Dim picsize As String

        Dim tooltipwidth As Integer

        w = 600 : h = 400
        If type = 1 Then
            pos = InStr(answerpic, "*P*")
            If pos = 0 Then 'for existing quiz compatible
                ans = ""
            Else
                pos2 = InStr(answerpic, "*PE*")
                ans = Mid(answerpic, pos + 3, (pos2 - pos - 3))
            End If
            If ans = "" Then GoTo nextpic '001

        End If

        'get pic
        If type = 2 Then
            ' Type 2 reads the same *P* and *PE* pair as type 1, so the offsets stay at 3.
            pos = InStr(answerpic, "*P*")
            If pos = 0 Then 'for existing quiz compatible
                ans = ""
            Else
                pos2 = InStr(answerpic, "*PE*")
                pos2 = (pos2 - pos) - 3
                ans = Mid(answerpic, pos + 3, pos2)
            End If
            ' A missing picture still leads to caption handling at label 1, skipping the file
            ' check, the PropertiesImages record and sizing.
            If ans = "" Then GoTo 1 '001


        End If


        If My.Computer.FileSystem.FileExists(UserProjectsFolder & "\Resources\Images\" & ans) = False Then
            ans = "missing.gif"
        End If


        ' Explanation pictures are recorded in the same PropertiesImages array as answer pictures,
        ' one entry per call that reaches here.
        If IsNothing(PropertiesImages) Then
            ReDim PropertiesImages(0)
        Else
            ReDim Preserve PropertiesImages(UBound(PropertiesImages) + 1)
        End If
        PropertiesImages(UBound(PropertiesImages)) = ans


        ' Sizing matches the answer version: digits before *P* choose the size, and later matches
        ' in the 3, 2, 1, 4 order override earlier ones.
        picsize = Mid(answerpic, 1, pos)
        If InStr(picsize, "3", CompareMethod.Binary) Then
            w = 400 : h = 300
        End If
        If InStr(picsize, "2", CompareMethod.Binary) Then
            w = 200 : h = 150
        End If
        If InStr(picsize, "1", CompareMethod.Binary) Then
            w = 100 : h = 75
        End If
        If InStr(picsize, "4", CompareMethod.Binary) Then
            Dim im As New Bitmap(UserProjectsFolder & "\Resources\Images\" & ans)
            w = im.Width
            h = im.Height
            im.Dispose()
            If w > 600 Then w = 600
            If h > 400 Then h = 400
            If Template <> 1 Then
                If w > 500 Then w = 400
                If h > 300 Then h = 300
            End If
            If Template = 3 Then
                w = 200 : h = 150
            End If
        End If

        If type = 1 Then
            ans = "<br><br><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' >"
        End If

        If type <> 2 Then GoTo nextpic

1:

        tooltipwidth = 200
        pos = InStr(answerpic, "*PM*")

        If pos Then
            ' The caption has no end marker; Mid with the full text length takes everything after
            ' *PM*, so "x*PM*Hint" gives pos 2 and caption "Hint".
            caption = Mid(answerpic, pos + 4, Len(answerpic))
            ' These thresholds are higher than for answers: over 50 characters gives 400, and over
            ' 100 gives 600.
            If Len(caption) > 50 Then
                tooltipwidth = 400
            End If
            If Len(caption) > 100 Then
                tooltipwidth = 600
            End If
        End If
        ' There is one id per question, for example "id0x7" for QuestNum 7, so showWMTT can
        ' address one explanation tooltip per question.
        Dim [cobj] As String = "id0x" & Trim(Str(QuestNum))

        ' Each branch tests Template together with which of picture and caption are present, so at
        ' most one of the nine fires; a Template outside 1 to 3 leaves ans as the bare file name.
        If Template = 1 And ans <> "" And caption <> "" Then
            If w > tooltipwidth Then tooltipwidth = w

            ' Template 1 closes STRONG before the div and reopens it after, while template 2
            ' leaves it closed and template 3 uses an inline span.
            ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "'," & Trim(Str(tooltipwidth)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </div><STRONG>"
        End If
        If Template = 2 And ans <> "" And caption <> "" Then
            If w > tooltipwidth Then tooltipwidth = w

            ans = "<a onMouseOver= showWMTT('" & [cobj] & "'," & Trim(Str(tooltipwidth)) & ") onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </div>"
        End If
        If Template = 3 And ans <> "" And caption <> "" Then 'not checked
            If w > tooltipwidth Then tooltipwidth = w

            ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "'," & Trim(Str(tooltipwidth)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a><span class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=Middle alt='' ></CENTER> </span>&nbsp;&nbsp;"
        End If
        ' With no caption, the tooltip width is the picture width.
        If Template = 1 And ans <> "" And caption = "" Then
            ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "'," & Trim(Str(w)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </div><STRONG>"
        End If
        If Template = 2 And ans <> "" And caption = "" Then 'not checked ??
            ans = "<a onMouseOver= showWMTT('" & [cobj] & "'," & Trim(Str(w)) & ") onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=MIDDLE alt='' ></CENTER> </div>"
        End If
        If Template = 3 And ans <> "" And caption = "" Then
            ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "'," & Trim(Str(w)) & ")"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a><span class= tooltip id= " & [cobj] & " >" & caption & " <br><br><CENTER><IMG SRC='Resources/Images/" & ans & "' HEIGHT=" & Trim(Str(h)) & " WIDTH= " & Trim(Str(w)) & " BORDER=0 ALIGN=Middle alt='' ></CENTER> </span>&nbsp;&nbsp;"
        End If
        ' Caption-only tooltips use a fixed width of 400.
        If Template = 1 And ans = "" And caption <> "" Then 'caption only
            ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "',400)"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & "  </div><STRONG>"

        End If
        If Template = 2 And ans = "" And caption <> "" Then 'caption only
            ans = "<a onMouseOver= showWMTT('" & [cobj] & "',400) onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a></STRONG><div class= tooltip id= " & [cobj] & " >" & caption & "  </div>"

        End If
        If Template = 3 And ans = "" And caption <> "" Then 'caption only
            ans = "<a onMouseOver= ""showWMTT('" & [cobj] & "',400)"" onMouseOut= hideWMTT() > <IMG SRC= Resources/Images/info.gif alt=''>  </a><span class= tooltip id= " & [cobj] & " >" & caption & "  </span></a>&nbsp;&nbsp;"

        End If


nextpic:
        Try

            ' ans is normalised first so the replacements below start from a string.
            If ans = Nothing Then ans = ""
            ' SaveOption 8 and 9 strip the image folder prefix here as in the answer version. Line
            ' feeds and &#10; become <br> and carriage returns are dropped, and the order of these
            ' three steps does not change the result.
            If SaveOption = 8 Or SaveOption = 9 Then 'epub
                ans = Replace(ans, "Resources/Images/", "", 1, -1, CompareMethod.Binary)
            End If
            ans = Replace(ans, Chr(10), "<br>", 1, -1, CompareMethod.Binary)
            ans = Replace(ans, Chr(13), "", 1, -1, CompareMethod.Binary)
            ans = Replace(ans, "&#10;", "<br>", 1, -1, CompareMethod.Binary)
        Catch

        End Try
        If ans = Nothing Then
            ans = "" '001
        End If
        DealWithQuestionExplanation = ans

    End Function

End Class
