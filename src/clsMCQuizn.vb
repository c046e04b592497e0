' Multiple-choice quiz class members that delete a question by shifting every later question's
' entry in the per-question arrays down one slot and shrinking them. Those arrays include the
' class's own fields and the shared mdlGlobals arrays, so all of them must keep the same length.
' Question numbers passed in are 1-based and array indexes are 0-based. Other members pick random
' numbers, list files recursively, clear read-only flags on resource files, change image border or
' alignment in bulk, copy a string in chunks and report the primary screen size.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Color
Imports System.IO
Partial Public Class clsMCQuiz
    Implements mdlIQuiz.IMCQuiz

    ''' <summary>
    ''' Deletes the question in the given number
    ''' </summary>
    Public Function DeleteQuestion(ByVal CurrentQuestion As Integer) As Boolean Implements mdlIQuiz.IMCQuiz.DeleteQuestion
        Dim i As Integer
        Dim Ans As Integer
        Dim j As Integer

        ' Deleting the last question only needs truncation: with 5 questions, deleting question 5
        ' sets the upper bound to 3, leaving 4 elements.
        If m_Question.Length = CurrentQuestion Then
            ReDim Preserve m_Question(CurrentQuestion - 2)
            ReDim Preserve m_WrittenAnswer(CurrentQuestion - 2)
            ReDim Preserve m_Answers(CurrentQuestion - 2)
            ReDim Preserve m_CorrectAnswer(CurrentQuestion - 2)
            ReDim Preserve m_Images(CurrentQuestion - 2)
            ReDim Preserve m_Hints(CurrentQuestion - 2)
            ReDim Preserve m_Critical(CurrentQuestion - 2)
            ' AnsTips is indexed (answer, question), and ReDim Preserve can only resize its last
            ' dimension, so the first dimension stays at 7 (eight answer slots).
            ReDim Preserve mdlGlobals.AnsTips(7, CurrentQuestion - 2)
            ReDim Preserve mdlGlobals.QuestionExplanation(CurrentQuestion - 2)
            ReDim Preserve mdlGlobals.MultiAnswers(CurrentQuestion - 2)
        Else
            ' Question n sits at index n-1, and each later slot is copied one place down. With 5
            ' questions, deleting question 2 runs i from 1 to 3, copying index 2→1, 3→2 and 4→3.
            For i = CurrentQuestion - 1 To m_Question.Length - 2
                m_Question(i) = m_Question(i + 1)
                m_Hints(i) = m_Hints(i + 1)
                ' Each image property is copied separately into slot i.
                m_Images(i).Path = m_Images(i + 1).Path
                m_Images(i).Alignment = m_Images(i + 1).Alignment
                m_Images(i).Height = m_Images(i + 1).Height
                m_Images(i).Width = m_Images(i + 1).Width
                m_Images(i).Border = m_Images(i + 1).Border
                m_CorrectAnswer(i) = m_CorrectAnswer(i + 1)
                m_WrittenAnswer(i) = m_WrittenAnswer(i + 1)
                m_Critical(i) = m_Critical(i + 1)
                mdlGlobals.QuestionExplanation(i) = mdlGlobals.QuestionExplanation(i + 1)
                mdlGlobals.MultiAnswers(i) = mdlGlobals.MultiAnswers(i + 1)

                ' The target's existing answers and tips are blanked first, using the target's own
                ' count. Without this, a question that had more answers than the one moved onto it
                ' would keep leftover text.
                Ans = AnswerCount(i)
                For j = 0 To Ans - 1
                    Answers(i, j) = ""
                    mdlGlobals.AnsTips(j, i) = ""
                Next

                ' Answers and tips are then copied using the source question's count.
                Ans = AnswerCount(i + 1)
                For j = 0 To Ans - 1
                    Answers(i, j) = Answers(i + 1, j)
                    mdlGlobals.AnsTips(j, i) = mdlGlobals.AnsTips(j, i + 1)
                Next
            Next i
            ' After the loop, i is one past its end value, which is Length-1, so an upper bound of
            ' i-1 drops exactly one element. With 5 questions, i ends at 4 and the new upper bound
            ' is 3.
            ReDim Preserve m_Question(i - 1)
            ReDim Preserve m_Hints(i - 1)
            ReDim Preserve m_WrittenAnswer(i - 1)
            ReDim Preserve m_Answers(i - 1)
            ReDim Preserve m_CorrectAnswer(i - 1)
            ReDim Preserve m_Images(i - 1)
            ReDim Preserve m_Critical(i - 1)
            ReDim Preserve mdlGlobals.QuestionExplanation(i - 1)
            ReDim Preserve mdlGlobals.AnsTips(7, i - 1)
            ReDim Preserve mdlGlobals.MultiAnswers(i - 1)
        End If
    End Function
    ''' <summary>
    ''' Creates a random number between the Upper and Lower limits
    ''' </summary>
    ''' <param name="Low">The Lower limit of the random number range</param>
    ''' <param name="High">The Upper limit of the random number range</param>
    ''' <returns>A random number</returns>
	Public Function GetRandomNumber(Optional ByVal Low As Integer = 1, Optional ByVal High As Integer = 100) As Integer

        ' Random.Next excludes its upper bound, so High+1 makes High itself reachable; the
        ' defaults give 1 to 100.
        Return objRandom.Next(Low, High + 1)

    End Function

    ''' <summary>
    ''' Returns the files in Dir followed by the files of each subdirectory, gathered recursively in
    ''' the order GetDirectories returns them.
    ''' </summary>
    Private Function getFilesFromDir(ByVal Dir As String) As System.IO.FileInfo()
        Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(Dir)
        Dim fullDir As String
        Dim i As Integer
        Dim y As Integer
        Dim t As Integer

        fullDir = di.FullName
        If Not fullDir.EndsWith("\") Then
            fullDir &= "\"
        End If
        Dim files() As IO.FileInfo = di.GetFiles()

        Dim found() As IO.FileInfo
        ReDim found(files.Length - 1)
        For i = 0 To files.Length - 1
            found(i) = files(i)
        Next

        Dim dirs() As IO.DirectoryInfo = di.GetDirectories()
        For i = 0 To dirs.Length - 1
            Dim file2() As IO.FileInfo = getFilesFromDir(dirs(i).FullName)
            t = found.Length
            ' The array grows by the subdirectory's file count, and new files are written after
            ' the previous length t. With 3 found and 2 new files, the upper bound becomes 4 and
            ' the new files go into indexes 3 and 4.
            ReDim Preserve found(found.Length + file2.Length - 1)
            For y = 0 To file2.Length - 1
                found(y + t) = file2(y)
            Next
        Next
        Return found
    End Function
    ''' <summary>
    ''' Only files directly inside the Sounds and Images folders are changed; subfolders are not
    ''' visited. Directory.GetFiles throws if either folder is missing.
    ''' </summary>
    Public Function RemoveWriteProtection() As Boolean Implements mdlIQuiz.IMCQuiz.RemoveWriteProtection
        Dim strFile As String
        Dim fi As FileInfo
        For Each strFile In Directory.GetFiles(UserProjectsFolder & "/Resources/Sounds/")
            fi = New FileInfo(strFile)
            ' And Not clears only the ReadOnly bit and keeps the other attributes.
            fi.Attributes = fi.Attributes And Not FileAttributes.ReadOnly
        Next
        For Each strFile In Directory.GetFiles(UserProjectsFolder & "/Resources/Images/")
            fi = New FileInfo(strFile)
            fi.Attributes = fi.Attributes And Not FileAttributes.ReadOnly
        Next
    End Function

    ''' <summary>
    ''' Applies the border or aligning for the images in the exam
    ''' </summary>
    ''' <param name="feature">The value for image alignment or border style</param>
    ''' <param name="what">Denotes if border or alignment must be changed</param>
    Public Function ImageCharacteristics(ByVal feature As Integer, ByVal what As String) As Boolean Implements mdlIQuiz.IMCQuiz.ImageCharacteristics
        Dim AllocNum As Integer
        ' For "border", values 10 and 11 swap with each other and feature is ignored for them; any
        ' other border becomes feature. Any other value of what sets the alignment of the first
        ' Count images.
        If what = "border" Then
            For AllocNum = 0 To Count - 1
                If m_Images(AllocNum).Border = 10 Then
                    m_Images(AllocNum).Border = 11
                ElseIf m_Images(AllocNum).Border = 11 Then
                    m_Images(AllocNum).Border = 10
                Else
                    m_Images(AllocNum).Border = feature
                End If
            Next
        Else
            For AllocNum = 0 To Count - 1
                m_Images(AllocNum).Alignment = feature
            Next
        End If

        Return True
    End Function
    ''' <summary>
    ''' Rebuilds Binary one character at a time, passing each through Asc and Chr. Characters are
    ''' kept in three tiers: up to 300 in AssignedString, 300-character chunks in StringPart and
    ''' groups of 200 chunks in SubPart, so each append works on a short string.
    ''' </summary>
    Public Function BinarytoString(ByRef Binary As String) As String Implements mdlIQuiz.IMCQuiz.BinarytoString
        Dim StringPart As String
        Dim SubPart As String
        Dim AssignedString As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim stringlen As Integer

        StringPart = ""
        SubPart = ""
        AssignedString = ""
        i = 0
        j = 0
        k = 0

        j = 1
        k = 1
        i = 1

        stringlen = Len(Binary)

        Do While j <= stringlen
            AssignedString = AssignedString & Chr(Asc(Mid(Binary, j, 1)))
            j += 1
            i += 1

            ' i starts at 1 and is incremented after each character, so it passes 300 right after
            ' the 300th character.
            If i > 300 Then
                StringPart = StringPart & AssignedString
                AssignedString = ""
                i = 1
                k += 1

                If k > 200 Then
                    SubPart = SubPart & StringPart
                    StringPart = ""
                    k = 1
                End If
            End If
        Loop

        ' Joining the tiers in this order keeps the original character order. Empty input returns
        ' "".
        BinarytoString = SubPart & StringPart & AssignedString

    End Function
    ''' <summary>
    ''' The input is returned unchanged.
    ''' </summary>
    Public Function makeRevisionHTML(ByVal PrintPrepare As String) As String Implements mdlIQuiz.IMCQuiz.makeRevisionHTML
        Return PrintPrepare
    End Function

    ''' <summary>
    ''' Returns the screen Resolution
    ''' </summary>
    ''' <returns>Resolution as String</returns>
    Public Function ScreenResolution() As String Implements mdlIQuiz.IMCQuiz.ScreenResolution
        Dim xres As Integer
        Dim yres As Integer

        ' Uses the primary screen's bounds in pixels, giving text such as "1920 X 1080".
        xres = Screen.PrimaryScreen.Bounds.Width
        yres = Screen.PrimaryScreen.Bounds.Height

        ScreenResolution = xres & " X " & yres
    End Function
End Class
