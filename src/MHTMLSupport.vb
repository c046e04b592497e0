Option Strict Off
Option Explicit On

Module MHTMLSupport

	''' <summary>
	''' One entry per collected file, holding the full path exactly as Directory.GetFiles returned
	''' it.
	''' </summary>
	Public Structure tFileID
		Dim strFileNamePath As String
	End Structure
	
    ''' <summary>
    ''' Shared per-file work area for base64: raw bytes, encoded bytes, then the encoded text. Each
    ''' image overwrites the previous contents.
    ''' </summary>
    Public pbBuffer1() As Byte
    Public pbBuffer2() As Byte
    Public ptContent As String

	''' <summary>
	''' Index 0 is never filled; real entries start at 1. After sCreateMHTMLFile swaps entries, the
	''' last one is the main page, and sMakeMHtmlFile depends on that.
	''' </summary>
	Private strFileList() As tFileID
	Private lInstance As Integer
    ''' <summary>
    ''' Counts files appended by fBuildFileList across all calls; nothing in this module resets it.
    ''' </summary>
    Private lFileAmount As Integer

    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer

	''' <summary>
	''' Entry point. Inputs are checked in order, so an empty base path is reported before an empty
	''' output path. Each failure shows a message box and returns without writing anything.
	''' </summary>
	Public Sub sCreateMHTMLFile(ByRef strBasePath As String, ByRef strOutPutPathAndTempFileName As String)
		
		Dim bFunction As Boolean
		Dim FSO As New scripting.FileSystemObject
		
		If strBasePath = "" Then
			MsgBox("You need to set the Base path. This is the path where your html and the images are located.", MsgBoxStyle.OkOnly, "Missing Base Path")
			Exit Sub
		ElseIf strOutPutPathAndTempFileName = "" Then 
			MsgBox("You need to set the path for the temporary file including the filename. After completion you can use this file for further processing.", MsgBoxStyle.OkOnly, "Missing Temp File and Path")
			Exit Sub
		End If
		
		' Resets the list to a single empty slot so entries from an earlier run are not carried
		' over. fBuildFileList appends after this and relies on the array already existing.
		ReDim strFileList(0)
		
		bFunction = fBuildFileList(strBasePath)
		
		If Not bFunction Then
			MsgBox("There was an error while looking for files to include in the mht file.", MsgBoxStyle.Critical, "Error building file list")
			Exit Sub
		End If
		
		' The page to embed is the last htm or html file GetFiles returns for the base folder. It
		' is moved to the last entry in the list.
		Dim strPage As String = ""
		Dim VarBaseFile As String
		Dim iPage As Integer
		Dim tPage As tFileID
		For Each VarBaseFile In System.IO.Directory.GetFiles(strBasePath)
			' The extension test ignores case, so "INDEX.HTM" qualifies. GetFiles does not
			' recurse, so pages in subfolders are never chosen here.
			If LCase(FSO.GetExtensionName(VarBaseFile)) = "html" Or LCase(FSO.GetExtensionName(VarBaseFile)) = "htm" Then strPage = VarBaseFile
		Next VarBaseFile
		If strPage = "" Then
			MsgBox("There is no htm or html page in the Base path.", MsgBoxStyle.Critical, "Missing Page")
			Exit Sub
		End If
		' The search starts at 1 because slot 0 is empty. strPage comes from the same folder
		' listing that fBuildFileList stored, so its path string matches an entry exactly.
		For iPage = 1 To UBound(strFileList)
			If strFileList(iPage).strFileNamePath = strPage Then Exit For
		Next iPage
		' Swap example: [_, a.gif, page.htm, b.jpg] with iPage = 2 becomes [_, a.gif, b.jpg,
		' page.htm]. If the page is already last, the swap changes nothing.
		tPage = strFileList(iPage)
		strFileList(iPage) = strFileList(UBound(strFileList))
		strFileList(UBound(strFileList)) = tPage
		sMakeMHtmlFile(strFileList(UBound(strFileList)).strFileNamePath, strOutPutPathAndTempFileName)
		
	End Sub
	
	Private Function fParsePATHtoHTMLPath(ByRef strInputPathandFilename As String) As String
		
		Dim strPosition As Integer
		Dim strOutPut As String
		Dim strTEMP2 As String
		' fix the paths first
		' replace \ with /
		' replace " " with %20
		
		strOutPut = ""
		strTEMP2 = "file:///"
		
		For strPosition = 1 To Len(strInputPathandFilename)
			
			If Mid(strInputPathandFilename, strPosition, 1) = "\" Then
				
				strOutPut = strOutPut & "/"
				
			ElseIf Mid(strInputPathandFilename, strPosition, 1) = " " Then 
				
				strOutPut = strOutPut & "%20"
				
			Else
				
				strOutPut = strOutPut & Mid(strInputPathandFilename, strPosition, 1)
				
			End If
			
		Next strPosition
		
		fParsePATHtoHTMLPath = strTEMP2 & strOutPut
		
	End Function
	
	''' <summary>
	''' Walks the tree depth-first and recurses into subfolders before adding the current folder's
	''' files. For base B with subfolder img, img's files come first and B's files come last. The
	''' results of the recursive calls are ignored, and the shown code always returns True.
	''' Exceptions from GetDirectories or GetFiles are not caught.
	''' </summary>
	Private Function fBuildFileList(ByRef foldername As String) As Boolean
		Dim varFilesArray() As String
		Dim VarFoldersArray() As String
		Dim VarSubFolder As String
		Dim VarSubFile As String
		Dim FSO As New scripting.FileSystemObject
		
		'count 2 instances then store files found and continue to count back
		lInstance = lInstance + 1
		
		lInstance = lInstance + 1
		
		
		VarFoldersArray = System.IO.Directory.GetDirectories(foldername)
		For Each VarSubFolder In VarFoldersArray
			fBuildFileList(VarSubFolder)
		Next VarSubFolder
		
		varFilesArray = System.IO.Directory.GetFiles(foldername)
		For Each VarSubFile In varFilesArray
			' Grows the list by one slot per file, so a large tree means many array copies.
			ReDim Preserve strFileList(UBound(strFileList) + 1)
			strFileList(UBound(strFileList)).strFileNamePath = VarSubFile
			lFileAmount = lFileAmount + 1
		Next VarSubFile
		
		lInstance = lInstance - 1
		
		fBuildFileList = True
	End Function
	
	''' <summary>
	''' Assembles the whole MIME text in memory. The order is header plus main page, then entries 1
	''' to UBound-1, then the closing delimiter.
	''' </summary>
	Private Sub sMakeMHtmlFile(ByRef strInputFile As String, ByRef strOutPutPath As String)
		Const strCRLF As String = vbCrLf
		
		Dim sRandomBase As Short
		Dim sBoundary As String
		Dim sBoundaryEnd As String
		Dim sBoundaryTop As String
		Dim sBoundarySep As String
		Dim fso As New scripting.FileSystemObject
		Dim objText As scripting.TextStream
		Dim objTemp As scripting.TextStream
		
		Dim iCount As Integer
		
		' Fills the base64 table that sEncode reads. It must run before any call to
		' fConvertToBase64.
		sInitialize()
		
		' Int(998 * Rnd + 1) yields 1 to 998. The same number goes into all three delimiter
		' strings so they match the boundary declared in the header.
		sRandomBase = Int(998 * Rnd + 1)
		' This header already ends with the first "--CalreTia<n>" delimiter line, so the main page
		' part follows with no extra sBoundary.
		sBoundaryTop = "MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/related;" & vbCrLf & vbTab & "boundary=""CalreTia" & sRandomBase & """" & vbCrLf & "X-MimeOLE: Produced By VelbeNor MimeOLE V1.00" & vbCrLf & vbCrLf & "This is a multi-part message in MIME format." & vbCrLf & vbCrLf & "--CalreTia" & sRandomBase & vbCrLf
		sBoundary = "--CalreTia" & sRandomBase & vbCrLf
		sBoundaryEnd = "--CalreTia" & sRandomBase & "--" & vbCrLf
		sBoundarySep = sBoundaryTop
		
		sBoundarySep = sBoundarySep & fDoQPEncoding(strFileList(UBound(strFileList)).strFileNamePath)
		sBoundarySep = sBoundarySep & vbCrLf & vbCrLf & vbCrLf
		
		' The loop stops one short of UBound so the main page is not encoded twice. Html files
		' found in subfolders also go through quoted-printable.
		For iCount = 1 To UBound(strFileList) - 1
			sBoundarySep = sBoundarySep & sBoundary
			If LCase(fso.GetExtensionName(strFileList(iCount).strFileNamePath)) = "html" Or LCase(fso.GetExtensionName(strFileList(iCount).strFileNamePath)) = "htm" Then
				sBoundarySep = sBoundarySep & fDoQPEncoding(strFileList(iCount).strFileNamePath) & vbCrLf
			Else
				' For an extension fConvertToBase64 does not recognise it returns "", so that part
				' is only a delimiter line followed by blank lines.
				sBoundarySep = sBoundarySep & fConvertToBase64(strFileList(iCount).strFileNamePath) & vbCrLf & vbCrLf
			End If
		Next iCount
		
		
		' The closing delimiter carries the trailing "--" that ends the multipart body.
		sBoundarySep = sBoundarySep & strCRLF & sBoundaryEnd & vbCrLf
		
		' #######################################################
		' # Save The file out and then read the textfile

        If fso.FileExists(strOutPutPath) Then
            ' File number 33 is fixed rather than taken from FreeFile. It is closed first in case
            ' that channel is still open.
            FileClose(33)
            ' OpenMode.Output truncates. The scratch file text.txt sits beside
            ' the output and is overwritten, then deleted once the output is written. Both
            ' branches do the same.
            FileOpen(33, fso.GetParentFolderName(strOutPutPath) & "\text.txt", OpenMode.Output)
            ' PrintLine appends a line end, and ReadAll below returns it, so the written output
            ' ends with one more CRLF than sBoundarySep had.
            PrintLine(33, sBoundarySep)
            FileClose(33)

            objText = fso.OpenTextFile(fso.GetParentFolderName(strOutPutPath) & "\text.txt", 1)
            sBoundarySep = objText.ReadAll

            objText.Close()
            objText = Nothing

            ' Passing True to CreateTextFile overwrites an existing output file.
            objTemp = fso.CreateTextFile(strOutPutPath, True)

            objTemp.Write(sBoundarySep)

            objTemp.Close()

            If fso.FileExists(fso.GetParentFolderName(strOutPutPath) & "\text.txt") Then
                fso.DeleteFile(fso.GetParentFolderName(strOutPutPath) & "\text.txt" & "", True)
            End If

        Else
            FileClose(33)
            FileOpen(33, fso.GetParentFolderName(strOutPutPath) & "\text.txt", OpenMode.Output)
            PrintLine(33, sBoundarySep)
            FileClose(33)

            objText = fso.OpenTextFile(fso.GetParentFolderName(strOutPutPath) & "\text.txt", 1)
            sBoundarySep = objText.ReadAll

            objText.Close()
            objText = Nothing

            objTemp = fso.CreateTextFile(strOutPutPath, True)

            objTemp.Write(sBoundarySep)

            objTemp.Close()

            If fso.FileExists(fso.GetParentFolderName(strOutPutPath) & "\text.txt") Then
                fso.DeleteFile(fso.GetParentFolderName(strOutPutPath) & "\text.txt" & "", True)
            End If
        End If

        ' # End of file save and read
        ' #######################################################

    End Sub

    Private Function fDoQPEncoding(ByRef strInputPathFilename As String) As String
        Dim strTempPath As String
        Dim strTempFile As String
        Dim objTempFile As scripting.TextStream
        Dim sFile As String
        Dim FSO As New scripting.FileSystemObject

        objTempFile = FSO.OpenTextFile(strInputPathFilename, 1, False, -2)
        sFile = objTempFile.ReadAll
        objTempFile.Close()
        objTempFile = Nothing

        strTempFile = FSO.GetFileName(strInputPathFilename)

        strTempFile = "C:\html\" & strTempFile
        strTempPath = "Content-Type: text/html;" & vbCrLf & vbTab & "charset=""iso-8859-1""" & vbCrLf & "Content-Transfer-Encoding: quoted-printable" & vbCrLf & "Content-Location: " & fParsePATHtoHTMLPath(strTempFile) & vbCrLf & vbCrLf

        fDoQPEncoding = strTempPath & smEncodeQP(sFile)


    End Function

    ''' <summary>
    ''' Works on the UTF-8 bytes of the text. Each escaped byte becomes "=" plus two uppercase hex
    ''' digits, and every other byte is copied. Copied bytes are space (32), 37-60, 62, 63, 65-90,
    ''' 95 and 97-126. Example: "é" is UTF-8 C3 A9, which becomes "=C3=A9".
    ''' </summary>
    Private Function smEncodeQP(ByRef sData As String) As String
        Dim bData() As Byte
        Dim bEncoded() As Byte
        Dim u As New System.Text.UTF8Encoding

        bData = u.GetBytes(sData)

        Dim lDataSize As Integer
        lDataSize = UBound(bData)

        ' lDataSize is the last index, not the length. For 100 bytes it is 99, so CInt(148.5)
        ' plus 8 gives an upper bound of 156.
        ReDim bEncoded(CInt(1.5 * lDataSize) + 8)
        Dim i As Integer
        Dim lCurrentPos As Integer
        Dim strHex As String
        Dim hInDec As Integer

        For i = 0 To lDataSize

            ' Covers 127 and every byte of a multi-byte UTF-8 sequence.
            If bData(i) > 126 Then
                ' FirstEncoding
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = CShort(Asc(Left(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(Right(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
            ElseIf bData(i) = 96 Then
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = CShort(Asc(Left(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(Right(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
            ElseIf bData(i) > 90 And bData(i) < 95 Then
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = CShort(Asc(Left(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(Right(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
            ElseIf bData(i) = 64 Then
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = CShort(Asc(Left(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(Right(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
            ElseIf bData(i) = 61 Then
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = CShort(Asc(Left(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(Right(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
            ElseIf bData(i) < 37 And bData(i) > 32 Then
                bEncoded(lCurrentPos) = 61
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = CShort(Asc(Left(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(Right(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
            ElseIf bData(i) < 32 And bData(i) > 15 Then
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = CShort(Asc(Left(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(Right(strHex, 1)))
                lCurrentPos = lCurrentPos + 1
            ElseIf bData(i) < 16 Then
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                strHex = Hex(bData(i))
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("0")(0)
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = CShort(Asc(strHex))
                lCurrentPos = lCurrentPos + 1
            Else
                bEncoded(lCurrentPos) = bData(i)
                lCurrentPos = lCurrentPos + 1
            End If
            ' Checked after every input byte, growing by half the input size plus room for one
            ' escape and one break.
            If lCurrentPos + 6 >= UBound(bEncoded) Then
                ReDim Preserve bEncoded(UBound(bEncoded) + (lDataSize \ 2) + 6)
            End If

            ' The position within the line is found by absolute position modulo 76, not by
            ' distance from the last break. For plain text a break fires at 73, and "=" CR LF
            ' moves the position to 76 (0 mod 76), so the next break comes at 149. A 3-byte escape
            ' jumping from 72 to 75 still triggers the break, which keeps lines within 76
            ' characters.
            hInDec = lCurrentPos - ((CInt(lCurrentPos \ 76) * 76))
            If hInDec >= 73 Then
                bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = 13
                lCurrentPos = lCurrentPos + 1
                bEncoded(lCurrentPos) = 10
                lCurrentPos = lCurrentPos + 1
            End If

        Next

        ' A raw LF at the end can only come from a soft break, since LFs in the data are escaped.
        ' In that case no second "=" CR LF is added.
        If bEncoded(lCurrentPos - 1) <> 10 Then
            bEncoded(lCurrentPos) = System.Text.Encoding.ASCII.GetBytes("=")(0)
            lCurrentPos = lCurrentPos + 1
            If lCurrentPos + 2 >= UBound(bEncoded) Then
                ReDim Preserve bEncoded(UBound(bEncoded) + 2)
            End If
            bEncoded(lCurrentPos) = 13
            lCurrentPos = lCurrentPos + 1
            bEncoded(lCurrentPos) = 10
        Else
            ' In both branches lCurrentPos ends up as the index of the last written byte, so the
            ' ReDim below trims the array to exactly the used length.
            lCurrentPos = lCurrentPos - 1
        End If
        If lCurrentPos < UBound(bEncoded) Then
            ReDim Preserve bEncoded(lCurrentPos)
        End If

        u = New System.Text.UTF8Encoding
        ' Every output byte is ASCII, so the UTF-8 decode gives one character per byte.
        smEncodeQP = u.GetString(bEncoded)

    End Function

    Private Function fConvertToBase64(ByRef strInputPathandFilename As String) As String
        ' This functions handles the encoding to base64 for images

        Dim strHeader As String
        Dim strBase64 As String
        Dim strFileName As String
        Dim strFileEnding As String
        Dim strTempFolder As String
        Dim strTemp As Object
        Dim varAmount As Object
        Dim nextVar
        Dim strContentType As String
        Dim objText As scripting.TextStream
        Dim FSO As New scripting.FileSystemObject

        Dim strFileToWorkWith As String
        Dim varBasePath
        Dim varFilePathArray
        Dim varStrippedPathArray
        strFileToWorkWith = FSO.GetFileName(strInputPathandFilename)
        ' The folder part may be written with "/" as well as "\".
        varBasePath = Split(Replace(strInputPathandFilename, "/", "\"), "\")
        strTempFolder = "C:\html\Resources\"
        strTempFolder = strTempFolder & varBasePath(UBound(varBasePath) - 1) & "\" & strFileToWorkWith
        varFilePathArray = Split(strInputPathandFilename, "\")
        varStrippedPathArray = Split(strInputPathandFilename, ".")
        strFileName = Trim(varFilePathArray(UBound(varFilePathArray)))

        ' The extension is the text after the last "." in the whole path, trimmed and matched
        ' case-insensitively, so "logo.GIF" gives "gif". A path with no dot yields the whole path,
        ' which falls to Case Else.
        strFileEnding = Trim(varStrippedPathArray(UBound(varStrippedPathArray)))
        Select Case LCase(strFileEnding)
            Case "gif"
                strContentType = "Content-Type: image/gif"
            Case "jpg"
                strContentType = "Content-Type: image/jpeg"
            Case "jpeg"
                strContentType = "Content-Type: image/jpeg"
            Case "jpe"
                strContentType = "Content-Type: image/jpeg"
            Case "bmp"
                strContentType = "Content-Type: image/bmp"
            Case "wav"
                strContentType = "Content-Type: audio/wav"
            Case Else
                ' The message box is shown, but the build continues; the caller still writes this
                ' part, with an empty body.
                MsgBox("Unable to determine file type!", MsgBoxStyle.Critical)
                fConvertToBase64 = ""
                Exit Function
        End Select

        strTemp = vbNewLine

        objText = FSO.OpenTextFile(strInputPathandFilename, 1, False, False)
        varAmount = Len(objText.ReadAll)
        objText.Close()
        objText = Nothing

        strBase64 = ""

        ' Begin encoding

        sLoad(strInputPathandFilename, pbBuffer1)

        ' The chain is: sLoad fills pbBuffer1 with the file bytes, sEncode writes base64 into
        ' pbBuffer2, and sByteArrayToString turns that into ptContent.
        Call sEncode(pbBuffer1, pbBuffer2)
        Call sByteArrayToString(pbBuffer2, ptContent)

        ' Cuts the text into 76-character lines, each followed by CRLF. 100 characters give a line
        ' of 76 and a line of 24.
        For nextVar = 1 To Len(ptContent) Step 76


            strBase64 = strBase64 & Mid(ptContent, CInt(nextVar), 76) & strTemp


        Next nextVar

        ' Drops the two-character CRLF added after the final line.
        strBase64 = Left(strBase64, Len(strBase64) - 2)

        strHeader = strContentType & vbCrLf & "Content-Transfer-Encoding: base64" & vbCrLf & "Content-Location: " & fParsePATHtoHTMLPath(strTempFolder) & vbCrLf & vbCrLf

        ' Put together file
        fConvertToBase64 = strHeader & strBase64


    End Function

    ''' <summary>
    ''' Sizes the array to the byte count FSO reports, so a single FileGet in binary mode fills it
    ''' from the start of the file. FreeFile supplies an unused file number.
    ''' </summary>
    Private Sub sLoad(ByVal strPathName As String, ByRef pbArrayOutput() As Byte)
        Dim iFI As Short
        Dim lfileLength As Integer
        Dim FSO As New scripting.FileSystemObject
        Dim tFileDetails As scripting.File

        tFileDetails = FSO.GetFile(strPathName)
        lfileLength = tFileDetails.Size
        tFileDetails = Nothing


        iFI = FreeFile
        ReDim pbArrayOutput(lfileLength - 1)
        FileOpen(iFI, strPathName, OpenMode.Binary)
        FileGet(iFI, pbArrayOutput)
        FileClose(iFI)
    End Sub

    ''' <summary>
    ''' The base64 alphabet and "=" are plain ASCII, so ASCII decoding maps each byte to one
    ''' character.
    ''' </summary>
    Private Sub sByteArrayToString(ByRef pbArrayInput() As Byte, ByRef strOut As String)
        Dim bData() As Byte

        bData = pbArrayInput

        Dim u As New System.Text.ASCIIEncoding

        strOut = u.GetString(bData)


    End Sub

    ''' <summary>
    ''' Standard base64: every 3 input bytes become 4 output characters. The output length is 4 *
    ''' ceil(n / 3), so 10 bytes give 12 + 4 = 16. Example: "Man" (77, 97, 110) gives indexes 19,
    ''' 22, 5 and 46, which read "TWFu". It reads the mvB64Enc table, which sInitialize must have
    ''' filled.
    ''' </summary>
    Private Sub sEncode(ByRef pbArrayInput() As Byte, ByRef pbArrayOutput() As Byte)

        Dim i As Integer
        Dim b(2) As Byte
        Dim iLeftOver As Short
        Dim plDataLength As Integer
        Dim lPos As Integer

        plDataLength = UBound(pbArrayInput) + 1
        iLeftOver = plDataLength Mod 3
        i = ((plDataLength - iLeftOver) \ 3) * 4
        If iLeftOver > 0 Then i = i + 4

        ReDim pbArrayOutput(i - 1)

        'Don't try to transform the last 1-2 bytes yet
        If plDataLength >= 3 Then
            ' Only whole triples are handled here. The last 1 or 2 bytes are left for the Select
            ' Case below.
            For i = 0 To plDataLength - iLeftOver - 1 Step 3
                'combine three bytes into a 24-bit value...
                b(0) = pbArrayInput(i)
                b(1) = pbArrayInput(i + 1)
                b(2) = pbArrayInput(i + 2)

                'transform...
                ' 1111 1100 >> 2
                pbArrayOutput(lPos) = mvB64Enc((b(0) And 252) \ 4)
                ' 0000 0011 << 4 | 1111 0000 >> 4
                pbArrayOutput(lPos + 1) = mvB64Enc(((b(0) And 3) * 16) Or _
                                                   ((b(1) And 240) \ 16))
                ' 0000 1111 << 2 | 1100 0000 >> 6
                pbArrayOutput(lPos + 2) = mvB64Enc(((b(1) And 15) * 4) Or _
                                                   ((b(2) And 192) \ 64))
                ' 0011 1111
                pbArrayOutput(lPos + 3) = mvB64Enc(b(2) And 63)

                lPos = lPos + 4
            Next i
        End If

        ' One byte left gives two characters plus "==", so "M" (77) becomes "TQ==". Two bytes left
        ' give three characters plus "=". The missing bits are taken as zero.
        Select Case iLeftOver
            Case 1
                'only one more byte
                b(0) = pbArrayInput(plDataLength - 1)
                b(1) = 0
                ' 1111 1100 >> 2
                pbArrayOutput(lPos) = mvB64Enc((b(0) And 252) \ 4)
                ' 0000 0011 << 4 | 1111 0000 >> 4
                pbArrayOutput(lPos + 1) = mvB64Enc(((b(0) And 3) * 16) Or _
                                                   ((b(1) And 240) \ 16))
                ' Paddings
                pbArrayOutput(lPos + 2) = System.Text.Encoding.ASCII.GetBytes("=")(0)
                pbArrayOutput(lPos + 3) = System.Text.Encoding.ASCII.GetBytes("=")(0)

            Case 2
                'two bytes left
                b(0) = pbArrayInput(plDataLength - 2)
                b(1) = pbArrayInput(plDataLength - 1)
                b(2) = 0
                ' 1111 1100 >> 2
                pbArrayOutput(lPos) = mvB64Enc((b(0) And 252) \ 4)
                ' 0000 0011 << 4 | 1111 0000 >> 4
                pbArrayOutput(lPos + 1) = mvB64Enc(((b(0) And 3) * 16) Or _
                                                   ((b(1) And 240) \ 16))
                ' 0000 1111 << 2 | 1100 0000 >> 6
                pbArrayOutput(lPos + 2) = mvB64Enc(((b(1) And 15) * 4) Or _
                                                   ((b(2) And 192) \ 64))
                ' Padding
                pbArrayOutput(lPos + 3) = System.Text.Encoding.ASCII.GetBytes("=")(0)
        End Select
    End Sub


	''' <summary>
	''' Maps index to character: A-Z to 0-25, a-z to 26-51 (97 - 71 = 26), 0-9 to 52-61 (48 + 4 =
	''' 52), "+" to 62 and "/" to 63.
	''' </summary>
	Private Sub sInitialize()
        Dim x As Short

        For x = 65 To 90
            mvB64Enc(x - 65) = CByte(x)
        Next

        For x = 97 To 122
            mvB64Enc(x - 71) = CByte(x)
        Next

        For x = 48 To 57
            mvB64Enc(x + 4) = CByte(x)
        Next
        mvB64Enc(62) = System.Text.Encoding.ASCII.GetBytes("+")(0)
        mvB64Enc(63) = System.Text.Encoding.ASCII.GetBytes("/")(0)
    End Sub


    ''' <summary>
    ''' 64 entries, indexes 0 to 63, one for each 6-bit value sEncode produces.
    ''' </summary>
    Private mvB64Enc(63) As Byte
    Private mvB64Dec(255) As Byte
End Module
