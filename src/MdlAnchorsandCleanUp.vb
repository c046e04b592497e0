''' <summary>
''' Rewrites quiz page templates held as strings, in matched passes per page layout. Each
''' MakeHTMLAnchors variant swaps numbered placeholders such as &lt;!--ANCHOR#5--&gt; or
''' //&lt;!--ANCHOR#5--&gt; for named marker comments or for fixed script and style text. The
''' cleanup of the same layout later deletes those markers by exact text, so it must run after its
''' own anchor pass and, where SaveOption is tested, with the same SaveOption value. The Make*Text
''' functions fill //&lt;!--TEXT#n--&gt; placeholders with English interface strings, and the
''' MakeSQClassicText functions substitute user texts from My.Settings. Every step is a whole-text
''' Replace whose result feeds the next, so order inside a function can matter.
''' </summary>
Module MdlAnchorsandCleanUp


    '#########################################################
    '##########MAIN MULTI-ANCHORS################################
    '#########################################################


    Public Function MakeHTMLAnchors(ByVal text As String) As String

        'Makes all the anchors for incoming and outgoing text with ie 5 (Version5)
        Dim targetString As String = ""
        ' Works as a chain of whole-text substitutions: each Replace runs on the text produced by
        ' the step before, so one step could only disturb a later one if its insert contained a
        ' later anchor, and none of the inserts here contains <!--ANCHOR#. The closing --> keeps
        ' <!--ANCHOR#1--> from matching the start of <!--ANCHOR#10-->, where a 0 comes before the
        ' -->. An anchor the template lacks leaves the text unchanged, and an anchor that appears
        ' twice is replaced at both places.
        Dim insertString As String = ""

        If SaveOption = 2 Or SaveOption = 3 Or SaveOption = 7 Then

            'Will make HTML file that will not run in IE5 or higher

        End If

        'NUMBER ONE
        targetString = text
        ' Anchor #1 receives three marker comments and a TITLE element as one string. CleanUpCode
        ' later deletes the GENUINE and Version5 comments one at a time, so the space, the
        ' MCTEMPLATES comment and the TITLE element stay in the finished page.
        insertString = "<!--***GENUINE***--> <!--***MCTEMPLATES***--><!--***Version5***--><TITLE>title</TITLE>"
        targetString = Replace(targetString, "<!--ANCHOR#1-->", insertString)
        text = targetString

        'NUMBER TWO
        targetString = text
        ' Inserts a complete style element. html and body fill the window with overflow hidden,
        ' while #scroller covers the same area with overflow:auto and z-index 2, above #background
        ' at z-index 1 and 105% height, so the page content scrolls inside #scroller over a fixed
        ' backdrop. Doubled quotes are VB escapes that write TYPE="text/css", and the rules are
        ' wrapped in an HTML comment inside the element.
        insertString = "<style TYPE=""text/css""><!-- html, body {margin:0; padding:0; width:100%; height:100%; overflow:hidden;}#background{position:absolute; z-index:1; width:100%; height:105%;}#scroller {position:absolute; width:100%; height:100%; top:0; left:0; overflow:auto; z-index:2;} #slide { Position: Absolute; Left: 5px; Top: 5px; Width:20px; Visibility: Visible; } A:LINK{text-decoration: none;} A:VISITED{text-decoration: none;} TD{font-family:'Arial Unicode MS','Arial','Microsoft Sans Serif';}  STRONG{font-size:16pt;font-weight:normal;font-style:normal;}--></style>"
        targetString = Replace(targetString, "<!--ANCHOR#2-->", insertString)
        text = targetString

        'NUMBER THREE
        targetString = text
        ' Script anchors start with //, so an unreplaced placeholder is just a JavaScript line
        ' comment. The marker that replaces it also starts with //, so the script stays valid
        ' while the marker is present and after CleanUpCode deletes it. A script anchor written in
        ' the template without the leading // does not match and is left as it is.
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, "//<!--ANCHOR#3-->", insertString)
        text = targetString

        'NUMBER FOUR
        targetString = text
        ' This anchor receives a statement, not a marker, so CleanUpCode has nothing to remove
        ' here and FULL=0; remains in the finished script.
        insertString = "FULL=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#4-->", insertString)
        text = targetString


        'NUMBER FIVE
        targetString = text
        ' Declares page-level variables. The doubled quotes produce the JavaScript string
        ' "about:blank", and placer takes location.href when this statement runs. FULL is assigned
        ' 0 here, at #4 and as a var at #14; all three give 0, so their order in the template does
        ' not change its starting value.
        insertString = "var placer=location.href;var goLoca1=0;var goLoca2=""about:blank"";var goExit=0;FULL=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#5-->", insertString)
        text = targetString

        'NUMBER SIX
        targetString = text
        ' Anchors #6 to #9a receive HTML comment markers only. CleanUpCode removes each by exact
        ' text, so an insert here and its removal string have to stay identical; changing one
        ' without the other leaves the marker in the finished page.
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, "<!--ANCHOR#6-->", insertString)
        text = targetString

        'NUMBER SEVEN
        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, "<!--ANCHOR#7-->", insertString)
        text = targetString

        'NUMBER EIGHT
        targetString = text
        ' Two comments joined by a single space form one insert, and CleanUpCode deletes this
        ' exact pair as a whole. If other code places anything between the two comments, the pair
        ' no longer matches and both comments stay in the output.
        insertString = "<!--EXTRABUTTONS Place--> <!--***SLIDE Menu DHTML place-->"
        targetString = Replace(targetString, "<!--ANCHOR#8-->", insertString)
        text = targetString

        'NUMBER NINE
        targetString = text
        insertString = "<!--***SLIDER***-->"
        targetString = Replace(targetString, "<!--ANCHOR#9-->", insertString)
        text = targetString

        'NUMBER NINE A
        targetString = text
        insertString = "<!-- End OF Slide Menu DHTML -->"
        targetString = Replace(targetString, "<!--ANCHOR#9a-->", insertString)
        text = targetString

        'NUMBER 10
        targetString = text
        ' Seeds quiz state in script; tries holds the string "0" rather than a number. Like #4 and
        ' #5, this insert is plain script that CleanUpCode leaves in the page.
        insertString = "var done=new Array;var PMatching=1;var score=0;var answ=FONTT;var q=20;var tries=""0"";var StopIt=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#10-->", insertString)
        text = targetString


        'NUMBER 11
        targetString = text
        ' Anchors #11 and #13 get one-line markers with nothing after them; they hold no
        ' statements, so deleting them in CleanUpCode changes nothing the script executes.
        insertString = "//***OBJECTS"
        targetString = Replace(targetString, "//<!--ANCHOR#11-->", insertString)
        text = targetString

        'NUMBER 12
        targetString = text
        insertString = "//***SOUNDPLACE***" & ControlChars.NewLine & "SOUNDON1=0;SOUNDON2=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#12-->", insertString)
        text = targetString

        'NUMBER 13
        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, "//<!--ANCHOR#13-->", insertString)
        text = targetString

        'NUMBER 14
        targetString = text
        ' Same pattern as #12: the marker stands alone and the statements after the break remain
        ' after cleanup. bites splits document.cookie at "; ", the separator between cookie pairs,
        ' giving an array of name=value strings; with no cookies, split returns an array holding
        ' one empty string.
        insertString = "//<!--***COLOUR CHANGE PLACE***-->" & ControlChars.NewLine & "showAnswer=0;var bites=document.cookie.split(""; "");var FONTT=0;var FULL=0;var HIDE=0;var ema=0;var showIt=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#14-->", insertString)
        text = targetString

        'NUMBER 15
        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, "//<!--ANCHOR#15-->", insertString)
        text = targetString

        'NUMBER 16
        targetString = text
        ' Anchors #16 to #25 become //-prefixed markers with no closing symbol. Because Replace
        ' matches plain text, the removal in CleanUpCode would also cut such a marker from the
        ' front of any longer word in the template that begins with it.
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#16-->", insertString)
        text = targetString

        'NUMBER 17
        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, "//<!--ANCHOR#17-->", insertString)
        text = targetString

        'NUMBER 18
        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, "//<!--ANCHOR#18-->", insertString)
        text = targetString

        'NUMBER 19
        targetString = text
        insertString = "//***POSTNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#19-->", insertString)
        text = targetString

        'NUMBER 20
        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, "//<!--ANCHOR#20-->", insertString)
        text = targetString

        'NUMBER 21
        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, "//<!--ANCHOR#21-->", insertString)
        text = targetString

        'NUMBER 22
        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, "//<!--ANCHOR#22-->", insertString)
        text = targetString

        'NUMBER 23
        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, "//<!--ANCHOR#23-->", insertString)
        text = targetString

        'NUMBER 24
        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, "//<!--ANCHOR#24-->", insertString)
        text = targetString

        'NUMBER 25
        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, "//<!--ANCHOR#25-->", insertString)
        text = targetString

        'NUMBER 26
        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#26-->", insertString)
        text = targetString

        'NUMBER 27
        targetString = text
        ' #26 and #27 receive the same marker. Replace removes every occurrence at once, so the
        ' first removal of //<!--*MELSALIN*--> in CleanUpCode clears both places.
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#27-->", insertString)
        text = targetString

        'NUMBER 28
        targetString = text
        ' //REM1 and //REM2 are the plain script forms; MakeHTMLAnchorsSingleQuestion uses the
        ' HTML comment forms <!--*REM1*--> and <!--*REM2*--> instead, and each cleanup removes
        ' only the form its own layout inserts.
        insertString = "//REM1"
        targetString = Replace(targetString, "//<!--ANCHOR#28-->", insertString)
        text = targetString

        'NUMBER 29
        targetString = text
        insertString = "//REM2"
        targetString = Replace(targetString, "//<!--ANCHOR#29-->", insertString)
        text = targetString

        'NUMBER 30
        targetString = text
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#30-->", insertString)
        text = targetString

        'NUMBER 31
        targetString = text
        ' This marker is the //-prefixed form of <!--***ANSWERS***-->. CleanUpCode removes the
        ' whole //-prefixed text, whereas CleanUpCodeTaskManager removes only the bare comment
        ' and, run on this layout, would leave // behind.
        insertString = "//<!--***ANSWERS***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#31-->", insertString)
        text = targetString

        'NUMBER 32
        targetString = text
        ' #32 and #33 both receive <!--*TT*-->, so after these steps the two places hold identical
        ' text and any single Replace on that marker acts on both at once.
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#32-->", insertString)
        text = targetString

        'NUMBER 33
        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#33-->", insertString)
        text = targetString


        'NUMBER 34
        targetString = text
        ' HTML anchors #34 to #43 receive marker comments whose asterisk counts differ, three for
        ' BUTTO1 and none for BUTTO2. CleanUpCode repeats each exact form, and a difference of
        ' even one asterisk leaves the marker in the page.
        insertString = "<!--***HEADER***-->"
        targetString = Replace(targetString, "<!--ANCHOR#34-->", insertString)
        text = targetString

        'NUMBER 35
        targetString = text
        insertString = "<!--***QUESTIONS***-->"
        targetString = Replace(targetString, "<!--ANCHOR#35-->", insertString)
        text = targetString

        'NUMBER 36
        targetString = text
        ' CleanUpCode turns <!--***SUBMIT1--> into one space instead of nothing, so whatever stood
        ' on either side of this anchor stays separated by a space in the finished page.
        insertString = "<!--***SUBMIT1-->"
        targetString = Replace(targetString, "<!--ANCHOR#36-->", insertString)
        text = targetString

        'NUMBER 37
        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, "<!--ANCHOR#37-->", insertString)
        text = targetString

        'NUMBER 38
        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, "<!--ANCHOR#38-->", insertString)
        text = targetString

        'NUMBER 39
        targetString = text
        insertString = "<!--BUTTO2-->"
        targetString = Replace(targetString, "<!--ANCHOR#39-->", insertString)
        text = targetString

        'NUMBER 40
        targetString = text
        insertString = "<!--*TIMIN-->"
        targetString = Replace(targetString, "<!--ANCHOR#40-->", insertString)
        text = targetString

        'NUMBER 41
        targetString = text
        insertString = "<!--***COLOR-->"
        targetString = Replace(targetString, "<!--ANCHOR#41-->", insertString)
        text = targetString

        'NUMBER 42
        targetString = text
        insertString = "<!--***SOUND PLACE-->"
        targetString = Replace(targetString, "<!--ANCHOR#42-->", insertString)
        text = targetString

        'NUMBER 43
        targetString = text
        ' Anchor numbers above 43 are not handled by this function, so any such placeholder in the
        ' template comes back unchanged.
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, "<!--ANCHOR#43-->", insertString)
        text = targetString

        ' Returns a new string; text is ByVal and strings cannot change in place, so the caller's
        ' own variable keeps the original template.
        Return text
    End Function

    '####################################################################
    '#############CLEAN UP CODE + MULTI ANCHORS
    '###################################################################

    Public Function CleanUpCode(ByVal text As String) As String


        ' Deletes, by exact text, the markers that MakeHTMLAnchors inserts, so it has to run on
        ' text that has been through that function: run first, it finds nothing, and the markers
        ' inserted afterwards stay. Each step replaces every occurrence with an empty string, and
        ' a marker the text lacks leaves it unchanged. Inserts that are statements rather than
        ' markers, such as FULL=0; and the sound and colour assignments, are not touched.
        Dim targetString As String = ""
        Dim insertString As String = ""


        targetString = text
        ' Only the GENUINE and Version5 comments from the #1 insert are deleted here, each by its
        ' own Replace, so the rest of that insert stays.
        insertString = "<!--***GENUINE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***Version5***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Deletes the two-comment pair from #8 as one string, space included; the pair has to
        ' arrive here unchanged to match.
        insertString = "<!--EXTRABUTTONS Place--> <!--***SLIDE Menu DHTML place-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SLIDER***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!-- End OF Slide Menu DHTML -->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***OBJECTS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Removes the marker but not the line break or the SOUNDON assignments inserted after it,
        ' so those statements run in the finished page.
        insertString = "//***SOUNDPLACE***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' As with the sound marker, the statements inserted after this marker at #14, including
        ' the bites cookie split, remain.
        insertString = "//<!--***COLOUR CHANGE PLACE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***POSTNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//REM1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//REM2"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        ' The QUIZTIP and ANSWERS markers are removed in their //-prefixed form, the form
        ' MakeHTMLAnchors writes, so no stray // remains.
        targetString = text
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--***ANSWERS***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***HEADER***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***QUESTIONS***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT1-->"
        ' This is the one removal in the function with a non-empty replacement; a page with
        ' several SUBMIT1 markers gets a space at each.
        targetString = Replace(targetString, insertString, " ")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' <!--BUTTO2--> without asterisks matches what MakeHTMLAnchors inserts at #39; the
        ' three-asterisk form written by the single-question and play-time layouts is not removed
        ' here.
        insertString = "<!--BUTTO2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TIMIN-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***COLOR-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SOUND PLACE-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        ' Returns the cleaned copy; any text that is not one of these exact markers passes through
        ' unchanged.
        Return text
    End Function


    '#########################################################
    '##########MAIN MULTI-ANCHORS################################
    '#########################################################


    Public Function MakeHTMLAnchorsPHP(ByVal text As String) As String

        'Makes all the anchors for incoming and outgoing text with ie 5 (Version5)
        Dim targetString As String = ""
        ' Writes the same markers as MakeHTMLAnchors for anchors #1 to #43, then the PHP section
        ' anchors #44 to #46 on every call, and #9b and #9c only when SaveOption is 5.
        ' CleanUpCodePHP tests SaveOption the same way, so the value must be the same for both
        ' calls; if it is 5 here but not there, //PHPDETAILS and //FINISH stay in the page.
        Dim insertString As String = ""

        If SaveOption = 2 Or SaveOption = 3 Or SaveOption = 7 Then

            'Will make HTML file that will not run in IE5 or higher

        End If

        'NUMBER ONE
        targetString = text
        insertString = "<!--***GENUINE***--> <!--***MCTEMPLATES***--><!--***Version5***--><TITLE>title</TITLE>"
        targetString = Replace(targetString, "<!--ANCHOR#1-->", insertString)
        text = targetString

        'NUMBER TWO
        targetString = text
        ' Same page layout rules as the plain style block: html and body pinned to the window,
        ' #scroller above #background with its own scroll bar, links without underline, and set
        ' fonts for table cells and STRONG.
        insertString = "<style TYPE=""text/css""><!-- <!-- html, body {margin:0; padding:0; width:100%; height:100%; overflow:hidden;}#background{position:absolute; z-index:1; width:100%; height:105%;}#scroller {position:absolute; width:100%; height:100%; top:0; left:0; overflow:auto; z-index:2;} #slide { Position: Absolute; Left: 5px; Top: 5px; Width:20px; Visibility: Visible; } A:LINK{text-decoration: none;} A:VISITED{text-decoration: none;} TD{font-family:'Arial Unicode MS','Arial','Microsoft Sans Serif';}  STRONG{font-size:16pt; font-weight:normal;font-style:normal;}--></style>"
        targetString = Replace(targetString, "<!--ANCHOR#2-->", insertString)
        text = targetString

        'NUMBER THREE
        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, "//<!--ANCHOR#3-->", insertString)
        text = targetString

        'NUMBER FOUR
        targetString = text
        insertString = "FULL=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#4-->", insertString)
        text = targetString


        'NUMBER FIVE
        targetString = text
        ' Declares the same navigation variables as #5 of MakeHTMLAnchors but without FULL=0; FULL
        ' still starts at 0 through #4 and #14.
        insertString = "var placer=location.href;var goLoca1=0;var goLoca2=""about:blank"";var goExit=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#5-->", insertString)
        text = targetString

        'NUMBER SIX
        targetString = text
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, "<!--ANCHOR#6-->", insertString)
        text = targetString

        'NUMBER SEVEN
        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, "<!--ANCHOR#7-->", insertString)
        text = targetString

        'NUMBER EIGHT
        targetString = text
        insertString = "<!--EXTRABUTTONS Place--> <!--***SLIDE Menu DHTML place-->"
        targetString = Replace(targetString, "<!--ANCHOR#8-->", insertString)
        text = targetString

        'NUMBER NINE
        targetString = text
        insertString = "<!--***SLIDER***-->"
        targetString = Replace(targetString, "<!--ANCHOR#9-->", insertString)
        text = targetString

        'NUMBER NINE A
        targetString = text
        insertString = "<!-- End OF Slide Menu DHTML -->"
        targetString = Replace(targetString, "<!--ANCHOR#9a-->", insertString)
        text = targetString


        'NUMBER 10
        targetString = text
        ' The same quiz state as #10 of MakeHTMLAnchors, without StopIt, so a template for this
        ' function cannot rely on StopIt being declared here.
        insertString = "var done=new Array;var PMatching=1;var score=0;var answ=FONTT;var q=20;var tries=""0"";"
        targetString = Replace(targetString, "//<!--ANCHOR#10-->", insertString)
        text = targetString


        'NUMBER 11
        targetString = text
        insertString = "//***OBJECTS"
        targetString = Replace(targetString, "//<!--ANCHOR#11-->", insertString)
        text = targetString

        'NUMBER 12
        targetString = text
        insertString = "//***SOUNDPLACE***" & ControlChars.NewLine & "SOUNDON1=0;SOUNDON2=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#12-->", insertString)
        text = targetString

        'NUMBER 13
        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, "//<!--ANCHOR#13-->", insertString)
        text = targetString

        'NUMBER 14
        targetString = text
        insertString = "//<!--***COLOUR CHANGE PLACE***-->" & ControlChars.NewLine & "showAnswer=0;var bites=document.cookie.split(""; "");var FONTT=0;var FULL=0;var HIDE=0;var ema=0;var showIt=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#14-->", insertString)
        text = targetString

        'NUMBER 15
        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, "//<!--ANCHOR#15-->", insertString)
        text = targetString

        'NUMBER 16
        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#16-->", insertString)
        text = targetString

        'NUMBER 17
        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, "//<!--ANCHOR#17-->", insertString)
        text = targetString

        'NUMBER 18
        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, "//<!--ANCHOR#18-->", insertString)
        text = targetString

        'NUMBER 19
        targetString = text
        insertString = "//***POSTNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#19-->", insertString)
        text = targetString

        'NUMBER 20
        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, "//<!--ANCHOR#20-->", insertString)
        text = targetString

        'NUMBER 21
        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, "//<!--ANCHOR#21-->", insertString)
        text = targetString

        'NUMBER 22
        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, "//<!--ANCHOR#22-->", insertString)
        text = targetString

        'NUMBER 23
        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, "//<!--ANCHOR#23-->", insertString)
        text = targetString

        'NUMBER 24
        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, "//<!--ANCHOR#24-->", insertString)
        text = targetString

        'NUMBER 25
        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, "//<!--ANCHOR#25-->", insertString)
        text = targetString

        'NUMBER 26
        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#26-->", insertString)
        text = targetString

        'NUMBER 27
        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#27-->", insertString)
        text = targetString

        'NUMBER 28
        targetString = text
        insertString = "//REM1"
        targetString = Replace(targetString, "//<!--ANCHOR#28-->", insertString)
        text = targetString

        'NUMBER 29
        targetString = text
        insertString = "//REM2"
        targetString = Replace(targetString, "//<!--ANCHOR#29-->", insertString)
        text = targetString

        'NUMBER 30
        targetString = text
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#30-->", insertString)
        text = targetString

        'NUMBER 31
        targetString = text
        insertString = "//<!--***ANSWERS***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#31-->", insertString)
        text = targetString

        'NUMBER 32
        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#32-->", insertString)
        text = targetString

        'NUMBER 33
        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#33-->", insertString)
        text = targetString


        'NUMBER 34
        targetString = text
        insertString = "<!--***HEADER***-->"
        targetString = Replace(targetString, "<!--ANCHOR#34-->", insertString)
        text = targetString

        'NUMBER 35
        targetString = text
        insertString = "<!--***QUESTIONS***-->"
        targetString = Replace(targetString, "<!--ANCHOR#35-->", insertString)
        text = targetString

        'NUMBER 36
        targetString = text
        insertString = "<!--***SUBMIT1-->"
        targetString = Replace(targetString, "<!--ANCHOR#36-->", insertString)
        text = targetString

        'NUMBER 37
        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, "<!--ANCHOR#37-->", insertString)
        text = targetString

        'NUMBER 38
        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, "<!--ANCHOR#38-->", insertString)
        text = targetString

        'NUMBER 39
        targetString = text
        insertString = "<!--BUTTO2-->"
        targetString = Replace(targetString, "<!--ANCHOR#39-->", insertString)
        text = targetString

        'NUMBER 40
        targetString = text
        insertString = "<!--*TIMIN-->"
        targetString = Replace(targetString, "<!--ANCHOR#40-->", insertString)
        text = targetString

        'NUMBER 41
        targetString = text
        insertString = "<!--***COLOR-->"
        targetString = Replace(targetString, "<!--ANCHOR#41-->", insertString)
        text = targetString

        'NUMBER 42
        targetString = text
        insertString = "<!--***SOUND PLACE-->"
        targetString = Replace(targetString, "<!--ANCHOR#42-->", insertString)
        text = targetString

        'NUMBER 43
        targetString = text
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, "<!--ANCHOR#43-->", insertString)
        text = targetString

        targetString = text
        ' Brackets the PHP section with two comments, at #44 and #46. CleanUpCodePHP removes both
        ' comments but keeps everything between them.
        insertString = "<!--HERE COMES THE PHP SECTION-->"
        targetString = Replace(targetString, "<!--ANCHOR#44-->", insertString)
        text = targetString


        targetString = text
        ' //CUTHERE is not among the markers CleanUpCodePHP deletes, so it is still in the text
        ' after that function runs.
        insertString = "//CUTHERE"
        targetString = Replace(targetString, "//<!--ANCHOR#45-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--END OF THE PHP SECTION-->"
        targetString = Replace(targetString, "<!--ANCHOR#46-->", insertString)
        text = targetString


        ' For any SaveOption other than 5 the //<!--ANCHOR#9b--> and #9c placeholders stay as
        ' script comments. The closing --> stops the bare <!--ANCHOR#9--> replaced earlier from
        ' matching inside <!--ANCHOR#9b-->, where b follows the 9.
        If SaveOption = 5 Then

            targetString = text
            insertString = "//PHPDETAILS"
            targetString = Replace(targetString, "//<!--ANCHOR#9b-->", insertString)
            text = targetString

            targetString = text
            insertString = "//FINISH"
            targetString = Replace(targetString, "//<!--ANCHOR#9c-->", insertString)
            text = targetString

        End If

        ' Returns the anchored text; only the anchors listed above are changed.
        Return text
    End Function

    '####################################################################
    '#############CLEAN UP CODE + MULTI ANCHORS
    '###################################################################

    Public Function CleanUpCodePHP(ByVal text As String) As String


        ' Deletes the markers written by MakeHTMLAnchorsPHP, in the same order, plus the PHP
        ' section comments and, when SaveOption is 5, //PHPDETAILS and //FINISH. It has to run
        ' after that function on the same text.
        Dim targetString As String = ""
        Dim insertString As String = ""


        targetString = text
        insertString = "<!--***GENUINE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Deletes the MCTEMPLATES comment as well, so of the #1 insert only the space after
        ' GENUINE and the TITLE element remain.
        insertString = "<!--***MCTEMPLATES***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--***Version5***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--EXTRABUTTONS Place--> <!--***SLIDE Menu DHTML place-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SLIDER***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!-- End OF Slide Menu DHTML -->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***OBJECTS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Deletes the sound marker only; the SOUNDON assignments inserted after its line break
        ' remain as live script.
        insertString = "//***SOUNDPLACE***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--***COLOUR CHANGE PLACE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***POSTNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//REM1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//REM2"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--***ANSWERS***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***HEADER***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***QUESTIONS***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT1-->"
        ' SUBMIT1 becomes a single space here, as in CleanUpCode, keeping the surrounding text
        ' apart; every other marker is replaced by nothing.
        targetString = Replace(targetString, insertString, " ")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--BUTTO2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TIMIN-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***COLOR-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SOUND PLACE-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        ' These comments are removed whatever SaveOption is, matching MakeHTMLAnchorsPHP, which
        ' always writes them.
        targetString = text
        insertString = "<!--HERE COMES THE PHP SECTION-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--END OF THE PHP SECTION-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        ' Must see the same SaveOption that MakeHTMLAnchorsPHP saw: with 5 both calls act on
        ' //PHPDETAILS and //FINISH; with a different value here, those markers stay.
        If SaveOption = 5 Then

            targetString = text
            insertString = "//PHPDETAILS"
            targetString = Replace(targetString, insertString, "")
            text = targetString

            targetString = text
            insertString = "//FINISH"
            targetString = Replace(targetString, insertString, "")
            text = targetString
        End If
        ' Returns the cleaned copy; the caller's string is unchanged.
        Return text
    End Function

    '#########################################################
    '##########MAIN MULTI-ANCHORS################################
    '#########################################################

    Public Function MakeHTMLAnchorsSingleQuestion(ByVal text As String) As String

        'Makes all the anchors for incoming and outgoing text with ie 5 (Version5)
        Dim targetString As String = ""
        ' Uses its own anchor numbering: the same number carries a different marker here than in
        ' MakeHTMLAnchors. For example, #6 is a script anchor receiving the sound marker here,
        ' while there #6 is an HTML anchor receiving <!--BACKGROUND-->. A template therefore has
        ' to go through the function written for its numbering, and through CleanUpCodeSMC
        ' afterwards.
        Dim insertString As String = ""

        If SaveOption = 2 Or SaveOption = 3 Or SaveOption = 7 Then

            'Will make HTML file that will not run in IE5 or higher

        End If

        'NUMBER ONE
        targetString = text
        insertString = "<!--***GENUINE***--> <!--***MCTEMPLATES***--><!--***Version5***--><TITLE>title</TITLE>"
        targetString = Replace(targetString, "<!--ANCHOR#1-->", insertString)
        text = targetString

        'NUMBER TWO
        targetString = text
        ' This style block keeps the full-window #scroller over #background and adds INPUT and
        ' TEXTAREA rules: 5px padding on every side, normal weight, a white background, a font
        ' list and 16pt text. The attribute uses single quotes, so no VB quote doubling is needed.
        insertString = "<STYLE TYPE='text/css'><!--<!-- html, body {margin:0; padding:0; width:100%; height:100%; overflow:hidden;}#background{position:absolute; z-index:1; width:100%; height:105%;}#scroller {position:absolute; width:100%; height:100%; top:0; left:0; overflow:auto; z-index:2;} INPUT{ cursor=default; }TEXTAREA{PADDING-RIGHT:5px;PADDING-LEFT:5px;PADDING-BOTTOM:5px;PADDING-TOP:5px;FONT-WEIGHT:normal;background-color:white;font-family:'Arial Unicode MS','Arial','Microsoft Sans Serif';font-size:16pt;color:'black';font-style=normal;}--></style>"
        targetString = Replace(targetString, "<!--ANCHOR#2-->", insertString)
        text = targetString

        'NUMBER THREE
        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, "//<!--ANCHOR#3-->", insertString)
        text = targetString

        'NUMBER FOUR
        targetString = text
        insertString = "FULL=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#4-->", insertString)
        text = targetString


        'NUMBER FIVE
        targetString = text
        insertString = "var placer=location.href;var goLoca1=0;var goLoca2=""about:blank"";var goExit=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#5-->", insertString)
        text = targetString

        'NUMBER SIX

        targetString = text
        ' The sound marker and its assignments land at #6 here; the line break after the marker
        ' keeps the assignments live once CleanUpCodeSMC deletes the marker.
        insertString = "//***SOUNDPLACE***" & ControlChars.NewLine & "SOUNDON1=0;SOUNDON2=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#6-->", insertString)
        text = targetString

        'NUMBER SEVEN
        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, "//<!--ANCHOR#7-->", insertString)
        text = targetString

        'NUMBER EIGHT
        targetString = text
        ' Here the colour marker gets nothing after it, so this function declares no cookie split
        ' or font variables.
        insertString = "//<!--***COLOUR CHANGE PLACE***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#8-->", insertString)
        text = targetString

        'NUMBER NINE
        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, "//<!--ANCHOR#9-->", insertString)
        text = targetString

        'NUMBER TEN
        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, "//<!--ANCHOR#10-->", insertString)
        text = targetString

        'NUMBER ELEVEN
        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#11-->", insertString)
        text = targetString

        'NUMBER TWELVE
        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, "//<!--ANCHOR#12-->", insertString)
        text = targetString

        'NUMBER THIRTEEN
        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, "//<!--ANCHOR#13-->", insertString)
        text = targetString

        'NUMBER FOURETEEN
        targetString = text
        insertString = "//***POSTNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#14-->", insertString)
        text = targetString

        'NUMBER FOUR FIFTEEN
        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, "//<!--ANCHOR#15-->", insertString)
        text = targetString

        'NUMBER SIXTEEN
        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, "//<!--ANCHOR#16-->", insertString)
        text = targetString

        'NUMBER SEVENTEEN
        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, "//<!--ANCHOR#17-->", insertString)
        text = targetString

        'NUMBER EIGHTEEN
        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, "//<!--ANCHOR#18-->", insertString)
        text = targetString

        'NUMBER NINETEEN
        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, "//<!--ANCHOR#19-->", insertString)
        text = targetString

        'NUMBER TWNETY
        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, "//<!--ANCHOR#20-->", insertString)
        text = targetString

        targetString = text
        insertString = "//***SIZE"
        targetString = Replace(targetString, "//<!--ANCHOR#21-->", insertString)
        text = targetString

        targetString = text
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#22-->", insertString)
        text = targetString

        targetString = text
        ' The questions marker is //-prefixed here, so it sits in script, while MakeHTMLAnchors
        ' puts <!--***QUESTIONS***--> in HTML; CleanUpCodeSMC deletes the //-prefixed text.
        insertString = "//<!--***QUESTIONS***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#23-->", insertString)
        text = targetString

        targetString = text
        ' The background markers move to #24 and #25 in this numbering; the marker text is the
        ' same as in MakeHTMLAnchors, so the removal strings match across layouts.
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, "<!--ANCHOR#24-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, "<!--ANCHOR#25-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#26-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#27-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***HEADER***-->"
        targetString = Replace(targetString, "<!--ANCHOR#28-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, "<!--ANCHOR#29-->", insertString)
        text = targetString

        targetString = text
        ' <!--***BUTTO2--> here has three asterisks; MakeHTMLAnchors writes <!--BUTTO2--> with
        ' none, and CleanUpCodeSMC deletes the three-asterisk form.
        insertString = "<!--***BUTTO2-->"
        targetString = Replace(targetString, "<!--ANCHOR#30-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--*TIMIN-->"
        targetString = Replace(targetString, "<!--ANCHOR#31-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***COLOR-->"
        targetString = Replace(targetString, "<!--ANCHOR#32-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT1-->"
        targetString = Replace(targetString, "<!--ANCHOR#33-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, "<!--ANCHOR#34-->", insertString)
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#35-->", insertString)
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#36-->", insertString)
        text = targetString

        targetString = text
        ' The REM markers are HTML comments at bare anchors in this layout, not //REM1 and //REM2,
        ' so CleanUpCode does not remove them.
        insertString = "<!--*REM1*-->"
        targetString = Replace(targetString, "<!--ANCHOR#37-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--*REM2*-->"
        targetString = Replace(targetString, "<!--ANCHOR#38-->", insertString)
        text = targetString

        ' The PHP section anchors #39 to #41 are filled only when SaveOption is 4 or 5; for any
        ' other value they stay as placeholders, #40 as a script comment and the others as HTML
        ' comments.
        If SaveOption = 4 Or SaveOption = 5 Then
            targetString = text
            insertString = "<!--HERE COMES THE PHP SECTION-->"
            targetString = Replace(targetString, "<!--ANCHOR#39-->", insertString)
            text = targetString


            targetString = text
            insertString = "//CUTHERE"
            targetString = Replace(targetString, "//<!--ANCHOR#40-->", insertString)
            text = targetString

            targetString = text
            insertString = "<!--END OF THE PHP SECTION-->"
            targetString = Replace(targetString, "<!--ANCHOR#41-->", insertString)
            text = targetString

        End If

        ' #8a and #8b are distinct from #8: the closing --> means //<!--ANCHOR#8--> cannot match
        ' inside //<!--ANCHOR#8a-->, so the earlier #8 step leaves them for this one. They are
        ' filled only when SaveOption is 5.
        If SaveOption = 5 Then

            targetString = text
            insertString = "//PHPDETAILS"
            targetString = Replace(targetString, "//<!--ANCHOR#8a-->", insertString)
            text = targetString

            targetString = text
            insertString = "//FINISH"
            targetString = Replace(targetString, "//<!--ANCHOR#8b-->", insertString)
            text = targetString


        End If
        ' Returns the anchored copy; whether the PHP markers are present depends on SaveOption at
        ' the time of this call.
        Return text
    End Function

    '####################################################################
    '#############CLEAN UP CODE + MULTI ANCHORS
    '###################################################################

    Public Function CleanUpCodeSMC(ByVal text As String) As String


        ' Deletes the markers MakeHTMLAnchorsSingleQuestion inserts and applies the same
        ' SaveOption tests, 4 or 5 for the PHP section comments and 5 for //PHPDETAILS and
        ' //FINISH, so both calls need the same SaveOption value. Inserts that are statements,
        ' such as the SOUNDON assignments, remain.
        Dim targetString As String = ""
        Dim insertString As String = ""


        targetString = text
        insertString = "<!--***GENUINE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--***Version5***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//***SOUNDPLACE***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--***COLOUR CHANGE PLACE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***POSTNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***SIZE"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--***QUESTIONS***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***HEADER***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Matches the three-asterisk BUTTO2 form that this layout inserts.
        insertString = "<!--***BUTTO2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TIMIN-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***COLOR-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT1-->"
        ' SUBMIT1 is removed outright here, with an empty string, instead of the single space that
        ' CleanUpCode and CleanUpCodePHP leave.
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Deletes the HTML comment forms of REM1 and REM2 that this layout inserts at #37 and #38.
        insertString = "<!--*REM1*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*REM2*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        ' Same condition as the insertion of the PHP section comments; with SaveOption outside 4
        ' and 5 at both calls, the placeholders were never replaced and these removals would find
        ' nothing.
        If SaveOption = 4 Or SaveOption = 5 Then
            targetString = text
            insertString = "<!--HERE COMES THE PHP SECTION-->"
            targetString = Replace(targetString, insertString, "")
            text = targetString


            targetString = text
            insertString = "<!--END OF THE PHP SECTION-->"
            targetString = Replace(targetString, insertString, "")
            text = targetString
        End If

        ' Removes //PHPDETAILS and //FINISH only for SaveOption 5, matching the #8a and #8b step.
        If SaveOption = 5 Then

            targetString = text
            insertString = "//PHPDETAILS"
            targetString = Replace(targetString, insertString, "")
            text = targetString

            targetString = text
            insertString = "//FINISH"
            targetString = Replace(targetString, insertString, "")
            text = targetString

        End If
        Return text
    End Function

    '#########################################################
    '##########MAIN MULTI-ANCHORS################################
    '#########################################################

    Public Function MakeHTMLAnchorsRevision(ByVal text As String) As String

        'Makes all the anchors for incoming and outgoing text with ie 5 (Version5)
        Dim targetString As String = ""
        ' Fills the revision template, whose main feature is three families of numbered cut
        ' markers, each running 25, 50, 75, 100, 125 and 150: <!--CUT LAYER n--> at HTML anchors
        ' #2 to #7, //CUT NUMBER n at script anchors #12 to #17, and <!--CUT DIV n--> at HTML
        ' anchors #37 to #42. The marker carries the count, not the anchor number, so anchor #38
        ' yields <!--CUT DIV 50-->. No SaveOption test changes the output.
        Dim insertString As String = ""

        If SaveOption = 2 Or SaveOption = 3 Or SaveOption = 7 Then

            'Will make HTML file that will not run in IE5 or higher

        End If

        'NUMBER ONE
        targetString = text
        insertString = "<!--***GENUINE***--> <!--***MCTEMPLATES***--><!--***Version5***--><TITLE>title</TITLE>"
        targetString = Replace(targetString, "<!--ANCHOR#1-->", insertString)
        text = targetString

        'NUMBER TWO 25
        targetString = text
        ' Each LAYER and DIV marker ends with -->, so every removal string in CleanUpCodeRevision
        ' matches only its own count.
        insertString = "<!--CUT LAYER 25-->"
        targetString = Replace(targetString, "<!--ANCHOR#2-->", insertString)
        text = targetString

        'NUMBER THREE 50
        targetString = text
        insertString = "<!--CUT LAYER 50-->"
        targetString = Replace(targetString, "<!--ANCHOR#3-->", insertString)
        text = targetString

        'NUMBER FOUR 75
        targetString = text
        insertString = "<!--CUT LAYER 75-->"
        targetString = Replace(targetString, "<!--ANCHOR#4-->", insertString)
        text = targetString


        'NUMBER FIVE 100
        targetString = text
        insertString = "<!--CUT LAYER 100-->"
        targetString = Replace(targetString, "<!--ANCHOR#5-->", insertString)
        text = targetString

        'NUMBER SIX 125
        targetString = text
        insertString = "<!--CUT LAYER 125-->"
        targetString = Replace(targetString, "<!--ANCHOR#6-->", insertString)
        text = targetString


        'NUMBER SEVEN 150
        targetString = text
        insertString = "<!--CUT LAYER 150-->"
        targetString = Replace(targetString, "<!--ANCHOR#7-->", insertString)
        text = targetString


        'NUMBER EIGHT
        targetString = text
        ' Script anchors begin at #8 in this numbering; #8 gets the media marker that anchor #3
        ' receives in MakeHTMLAnchors.
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, "//<!--ANCHOR#8-->", insertString)
        text = targetString

        'NUMBER NINE
        targetString = text
        ' //<!--***SIZE***--> is the revision form of the size marker; CleanUpCodeRevision removes
        ' it by this exact text.
        insertString = "//<!--***SIZE***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#9-->", insertString)
        text = targetString

        'NUMBER TEN
        targetString = text
        ' This marker contains spaces and reads as an ordinary comment; CleanUpCodeRevision and
        ' CleanUpCodePlaytime match it with the same spacing.
        insertString = "// START OF PROCEDURE TO FIND QUESTION"
        targetString = Replace(targetString, "//<!--ANCHOR#10-->", insertString)
        text = targetString

        'NUMBER ELEVEN
        targetString = text
        insertString = "//***ANSWERS"
        targetString = Replace(targetString, "//<!--ANCHOR#11-->", insertString)
        text = targetString

        'NUMBER TWELVE 25
        targetString = text
        ' The script cut markers have no closing symbol; each is a JavaScript line comment on its
        ' own, so the script runs with or without them.
        insertString = "//CUT NUMBER 25"
        targetString = Replace(targetString, "//<!--ANCHOR#12-->", insertString)
        text = targetString

        'NUMBER THIRTEEN 50
        targetString = text
        insertString = "//CUT NUMBER 50"
        targetString = Replace(targetString, "//<!--ANCHOR#13-->", insertString)
        text = targetString

        'NUMBER FOURTEEN 75
        targetString = text
        insertString = "//CUT NUMBER 75"
        targetString = Replace(targetString, "//<!--ANCHOR#14-->", insertString)
        text = targetString

        'NUMBER FIFTEEN
        targetString = text
        insertString = "//CUT NUMBER 100"
        targetString = Replace(targetString, "//<!--ANCHOR#15-->", insertString)
        text = targetString

        'NUMBER SIXTEEN
        targetString = text
        insertString = "//CUT NUMBER 125"
        targetString = Replace(targetString, "//<!--ANCHOR#16-->", insertString)
        text = targetString

        'NUMBER SEVENTEEN
        targetString = text
        insertString = "//CUT NUMBER 150"
        targetString = Replace(targetString, "//<!--ANCHOR#17-->", insertString)
        text = targetString

        'NUMBER EIGHTEEN
        targetString = text
        ' From #18 on, the quiz tip, feedback, name, title, timer and counter markers repeat the
        ' text used in MakeHTMLAnchors at different anchor numbers, so the same removal strings
        ' apply.
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, "//<!--ANCHOR#18-->", insertString)
        text = targetString

        'NUMBER NINETEAEN
        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, "//<!--ANCHOR#19-->", insertString)
        text = targetString

        'NUMBER TWENTY
        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#20-->", insertString)
        text = targetString

        'NUMBER TWENTY ONE
        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, "//<!--ANCHOR#21-->", insertString)
        text = targetString


        'NUMBER TWENTY TWO
        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, "//<!--ANCHOR#22-->", insertString)
        text = targetString

        'NUMBER TWENTY THREE
        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, "//<!--ANCHOR#23-->", insertString)
        text = targetString

        'NUMBER TWENTY FOUR
        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, "//<!--ANCHOR#24-->", insertString)
        text = targetString

        'NUMBER TWENTY FIVE
        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, "//<!--ANCHOR#25-->", insertString)
        text = targetString

        'NUMBER TWNTY SIX
        targetString = text
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, "<!--ANCHOR#26-->", insertString)
        text = targetString

        'NUMBER TWENTY SEVEN
        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, "<!--ANCHOR#27-->", insertString)
        text = targetString

        'NUMBER TWNTY EIGHT
        targetString = text
        ' #28 and #29 both receive <!--*TT*-->, so one Replace on that marker reaches both places.
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#28-->", insertString)
        text = targetString

        'NUMBER TWENTY NINE
        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#29-->", insertString)
        text = targetString

        'NUMBER THIRTY 
        targetString = text
        insertString = "<!--***SUBMIT1-->"
        targetString = Replace(targetString, "<!--ANCHOR#30-->", insertString)
        text = targetString

        'NUMBER THIRTY ONE 
        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, "<!--ANCHOR#31-->", insertString)
        text = targetString

        'NUMBER THIRTY TWO 
        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, "<!--ANCHOR#32-->", insertString)
        text = targetString

        'NUMBER THIRTY THREE
        targetString = text
        insertString = "<!--BUTTO2-->"
        targetString = Replace(targetString, "<!--ANCHOR#33-->", insertString)
        text = targetString

        'NUMBER THIRTY FOUR
        targetString = text
        ' <!--***CP2--> appears only in this layout and is removed by CleanUpCodeRevision.
        insertString = "<!--***CP2-->"
        targetString = Replace(targetString, "<!--ANCHOR#34-->", insertString)
        text = targetString


        'NUMBER THIRTY FIVE
        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#35-->", insertString)
        text = targetString

        'NUMBER THIRTY SIX
        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, "//<!--ANCHOR#36-->", insertString)
        text = targetString

        'NUMBER THIRTY SEVEN 25
        targetString = text
        ' The DIV markers reuse the counts 25 to 150 of the LAYER and NUMBER families, so each
        ' count appears once in all three families.
        insertString = "<!--CUT DIV 25-->"
        targetString = Replace(targetString, "<!--ANCHOR#37-->", insertString)
        text = targetString

        'NUMBER THIRTY 50
        targetString = text
        insertString = "<!--CUT DIV 50-->"
        targetString = Replace(targetString, "<!--ANCHOR#38-->", insertString)
        text = targetString

        'NUMBER THIRTY EIGHT 75
        targetString = text
        insertString = "<!--CUT DIV 75-->"
        targetString = Replace(targetString, "<!--ANCHOR#39-->", insertString)
        text = targetString


        'NUMBER THIRTY NINE 100
        targetString = text
        insertString = "<!--CUT DIV 100-->"
        targetString = Replace(targetString, "<!--ANCHOR#40-->", insertString)
        text = targetString

        'NUMBER FOURTY 125
        targetString = text
        insertString = "<!--CUT DIV 125-->"
        targetString = Replace(targetString, "<!--ANCHOR#41-->", insertString)
        text = targetString

        'NUMBER FOURTY ONE
        targetString = text
        insertString = "<!--CUT DIV 150-->"
        targetString = Replace(targetString, "<!--ANCHOR#42-->", insertString)
        text = targetString

        'NUMBER FOUR TWO
        targetString = text
        insertString = "//***FEEDBACKX"
        targetString = Replace(targetString, "//<!--ANCHOR#43-->", insertString)
        text = targetString

        'NUMBER FOUR THREE
        targetString = text
        ' The summary marker arrives at #44 here, one number higher than in MakeHTMLAnchors.
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, "<!--ANCHOR#44-->", insertString)
        text = targetString

        Return text
    End Function

    '####################################################################
    '#############CLEAN UP CODE + MULTI ANCHORS
    '###################################################################

    Public Function CleanUpCodeRevision(ByVal text As String) As String


        ' Deletes the markers MakeHTMLAnchorsRevision writes, in nearly the same order, including
        ' all eighteen cut markers. It reads no SaveOption, so its output depends only on the text
        ' it receives.
        Dim targetString As String = ""
        Dim insertString As String = ""


        targetString = text
        insertString = "<!--***GENUINE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***Version5***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' <!--CUT LAYER 25--> does not match inside <!--CUT LAYER 125-->: after the shared prefix
        ' one text continues with 2 and the other with 1, so each removal finds only its own
        ' count.
        insertString = "<!--CUT LAYER 25-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT LAYER 50-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT LAYER 75-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT LAYER 100-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT LAYER 125-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT LAYER 150-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//<!--***SIZE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' The removal string keeps both spaces of the inserted comment, after // and between the
        ' words, so it matches the #10 insert exactly.
        insertString = "// START OF PROCEDURE TO FIND QUESTION"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***ANSWERS"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        ' Without a closing symbol, //CUT NUMBER 25 would match the start of a //CUT NUMBER 250,
        ' but not //CUT NUMBER 125, which continues with 1 after the shared prefix. No count used
        ' here is a prefix of another, so each of the six removals takes only its own marker.
        targetString = text
        insertString = "//CUT NUMBER 25"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//CUT NUMBER 50"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//CUT NUMBER 75"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//CUT NUMBER 100"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//CUT NUMBER 125"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//CUT NUMBER 150"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//<!--***QUIZTIP***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//*TIMIN"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT3"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--BACKGROUND-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BACKGROUND2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--BUTTO2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***CP2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        ' After these removals none of the 25 to 150 cut positions can be found by text any more,
        ' so anything that locates them has to run before this function.
        insertString = "<!--CUT DIV 25-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT DIV 50-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT DIV 75-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT DIV 100-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT DIV 125-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--CUT DIV 150-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***FEEDBACKX"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        Return text
    End Function

    '#########################################################
    '##########MAIN MULTI-ANCHORS################################
    '#########################################################

    Public Function MakeHTMLAnchorsPlayTime(ByVal text As String) As String

        'Makes all the anchors for incoming and outgoing text with ie 5 (Version5)
        Dim targetString As String = ""
        ' Fills the play-time template: #1 gets the GENUINE, PTTEMPLATE and Version5 comments with
        ' a TITLE element, #2 the navigation variables, and #28 to #35 plain //-prefixed markers
        ' for questions, answer sets A to D, the right answers, feedback and pictures. Its
        ' numbering is its own, and CleanUpCodePlaytime is its cleanup.
        Dim insertString As String = ""

        If SaveOption = 2 Or SaveOption = 3 Or SaveOption = 7 Then

            'Will make HTML file that will not run in IE5 or higher

        End If

        'NUMBER ONE
        targetString = text
        ' No spaces join these comments, and CleanUpCodePlaytime removes GENUINE and Version5
        ' separately, so the PTTEMPLATE comment and the TITLE element stay side by side.
        insertString = "<!--***GENUINE***--><!--***PTTEMPLATE***--><!--***Version5***--><TITLE>title</TITLE>"
        targetString = Replace(targetString, "<!--ANCHOR#1-->", insertString)
        text = targetString

        'NUMBER TWO
        targetString = text
        ' The navigation variables go to script anchor #2 here, with no FULL assignment; #4
        ' supplies FULL=0.
        insertString = "var placer=location.href;var goLoca1=0;var goLoca2=""about:blank"";var goExit=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#2-->", insertString)
        text = targetString

        'NUMBER THREE
        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, "//<!--ANCHOR#3-->", insertString)
        text = targetString

        'NUMBER FOUR
        targetString = text
        insertString = "FULL=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#4-->", insertString)
        text = targetString

        'NUMBER FIVE

        targetString = text
        insertString = "// START OF PROCEDURE TO FIND QUESTION"
        targetString = Replace(targetString, "//<!--ANCHOR#5-->", insertString)
        text = targetString

        'NUMBER SIX
        targetString = text
        ' The space between // and *** is part of the marker; CleanUpCodePlaytime uses the same
        ' spacing to find it.
        insertString = "// ***VARIABLES HERE"
        targetString = Replace(targetString, "//<!--ANCHOR#6-->", insertString)
        text = targetString

        'NUMBER SEVEN
        targetString = text
        insertString = "//***SIZE"
        targetString = Replace(targetString, "//<!--ANCHOR#7-->", insertString)
        text = targetString

        'NUMBER EIGHT
        targetString = text
        insertString = "//***HELPFILE"
        targetString = Replace(targetString, "//<!--ANCHOR#8-->", insertString)
        text = targetString

        'NUMBER NINE
        targetString = text
        insertString = "//***SOUNDPLACE***" & ControlChars.NewLine & "SOUNDON1=0;SOUNDON2=0;"
        targetString = Replace(targetString, "//<!--ANCHOR#9-->", insertString)
        text = targetString

        'NUMBER 10
        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, "//<!--ANCHOR#10-->", insertString)
        text = targetString

        'NUMBER 11
        targetString = text
        ' The feedback option marker lands at #11 here; the separate //FEEDBACK marker at #34 is
        ' different text and is removed on its own.
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, "//<!--ANCHOR#11-->", insertString)
        text = targetString

        'NUMBER 12
        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, "//<!--ANCHOR#12-->", insertString)
        text = targetString

        'NUMBER 13
        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, "//<!--ANCHOR#13-->", insertString)
        text = targetString

        'NUMBER 14
        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, "//<!--ANCHOR#14-->", insertString)
        text = targetString

        'NUMBER 15
        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, "//<!--ANCHOR#15-->", insertString)
        text = targetString

        'NUMBER 16
        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, "//<!--ANCHOR#16-->", insertString)
        text = targetString

        'NUMBER 17
        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, "//<!--ANCHOR#17-->", insertString)
        text = targetString

        'NUMBER 18
        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, "//<!--ANCHOR#18-->", insertString)
        text = targetString

        'NUMBER 19
        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#19-->", insertString)
        text = targetString

        'NUMBER 20
        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, "<!--ANCHOR#20-->", insertString)
        text = targetString

        'NUMBER 21
        targetString = text
        ' The help markers hold angle brackets inside an HTML comment, <!--<***HELP1*>-->;
        ' browsers read the whole thing as a comment, and the cleanup string repeats the brackets
        ' exactly.
        insertString = "<!--<***HELP1*>-->"
        targetString = Replace(targetString, "<!--ANCHOR#21-->", insertString)
        text = targetString

        'NUMBER 22
        targetString = text
        insertString = "<!--<***HELP2*>-->"
        targetString = Replace(targetString, "<!--ANCHOR#22-->", insertString)
        text = targetString

        'NUMBER 23
        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, "<!--ANCHOR#23-->", insertString)
        text = targetString

        'NUMBER 24
        targetString = text
        insertString = "<!--***BUTTO2-->"
        targetString = Replace(targetString, "<!--ANCHOR#24-->", insertString)
        text = targetString

        'NUMBER 25
        targetString = text
        insertString = "<!--***SUBMIT1-->"
        targetString = Replace(targetString, "<!--ANCHOR#25-->", insertString)
        text = targetString

        'NUMBER 26
        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, "<!--ANCHOR#26-->", insertString)
        text = targetString

        'NUMBER 27
        targetString = text
        insertString = "<!--*MELSALIN*-->"
        targetString = Replace(targetString, "<!--ANCHOR#27-->", insertString)
        text = targetString

        'NUMBER 28
        targetString = text
        ' The question and answer markers are bare //-prefixed words. Each differs from the rest
        ' before its end, so none is found inside another.
        insertString = "//***QUESTIONS"
        targetString = Replace(targetString, "//<!--ANCHOR#28-->", insertString)
        text = targetString

        'NUMBER 29
        targetString = text
        ' ANSWERSA to ANSWERSD differ only in the last letter, so each Replace, here and in
        ' cleanup, touches only its own set.
        insertString = "//ANSWERSA"
        targetString = Replace(targetString, "//<!--ANCHOR#29-->", insertString)
        text = targetString

        'NUMBER 30
        targetString = text
        insertString = "//ANSWERSB"
        targetString = Replace(targetString, "//<!--ANCHOR#30-->", insertString)
        text = targetString


        'NUMBER 31
        targetString = text
        insertString = "//ANSWERSC"
        targetString = Replace(targetString, "//<!--ANCHOR#31-->", insertString)
        text = targetString

        'NUMBER 32
        targetString = text
        insertString = "//ANSWERSD"
        targetString = Replace(targetString, "//<!--ANCHOR#32-->", insertString)
        text = targetString

        'NUMBER 33
        targetString = text
        insertString = "//RIGHTANS"
        targetString = Replace(targetString, "//<!--ANCHOR#33-->", insertString)
        text = targetString

        'NUMBER 34
        targetString = text
        insertString = "//FEEDBACK"
        targetString = Replace(targetString, "//<!--ANCHOR#34-->", insertString)
        text = targetString

        'NUMBER 35
        targetString = text
        insertString = "//PICTURES"
        targetString = Replace(targetString, "//<!--ANCHOR#35-->", insertString)
        text = targetString

        'NUMBER 36
        targetString = text
        ' The summary marker text matches the other layouts, so the same removal string clears it.
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, "<!--ANCHOR#36-->", insertString)
        text = targetString

        Return text
    End Function

    '####################################################################
    '#############CLEAN UP CODE + MULTI ANCHORS
    '###################################################################

    Public Function CleanUpCodePlaytime(ByVal text As String) As String


        ' Removes the play-time markers. The MELSALIN marker here is the plain HTML comment form,
        ' matching the insertion.
        Dim targetString As String = ""
        ' Reads no SaveOption, so the result depends only on the text. It deletes GENUINE and
        ' Version5 but not the PTTEMPLATE comment written at #1.
        Dim insertString As String = ""


        targetString = text
        insertString = "<!--***GENUINE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--***Version5***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//***MEDIA OUT"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Uses the same spaced text that the play-time and revision anchors insert; a change in
        ' spacing on either side leaves the marker in place.
        insertString = "// START OF PROCEDURE TO FIND QUESTION"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "// ***VARIABLES HERE"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***SIZE"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Deletes the play-time help file marker; the HTML help markers are removed further down.
        insertString = "//***HELPFILE"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***SOUNDPLACE***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***SOUNDARRAY***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***FEEDBACK OPTION***"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***ADDRESS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZNAM"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//***QUIZTIT"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*TACMAIL2"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//*COUNT1"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//*COUNT2"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--*TT*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--<***HELP1*>-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--<***HELP2*>-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BUTTO1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***BUTTO2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--***SUBMIT1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUBMIT2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' Removing <!--*MELSALIN*--> also strips it out of //<!--*MELSALIN*-->, the form the other layouts
        ' insert, and leaves a bare // behind. This removal therefore fits pages from
        ' MakeHTMLAnchorsPlayTime, which inserts the plain form.
        insertString = "<!--*MELSALIN*-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//***QUESTIONS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        ' The four answer-set removals and //RIGHTANS follow the insert order of #29 to #33.
        insertString = "//ANSWERSA"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "//ANSWERSB"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//ANSWERSC"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//ANSWERSD"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//RIGHTANS"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//FEEDBACK"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "//PICTURES"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***SUMMARY place-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString
        Return text
    End Function

    '#########################################################
    '##########MAIN MULTI-ANCHORS################################
    '#########################################################


    Public Function MakeHTMLAnchorsTaskManager(ByVal text As String) As String

        'Makes all the anchors for incoming and outgoing text with ie 5 (Version5)
        Dim targetString As String = ""
        ' Fills the task manager template, whose eleven anchors are all bare HTML comments. There
        ' is no SaveOption test and no script text; each anchor simply becomes a marker comment,
        ' and CleanUpCodeTaskManager deletes the same eleven markers.
        Dim insertString As String = ""


        targetString = text
        insertString = "<!--***GENUINE***-->"
        targetString = Replace(targetString, "<!--ANCHOR#1-->", insertString)
        text = targetString

        targetString = text
        ' <!--***MCMANAGER***--> follows GENUINE, in the place where the quiz layouts put their
        ' MCTEMPLATES or PTTEMPLATE comment.
        insertString = "<!--***MCMANAGER***-->"
        targetString = Replace(targetString, "<!--ANCHOR#2-->", insertString)
        text = targetString

        targetString = text
        ' The bare questions and answers markers here are also the text inside the //-prefixed
        ' forms that some quiz layouts write.
        insertString = "<!--***QUESTIONS***-->"
        targetString = Replace(targetString, "<!--ANCHOR#3-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***ANSWERS***-->"
        targetString = Replace(targetString, "<!--ANCHOR#4-->", insertString)
        text = targetString


        targetString = text
        insertString = "<!--***KEY***-->"
        targetString = Replace(targetString, "<!--ANCHOR#5-->", insertString)
        text = targetString

        targetString = text
        ' INCLUD and the three EMAIL markers have no closing asterisks; their removal strings in
        ' CleanUpCodeTaskManager are written the same way.
        insertString = "<!--***INCLUD-->"
        targetString = Replace(targetString, "<!--ANCHOR#6-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***EMAIL1-->"
        targetString = Replace(targetString, "<!--ANCHOR#7-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***EMAIL2-->"
        targetString = Replace(targetString, "<!--ANCHOR#8-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***EMAIL3-->"
        targetString = Replace(targetString, "<!--ANCHOR#9-->", insertString)
        text = targetString

        targetString = text
        insertString = "<!--***REMOVE-->"
        targetString = Replace(targetString, "<!--ANCHOR#10-->", insertString)
        text = targetString

        targetString = text
        ' <!-- END OF SCRIPT --> has spaces inside the comment delimiters, and the cleanup matches
        ' those spaces.
        insertString = "<!-- END OF SCRIPT -->"
        targetString = Replace(targetString, "<!--ANCHOR#11-->", insertString)
        text = targetString

        Return text
    End Function

    '####################################################################
    '#############CLEAN UP CODE + MULTI ANCHORS
    '###################################################################

    Public Function CleanUpCodeTaskManager(ByVal text As String) As String


        ' Deletes the eleven task manager markers in insert order. The bare <!--***QUESTIONS***-->
        ' and <!--***ANSWERS***--> it removes also occur inside the //-prefixed forms that other
        ' layouts write, so on such text they would leave a bare // behind; the function fits text
        ' from MakeHTMLAnchorsTaskManager.
        Dim targetString As String = ""
        Dim insertString As String = ""


        targetString = text
        insertString = "<!--***GENUINE***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--***MCMANAGER***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***QUESTIONS***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--***ANSWERS***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***KEY***-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***INCLUD-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***EMAIL1-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***EMAIL2-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!--***EMAIL3-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString


        targetString = text
        insertString = "<!--***REMOVE-->"
        targetString = Replace(targetString, insertString, "")
        text = targetString

        targetString = text
        insertString = "<!-- END OF SCRIPT -->"
        targetString = Replace(targetString, insertString, "")
        text = targetString
        Return text
    End Function


    Public Function MakeHTMLText(ByVal text As String) As String

        ' Fills //<!--TEXT#n--> placeholders with the interface strings in textArray: numbers 1 to
        ' 67 on every call, then 68 to 74 when SaveOption is 4, or 68 to 92 when it is 5. Any
        ' other SaveOption leaves the placeholders from 68 up unchanged. The array has indexes 0
        ' to 150, and only 1 to 92 are written.
        Dim targetString As String = ""
        Dim whatString As String = ""
        Dim withString As String = ""
        Dim textArray(150) As String
        Dim x As Integer

        ' Strings go into the page verbatim. VB does not treat \n as an escape, so the two
        ' characters reach the script, where JavaScript reads them as line breaks in the alert.
        ' Entry 1 is a whole alert statement, so its placeholder has to sit where a script
        ' statement is allowed; most later entries are bare text.
        textArray(1) = "alert('Your present browser settings block the popup window\nwhich is required in fullscreen or maximized quiz mode.\nPlease make the necessary changes to the\nquiz and/ or browser options.');"
        textArray(2) = "You have already answered that question"
        textArray(3) = "Full Marks!!"
        textArray(4) = "Zero! No points!"
        textArray(5) = "You could do better!"
        textArray(6) = "Pretty Good!"
        textArray(7) = "point(s)"
        ' Entry 8 closes a <b> element and adds a <BR>, so its placeholder has to sit inside bold
        ' HTML text.
        textArray(8) = "This page requires a JavaScript-enabled browser</b><BR>Instructions on how to enable your browser are contained in the help file."
        textArray(9) = " Question "


        'NUMBER ONE
        textArray(10) = "alert(decodeIT(""\nSorry but this sound scheme is NOT supported by your browser.""));"
        textArray(11) = "var quizname=""Multiple Choice Results for:"";"
        ' Entries 10 and 12 pass their message through decodeIT, which the page has to define for
        ' the statement to run. Entry 12 stores the window.confirm answer in temp, true for OK and
        ' false for Cancel; entry 91 tests a variable of that name for false.
        textArray(12) = "temp=window.confirm(decodeIT(""To use this option you must have a standard email client installed on your computer (Outlook Express, Outlook, Eudora etc.) Please note that you may encounter problems if you are running an anti-virus software which blocks script-based mailing. Please note also that submitting the results automatically ends the quiz session!""));"
        textArray(13) = "var myname=n;"
        textArray(14) = "tries=""Not recorded"";"
        textArray(15) = "myname=""Unknown User"";"
        textArray(16) = "Results"

        If My.Settings.RegStart <> 0 Then

            ' The output starts with a double quote that opens a JavaScript string and ends with
            ' +, so the placeholder must sit where an operand is expected, and the page must
            ' supply the next operand after it. In the mailto link, &amp; becomes & when the
            ' browser reads the attribute, which separates subject from body. Each %0A is an
            ' encoded line feed in the mail body. Title, taker name and PersInfo pass through the
            ' JavaScript escape() function. This branch adds escape(PersInfo) as the last body
            ' line; the Else branch is identical without it.
            textArray(17) = """<input type='button' value='Send Message'onClick=""+commas+""parent.location='mailto:""+address+""?subject=MC Quiz Maker Results&amp;body=TITLE: ""+escape(squiztitle)+""%0ASubmitted by: ""+ escape(squiztaker)+""%0AQuestions available :""+question+""%0AQuestions answered: ""+totaltried+""%0ACorrect: ""+totalcorrect+""%0A Incorrect: ""+totalincorrect+""%0AGrade as percent: ""+per+""%0A%0AIncorrect Answers (the incorrect entry is in brackets)%0A""+sIncorrect+""%0A%0AQuestions with correct answers%0A""+sCorrect +""%0A""+escape(PersInfo)+""%0A'""+commas+"">""+"

        Else
            textArray(17) = """<input type='button' value='Send Message'onClick=""+commas+""parent.location='mailto:""+address+""?subject=MC Quiz Maker Results&amp;body=TITLE: ""+escape(squiztitle)+""%0ASubmitted by: ""+ escape(squiztaker)+""%0AQuestions available :""+question+""%0AQuestions answered: ""+totaltried+""%0ACorrect: ""+totalcorrect+""%0A Incorrect: ""+totalincorrect+""%0AGrade as percent: ""+per+""%0A%0AIncorrect Answers (the incorrect entry is in brackets)%0A""+sIncorrect+""%0A%0AQuestions with correct answers%0A""+sCorrect+""%0A'""+commas+"">""+"

        End If

        ' Entries 19 to 30 and 36 to 47 hold the same labels under separate numbers, so rewording
        ' one label means changing both entries.
        textArray(18) = "These are the results which will be sent if you click the 'Send message' button:"
        textArray(19) = "Title of Quiz: "
        textArray(20) = "Quiz type: Multiple Choice"
        textArray(21) = "The results will be submitted to: "
        textArray(22) = "Questions answered by: "
        textArray(23) = "Number of quiz attempts: "
        textArray(24) = "Total number of questions available: "
        textArray(25) = "Total number of questions answered: "
        textArray(26) = "Total number of correct answers: "
        textArray(27) = "Total number of incorrect answers: "
        textArray(28) = "Grade as percentage: "
        textArray(29) = "List of question(s) with incorrect answers. The incorrect choice is in brackets:"
        textArray(30) = "List of question(s) with correct answers:"
        textArray(31) = "Send Message"
        textArray(32) = " Print this Page "
        textArray(33) = " Close Window"
        textArray(34) = "Sorry, but this option is not available in this quiz!"
        textArray(35) = "Multiple Choice Quiz Maker Results"
        textArray(36) = "Title of Quiz: "
        textArray(37) = "Quiz type: Multiple Choice"
        textArray(38) = "The results will be submitted to: "
        textArray(39) = "Questions answered by: "
        textArray(40) = "Number of quiz attempts: "
        textArray(41) = "Total number of questions available: "
        textArray(42) = "Total number of questions answered: "
        textArray(43) = "Total number of correct answers: "
        textArray(44) = "Total number of incorrect answers: "
        textArray(45) = "Grade as percentage: "
        textArray(46) = "List of question(s) with incorrect answers. The incorrect choice is in brackets:"
        textArray(47) = "List of question(s) with correct answers:"
        textArray(48) = "Send mail via the VelbeNor Server"
        ' Entries 49 to 55 are the ordinals first to seventh, and 57 and 58 keep their leading and
        ' trailing spaces so the adjoining text in the page stays separated.
        textArray(49) = "first"
        textArray(50) = "second"
        textArray(51) = "third"
        textArray(52) = "fourth"
        textArray(53) = "fifth"
        textArray(54) = "sixth"
        textArray(55) = "seventh"
        textArray(56) = "The correct answer is"
        textArray(57) = "The "
        textArray(58) = " answer is correct "
        textArray(59) = "Sorry, but the time allowed for this quiz has now expired. "
        textArray(60) = "The Task Manager is not running. You must start the Task manager before you load the first quiz!"
        textArray(61) = "Sorry, but this option is not available in this quiz!"
        textArray(62) = "This message will be removed when you register "
        textArray(63) = "Calculate Score"
        textArray(64) = "Close Quiz"
        textArray(65) = "Submit Results"
        textArray(66) = "Task Manager"
        textArray(67) = "Back to Top"

        ' Builds each placeholder from the number: Str(7) gives " 7" with a leading space, Trim
        ' drops it, and x = 7 yields //<!--TEXT#7-->. The closing --> keeps //<!--TEXT#1--> from
        ' matching the start of //<!--TEXT#10-->, so the numbers can be replaced in any order.
        For x = 1 To 67

            'loops through and makes the replacements
            'MAKES SOME NEW ANCHORS FIRST

            whatString = "//<!--TEXT#" & Trim(Str(x)) & "-->"

            targetString = text
            withString = textArray(x)

            ' A placeholder the template lacks leaves the text unchanged, and one that appears
            ' several times gets the same entry at each place.
            targetString = Replace(targetString, whatString, withString)
            text = targetString

        Next x

        '############################ DATABASE

        If SaveOption = 4 Then
            ' Under SaveOption 4 only entries 68 to 74 are set and used; placeholders 75 to 92, if
            ' present, stay as they are.
            textArray(68) = "Data Base Login Information: Please make <br>&nbsp;sure that you enter your name before <br>&nbsp;submitting your results."
            textArray(69) = "*Enter your name here"
            textArray(70) = "Send My Results to the Data Base"
            textArray(71) = " Unknown User"
            ' Entries 71 and 72 both hold " Unknown User" with a leading space.
            textArray(72) = " Unknown User"
            textArray(73) = "Thanks. Your results have been successfully submitted!"
            textArray(74) = "Thanks. The results have been successfully submitted, but unfortunately you forgot to enter your name!"

            For x = 68 To 74

                'loops through and makes the replacements
                'MAKES SOME NEW ANCHORS FIRST

                whatString = "//<!--TEXT#" & Trim(Str(x)) & "-->"

                targetString = text
                withString = textArray(x)

                targetString = Replace(targetString, whatString, withString)
                text = targetString

            Next x

        End If


        '#############################################
        '###########MySQL Data Base stuff xxxxxxxxxxxxxxxxxxxxxxxxxxx
        '###############################################


        If SaveOption = 5 Then


            ' Under SaveOption 5, numbers 68 to 92 hold a different set: 69 is a name label and 70
            ' the prompt, whereas under 4 entry 69 is the prompt. The meaning of a placeholder
            ' number from 68 up therefore depends on SaveOption, and the template has to be
            ' numbered for the value in use.
            textArray(68) = "Database Login Information: Please check <br> &nbsp;carefully before submitting your results ...<br>&nbsp;don't forget to enter your name!"
            textArray(69) = "My Name"
            textArray(70) = "*Enter your name here"
            textArray(71) = "Host Location:"
            textArray(72) = "User Name:"
            textArray(73) = "Login for this User:"
            textArray(74) = "Database Name:"
            textArray(75) = "Category:"
            textArray(76) = "Send My Results to the Database"
            textArray(77) = "Title of Quiz: "
            textArray(78) = "Quiz type: Multiple Choice"
            textArray(79) = "Questions answered by: "
            textArray(80) = "Number of quiz attempts:"
            textArray(81) = "Total number of questions available: "
            textArray(82) = "Total number of questions answered: "
            ' Entries 83 and 84 contain FONT tags, so their placeholders have to be where HTML is
            ' rendered for the colouring to show.
            textArray(83) = "Total number of <FONT COLOR='GREEN'>correct answers</FONT>: "
            textArray(84) = "Total number of <FONT COLOR=#ff000>incorrect answers</FONT>: "
            textArray(85) = "Grade as percentage: "
            textArray(86) = "List of question(s) with incorrect answers. The incorrect choice is in brackets"
            textArray(87) = "List of questions with correct answers"
            ' Entries 88 and 89 contain \n pairs that JavaScript turns into line breaks. Entries
            ' 91 and 92 are whole script statements that clear QT in the form named host and then
            ' close, go back or reload, 91 only when temp is false, so their placeholders have to
            ' sit where statements are valid.
            textArray(88) = "Your login to the Quiz Results Data Bank Server was successful.\n Would you like to submit your results?"
            textArray(89) = "Sorry, but with the details you have provided \n no login is possible to the Quiz Data Bank Server."
            textArray(90) = "Thanks. Your results have been successfully submitted!"
            textArray(91) = "if (temp==false){ window.document.forms.host.QT.value=''; history.back(); window.location.reload();}else{}"
            textArray(92) = "window.document.forms.host.QT.value='';self.close();history.back();window.location.reload();"

            For x = 68 To 92

                'loops through and makes the replacements
                'MAKES SOME NEW ANCHORS FIRST

                whatString = "//<!--TEXT#" & Trim(Str(x)) & "-->"

                targetString = text
                withString = textArray(x)

                targetString = Replace(targetString, whatString, withString)
                text = targetString

            Next x

        End If


        Return text
    End Function


    Public Function MakeHTMLSingleQuestionText(ByVal text As String) As String

        ' Uses the same placeholder scheme and SaveOption handling as MakeHTMLText, but numbers 1
        ' to 67 carry this layout's own strings, so the two functions are not interchangeable:
        ' TEXT#17 here is a name prompt, while in MakeHTMLText it is the mail button tag.
        Dim targetString As String = ""
        Dim whatString As String = ""
        Dim withString As String = ""
        Dim textArray(150) As String
        Dim x As Integer

        ' Entries here are plain text for script strings, not whole statements; entry 1 is the
        ' bare message, where MakeHTMLText's entry 1 is a complete alert call. The \n pairs still
        ' reach JavaScript as line-break escapes.
        textArray(1) = "Your present browser settings block the popup window\nwhich is required in fullscreen or maximized quiz mode.\nPlease make the necessary changes to the\nquiz and/ or browser options."
        textArray(2) = "The correct answer is"
        textArray(3) = "\nSorry but this sound scheme is NOT supported by your browser."
        textArray(4) = "Correct or Incorrect?"
        textArray(5) = "What is your answer?"
        textArray(6) = "No answer"
        ' Entries 7 and 8 repeat 5 and 6 under separate numbers.
        textArray(7) = "What is your answer?"
        textArray(8) = "No answer"
        textArray(9) = "Sorry, but the time allowed for this quiz has now expired. "
        textArray(10) = "No answer?"
        textArray(11) = "Click Repeat to start again"
        textArray(12) = "End of the quiz "
        textArray(13) = "You have finished the quiz. Click 'Continue' to repeat the questions that you answered incorrectly "
        textArray(14) = "myaddress@myserver.com"
        textArray(15) = "Multiple Choice Results for:"
        textArray(16) = "To use this option you must have a standard email client installed on your computer (Outlook Express, Outlook, Eudora etc.) Please note that you may encounter problems if you are running an anti-virus software which blocks script-based mailing. Please note also that submitting the results automatically ends the quiz session! "

        'name
        textArray(17) = "Please tell us your name "
        textArray(18) = "Not recorded"
        textArray(19) = "Unknown User"
        textArray(20) = "Results"

        If My.Settings.RegStart <> 0 Then
            ' Entry 21 starts with the button caption followed by a closing single quote, so its
            ' placeholder has to sit inside a single-quoted value attribute that the page opens.
            ' The doubled quotes become "+commas+" and similar pieces, which close and reopen a
            ' JavaScript double-quoted string, so the tag is built inside such a string. It ends
            ' with > and, unlike MakeHTMLText's entry 17, no trailing +. A nonzero RegStart adds
            ' escape(PersInfo) as the last body line.
            textArray(21) = "Send Message'onClick=""+commas+""parent.location='mailto:""+address+""?subject=MC Quiz Maker Results&amp;body=TITLE: ""+ escape(squiztitle) +""%0ASubmitted by: "" + escape(squiztaker)+""%0AQuestions available :""+question+""%0AQuestions answered: ""+totaltried+""%0ACorrect: ""+totalcorrect+""%0A Incorrect: ""+totalincorrect+""%0AGrade as percentage: ""+per+""%0A%0AIncorrect Answers (the incorrect entry is in brackets)%0A""+sIncorrect+""%0A%0AQuestions with correct answers%0A""+sCorrect+""%0A""+escape(PersInfo)+""%0A'""+commas+"">"
        Else
            ' Same tag without the PersInfo line, used when RegStart is 0.
            textArray(21) = "Send Message'onClick=""+commas+""parent.location='mailto:""+address+""?subject=MC Quiz Maker Results&amp;body=TITLE: ""+ escape(squiztitle) +""%0ASubmitted by: "" + escape(squiztaker)+""%0AQuestions available :""+question+""%0AQuestions answered: ""+totaltried+""%0ACorrect: ""+totalcorrect+""%0A Incorrect: ""+totalincorrect+""%0AGrade as percentage: ""+per+""%0A%0AIncorrect Answers (the incorrect entry is in brackets)%0A""+sIncorrect+""%0A%0AQuestions with correct answers%0A""+sCorrect+""%0A'""+commas+"">"
        End If

        textArray(22) = "Multiple Choice Quiz Maker Results"
        'name


        textArray(23) = "MC Quiz Maker Results from "
        ' Several labels repeat under separate numbers: entries 26 to 36 match 40 to 50 one for
        ' one, so a wording change has to be made in both copies.
        textArray(24) = "These are the results which will be sent if you click the 'Send message' button:"
        textArray(25) = "Title of Quiz: "
        textArray(26) = "Quiz type: Multiple Choice"
        textArray(27) = "The results will be submitted to: "
        textArray(28) = "Questions answered by: "
        textArray(29) = "Number of quiz attempts: "
        textArray(30) = "Total number of questions available: "
        textArray(31) = "Total number of questions answered: "
        textArray(32) = "Total number of correct answers: "
        textArray(33) = "Total number of incorrect answers: "
        textArray(34) = "Grade as percentage: "
        textArray(35) = "List of question(s) with incorrect answers. The incorrect choice is in brackets:"
        textArray(36) = "List of question(s) with correct answers:"
        textArray(37) = " Print this Page "
        textArray(38) = " Close Window"
        textArray(39) = "Sorry, but this option is not available in this quiz!"
        textArray(40) = "Quiz type: Multiple Choice"
        textArray(41) = "The results will be submitted to: "
        textArray(42) = "Questions answered by: "
        textArray(43) = "Number of quiz attempts: "
        textArray(44) = "Total number of questions available: "
        textArray(45) = "Total number of questions answered: "
        textArray(46) = "Total number of correct answers: "
        textArray(47) = "Total number of incorrect answers: "
        textArray(48) = "Grade as percentage: "
        textArray(49) = "List of question(s) with incorrect answers. The incorrect choice is in brackets:"
        textArray(50) = "List of question(s) with correct answers:"
        textArray(51) = "The Task Manager is not running. You must start the Task manager before you load the first quiz!"
        textArray(52) = "Sorry, but this option is not available in this quiz!"
        textArray(53) = "Total number of questions available"
        textArray(54) = "Total number of questions answered"
        textArray(55) = "Total number of correct answers"
        textArray(56) = "Total number of incorrect answers"
        textArray(57) = "Grade as percentage"
        textArray(58) = "This page requires a JavaScript-enabled browser"
        textArray(59) = "Instructions on how to enable your browser are contained in the help file."
        textArray(60) = "This message will be removed when you register"
        textArray(61) = "Multiple Choice Quiz"
        textArray(62) = " Continue Quiz"
        textArray(63) = "Reload Quiz"
        textArray(64) = "Calculate Score"
        textArray(65) = "  Close Quiz   "
        textArray(66) = "Submit Results"
        textArray(67) = "Task Manager"

        ' Same marker construction as MakeHTMLText: x = 21 gives //<!--TEXT#21-->, and each entry
        ' goes wherever that exact marker appears.
        For x = 1 To 67

            'loops through and makes the replacements
            'MAKES SOME NEW ANCHORS FIRST

            whatString = "//<!--TEXT#" & Trim(Str(x)) & "-->"

            targetString = text
            withString = textArray(x)

            targetString = Replace(targetString, whatString, withString)
            text = targetString

        Next x

        '############################ DATABASE

        If SaveOption = 4 Then
            ' The database strings for SaveOption 4 and 5 are the same as in MakeHTMLText under
            ' the same numbers, so either function fills placeholders 68 and up identically.
            textArray(68) = "Data Base Login Information: Please make <br>&nbsp;sure that you enter your name before <br>&nbsp;submitting your results."
            textArray(69) = "*Enter your name here"
            textArray(70) = "Send My Results to the Data Base"
            textArray(71) = " Unknown User"
            textArray(72) = " Unknown User"
            textArray(73) = "Thanks. Your results have been successfully submitted!"
            textArray(74) = "Thanks. The results have been successfully submitted, but unfortunately you forgot to enter your name!"

            For x = 68 To 74

                'loops through and makes the replacements
                'MAKES SOME NEW ANCHORS FIRST

                whatString = "//<!--TEXT#" & Trim(Str(x)) & "-->"

                targetString = text
                withString = textArray(x)

                targetString = Replace(targetString, whatString, withString)
                text = targetString

            Next x

        End If


        '#############################################
        '###########MySQL Data Base stuff xxxxxxxxxxxxxxxxxxxxxxxxxxx
        '###############################################


        If SaveOption = 5 Then


            textArray(68) = "Database Login Information: Please check <br> &nbsp;carefully before submitting your results ...<br>&nbsp;don't forget to enter your name!"
            textArray(69) = "My Name"
            textArray(70) = "*Enter your name here"
            textArray(71) = "Host Location:"
            textArray(72) = "User Name:"
            textArray(73) = "Login for this User:"
            textArray(74) = "Database Name:"
            textArray(75) = "Category:"
            textArray(76) = "Send My Results to the Database"
            textArray(77) = "Title of Quiz: "
            textArray(78) = "Quiz type: Multiple Choice"
            textArray(79) = "Questions answered by: "
            textArray(80) = "Number of quiz attempts:"
            textArray(81) = "Total number of questions available: "
            textArray(82) = "Total number of questions answered: "
            textArray(83) = "Total number of <FONT COLOR='GREEN'>correct answers</FONT>: "
            textArray(84) = "Total number of <FONT COLOR=#ff000>incorrect answers</FONT>: "
            textArray(85) = "Grade as percentage: "
            textArray(86) = "List of question(s) with incorrect answers. The incorrect choice is in brackets"
            textArray(87) = "List of questions with correct answers"
            textArray(88) = "Your login to the Quiz Results Data Bank Server was successful.\n Would you like to submit your results?"
            textArray(89) = "Sorry, but with the details you have provided \n no login is possible to the Quiz Data Bank Server."
            textArray(90) = "Thanks. Your results have been successfully submitted!"
            textArray(91) = "if (temp==false){ window.document.forms.host.QT.value=''; history.back(); window.location.reload();}else{}"
            textArray(92) = "window.document.forms.host.QT.value='';self.close();history.back();window.location.reload();"

            For x = 68 To 92

                'loops through and makes the replacements
                'MAKES SOME NEW ANCHORS FIRST

                whatString = "//<!--TEXT#" & Trim(Str(x)) & "-->"

                targetString = text
                withString = textArray(x)

                targetString = Replace(targetString, whatString, withString)
                text = targetString

            Next x

        End If

        Return text
    End Function


    Public Function MakeHTMLRevisionText(ByVal text As String) As String

        ' Fills //<!--TEXT#1--> to //<!--TEXT#17--> for the revision layout with the same loop as
        ' the other text builders. It reads neither SaveOption nor settings, so every call makes
        ' the same substitutions.
        Dim targetString As String = ""
        Dim whatString As String = ""
        Dim withString As String = ""
        Dim textArray(150) As String
        Dim x As Integer

        textArray(1) = "Your present browser settings block the popup window\nwhich is required in fullscreen or maximized quiz mode.\nPlease make the necessary changes to the\nquiz and/ or browser options."
        textArray(2) = "Correct answer(s)"
        textArray(3) = "Incorrect answer(s)"
        textArray(4) = "question(s) available"
        ' Entries 5 to 7 are the same sentence under three numbers, and 9 is a variant of it.
        textArray(5) = "You have finished all the questions. Please press RESTART if you would like to do the exercise again"
        textArray(6) = "You have finished all the questions. Please press RESTART if you would like to do the exercise again"
        textArray(7) = "You have finished all the questions. Please press RESTART if you would like to do the exercise again"
        textArray(8) = "Correct!"
        textArray(9) = "You have finished all the questions. Please press RESTART if you would like to repeat it."
        textArray(10) = "Quiz Results for:"
        textArray(11) = "The Task Manager is not running. You must start the Task manager before you load the first quiz!"
        textArray(12) = "Sorry, but this option is not available in this quiz!"
        ' Entry 13 closes a <b> element and adds a <BR>, as entry 8 does in MakeHTMLText.
        textArray(13) = "This page requires a JavaScript-enabled browser</b><BR>Instructions on how to enable your browser are contained in the help file."
        textArray(14) = "This message will be removed when you register"
        textArray(15) = "TOPIC"
        textArray(16) = "Task Manager"
        textArray(17) = "Your correct answer?"

        ' Only placeholders 1 to 17 are handled; higher TEXT numbers in a revision template come
        ' back unchanged.
        For x = 1 To 17

            'loops through and makes the replacements
            'MAKES SOME NEW ANCHORS FIRST

            whatString = "//<!--TEXT#" & Trim(Str(x)) & "-->"

            targetString = text
            withString = textArray(x)

            targetString = Replace(targetString, whatString, withString)
            text = targetString

        Next x

        Return text
    End Function


    Public Function MakeSQClassicTextOne(ByVal Xtext As String) As String

        ' Fills a fixed subset of //<!--TEXT#n--> placeholders, and two literal result sentences,
        ' with texts from My.Settings copied into txtArr. The mapping does not follow the numbers:
        ' TEXT#22 takes setting 21, TEXT#24 to #26 take 22 to 24, TEXT#27 takes 29, TEXT#28 to #31
        ' take 25 to 28, TEXT#32 to #38 take 30 to 36, and TEXT#21 takes 37 with a mail fragment
        ' added.
        Dim targetString As String = ""
        Dim withString As String = ""

        Dim txtArr(150) As String

        ' txtArr(n) holds setting n for n from 1 to 39, so the index in each Replace below names
        ' the setting used.
        txtArr(1) = My.Settings.Classic1Txt
        txtArr(2) = My.Settings.Classic2Txt
        txtArr(3) = My.Settings.Classic3Txt
        txtArr(4) = My.Settings.Classic4Txt
        txtArr(5) = My.Settings.Classic5Txt
        txtArr(6) = My.Settings.Classic6Txt
        txtArr(7) = My.Settings.Classic7Txt
        txtArr(8) = My.Settings.Classic8Txt
        txtArr(9) = My.Settings.Classic9Txt
        txtArr(10) = My.Settings.Classic10Txt
        txtArr(11) = My.Settings.Classic11Txt
        txtArr(12) = My.Settings.Classic12Txt
        txtArr(13) = My.Settings.Classic13Txt
        txtArr(14) = My.Settings.Classic14Txt
        txtArr(15) = My.Settings.Classic15Txt
        txtArr(16) = My.Settings.Classic16Txt
        txtArr(17) = My.Settings.Classic17Txt
        txtArr(18) = My.Settings.Classic18Txt
        txtArr(19) = My.Settings.Classic19Txt
        txtArr(20) = My.Settings.Classic20Txt
        txtArr(21) = My.Settings.Classic21Txt
        txtArr(22) = My.Settings.Classic22Txt
        ' Entries 23 and 25 to 34 get one trailing space appended, so each of those labels ends
        ' with a space whether or not the setting has one.
        txtArr(23) = My.Settings.Classic23Txt & " "
        txtArr(24) = My.Settings.Classic24Txt
        txtArr(25) = My.Settings.Classic25Txt & " "
        txtArr(26) = My.Settings.Classic26Txt & " "
        txtArr(27) = My.Settings.Classic27Txt & " "
        txtArr(28) = My.Settings.Classic28Txt & " "
        txtArr(29) = My.Settings.Classic29Txt & " "
        txtArr(30) = My.Settings.Classic30Txt & " "
        txtArr(31) = My.Settings.Classic31Txt & " "
        txtArr(32) = My.Settings.Classic32Txt & " "
        txtArr(33) = My.Settings.Classic33Txt & " "
        txtArr(34) = My.Settings.Classic34Txt & " "
        txtArr(35) = My.Settings.Classic35Txt
        txtArr(36) = My.Settings.Classic36Txt
        txtArr(37) = My.Settings.Classic37Txt
        txtArr(38) = My.Settings.Classic38Txt
        txtArr(39) = My.Settings.Classic39Txt
        ' How well do you score on this test?
        Xtext = Replace(Xtext, "//<!--TEXT#16-->", My.Settings.Classic42Txt)
        Xtext = Replace(Xtext, "//<!--TEXT#22-->", txtArr(21))
        Xtext = Replace(Xtext, "//<!--TEXT#24-->", txtArr(22))
        Xtext = Replace(Xtext, "//<!--TEXT#25-->", txtArr(23))
        Xtext = Replace(Xtext, "//<!--TEXT#26-->", txtArr(24))
        Xtext = Replace(Xtext, "//<!--TEXT#27-->", txtArr(29))
        Xtext = Replace(Xtext, "//<!--TEXT#28-->", txtArr(25))
        Xtext = Replace(Xtext, "//<!--TEXT#29-->", txtArr(26))
        Xtext = Replace(Xtext, "//<!--TEXT#30-->", txtArr(27))
        Xtext = Replace(Xtext, "//<!--TEXT#31-->", txtArr(28))
        Xtext = Replace(Xtext, "//<!--TEXT#32-->", txtArr(30))
        Xtext = Replace(Xtext, "//<!--TEXT#33-->", txtArr(31))
        Xtext = Replace(Xtext, "//<!--TEXT#34-->", txtArr(32))
        Xtext = Replace(Xtext, "//<!--TEXT#35-->", txtArr(33))
        Xtext = Replace(Xtext, "//<!--TEXT#36-->", txtArr(34))
        Xtext = Replace(Xtext, "//<!--TEXT#37-->", txtArr(35))
        Xtext = Replace(Xtext, "//<!--TEXT#38-->", txtArr(36))
        ' Setting 37 is the button caption. The fragment added closes the caption's single-quoted
        ' attribute and adds the mailto onClick, the same tail as entry 21 of
        ' MakeHTMLSingleQuestionText, so TEXT#21 has to sit in the same kind of attribute inside a
        ' double-quoted script string. A nonzero RegStart adds the escape(PersInfo) body line.
        If My.Settings.RegStart <> 0 Then
            txtArr(37) = txtArr(37) & "'onClick=""+commas+""parent.location='mailto:""+address+""?subject=MC Quiz Maker Results&amp;body=TITLE: ""+ escape(squiztitle) +""%0ASubmitted by: "" + escape(squiztaker)+""%0AQuestions available :""+question+""%0AQuestions answered: ""+totaltried+""%0ACorrect: ""+totalcorrect+""%0A Incorrect: ""+totalincorrect+""%0AGrade as percentage: ""+per+""%0A%0AIncorrect Answers (the incorrect entry is in brackets)%0A""+sIncorrect+""%0A%0AQuestions with correct answers%0A""+sCorrect+""%0A""+escape(PersInfo)+""%0A'""+commas+"">"
        Else
            txtArr(37) = txtArr(37) & "'onClick=""+commas+""parent.location='mailto:""+address+""?subject=MC Quiz Maker Results&amp;body=TITLE: ""+ escape(squiztitle) +""%0ASubmitted by: "" + escape(squiztaker)+""%0AQuestions available :""+question+""%0AQuestions answered: ""+totaltried+""%0ACorrect: ""+totalcorrect+""%0A Incorrect: ""+totalincorrect+""%0AGrade as percentage: ""+per+""%0A%0AIncorrect Answers (the incorrect entry is in brackets)%0A""+sIncorrect+""%0A%0AQuestions with correct answers%0A""+sCorrect+""%0A'""+commas+"">"
        End If
        ' TEXT#21 is filled after every other placeholder, so the earlier Replace calls never scan
        ' the mail fragment; the two sentence replacements below still do.
        Xtext = Replace(Xtext, "//<!--TEXT#21-->", txtArr(37))
        ' The failing sentence goes first. The passing sentence is not part of it, since not
        ' stands in the middle, so each call finds only its own text; but if setting 38 contains
        ' You have passed the test., the next call rewrites that part with setting 39.
        Xtext = Replace(Xtext, "You have not passed the test.", txtArr(38))
        Xtext = Replace(Xtext, "You have passed the test.", txtArr(39))

        Return Xtext

    End Function

    Public Function MakeSQClassicTextTwo(ByVal Xtext As String) As String

        ' Localises the results screen by replacing fixed English wording with settings 13 to 20
        ' and 41. The search is by literal text, so the template's words and punctuation have to
        ' match each string exactly, and a setting's text is itself open to the searches that
        ' follow it.
        Dim targetString As String = ""
        Dim withString As String = ""

        Dim txtArr(150) As String


        Xtext = Replace(Xtext, "PERFORMANCE SURVEY", My.Settings.Classic13Txt)
        Xtext = Replace(Xtext, "Total no. of Questions:", My.Settings.Classic14Txt)
        ' Order matters here: No of Questions attempted: contains Questions attempted:, so it is
        ' replaced first; swapped, the later search would turn it into No of followed by setting
        ' 17.
        Xtext = Replace(Xtext, "No of Questions attempted:", My.Settings.Classic15Txt)
        Xtext = Replace(Xtext, "Number of Questions not attempted:", My.Settings.Classic16Txt)
        Xtext = Replace(Xtext, "Questions attempted:", My.Settings.Classic17Txt)
        Xtext = Replace(Xtext, "Questions unattempted:", My.Settings.Classic18Txt)
        Xtext = Replace(Xtext, "Go Back to Question Paper", My.Settings.Classic19Txt)
        ' Submit is short, so this takes every remaining occurrence, including the start of longer
        ' words such as Submitted and any copy inside setting texts inserted above.
        Xtext = Replace(Xtext, "Submit", My.Settings.Classic20Txt)
        ' The same expired-time sentence is also handled by MakeSQClassicTextThree and Four with
        ' setting 41; once it is replaced in a text, later passes over that text find nothing.
        Xtext = Replace(Xtext, "The time allowed for the test has now expired.", My.Settings.Classic41Txt)
        Return Xtext

    End Function

    Public Function MakeSQClassicTextThree(ByVal Xtext As String) As String

        Dim targetString As String = ""
        Dim withString As String = ""

        Dim txtArr(150) As String

        ' Localises the test header with settings 3 to 8, 12 and 41. None of these labels contains
        ' another, so their order affects the result only if a setting's text contains a label
        ' searched for later.
        Xtext = Replace(Xtext, "Maximum marks:", My.Settings.Classic3Txt)
        Xtext = Replace(Xtext, "Test Duration:", My.Settings.Classic4Txt)
        Xtext = Replace(Xtext, "Total Questions Available:", My.Settings.Classic5Txt)
        Xtext = Replace(Xtext, "Pass Mark:", My.Settings.Classic6Txt)
        Xtext = Replace(Xtext, "Time Left:", My.Settings.Classic7Txt)
        Xtext = Replace(Xtext, "This Question:", My.Settings.Classic8Txt)
        ' Rebuilds the JavaScript assignment with setting 12 between single quotes; a setting of
        ' Minuten gives var TimChange='Minuten';. The template has to hold var
        ' TimChange='minutes'; exactly, semicolon included, and the setting must not contain a
        ' single quote, which would end the string early.
        Xtext = Replace(Xtext, "var TimChange='minutes';", "var TimChange='" & My.Settings.Classic12Txt & "';")
        Xtext = Replace(Xtext, "The time allowed for the test has now expired.", My.Settings.Classic41Txt)
        Return Xtext
    End Function

    Public Function MakeSQClassicTextFour(ByVal Xtext As String) As String

        Dim targetString As String = ""
        Dim withString As String = ""

        Dim txtArr(150) As String

        ' Performs only the expired-time substitution, with setting 41, and returns everything
        ' else unchanged.
        Xtext = Replace(Xtext, "The time allowed for the test has now expired.", My.Settings.Classic41Txt)
        Return Xtext
    End Function



End Module
