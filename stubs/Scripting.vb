' Stands in for the Windows scripting runtime's file system object (a COM component that only
' exists on Windows): FileSystemObject, TextStream, File and Folder, with the members the program
' calls, done over System.IO. Paths may use "\" or "/" as separator, as the original allowed.
Imports System.Text

Namespace Scripting

    Public Class FileSystemObject

        Private Shared ReadOnly Separators() As Char = {"\"c, "/"c}

        ' The original's IOMode and Tristate values, which the callers pass as plain numbers.
        Private Const ForReading As Integer = 1
        Private Const ForAppending As Integer = 8
        Private Const TristateTrue As Integer = -1

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return System.IO.File.Exists(FileSpec)
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return System.IO.Directory.Exists(FolderSpec)
        End Function

        ''' <summary>
        ''' Like the original, this fails when the folder already exists or its parent is missing.
        ''' </summary>
        Public Function CreateFolder(ByVal Path As String) As Folder
            If System.IO.Directory.Exists(Path) OrElse System.IO.File.Exists(Path) Then
                Throw New IOException("File already exists: " & Path)
            End If
            Dim parent As String = GetParentFolderName(Path)
            If parent <> "" AndAlso Not System.IO.Directory.Exists(parent) Then
                Throw New DirectoryNotFoundException("Path not found: " & parent)
            End If
            System.IO.Directory.CreateDirectory(Path)
            Return New Folder(Path)
        End Function

        Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
            If Not System.IO.File.Exists(FileSpec) Then
                Throw New FileNotFoundException("File not found: " & FileSpec, FileSpec)
            End If
            If Force Then
                System.IO.File.SetAttributes(FileSpec, System.IO.File.GetAttributes(FileSpec) And Not FileAttributes.ReadOnly)
            End If
            System.IO.File.Delete(FileSpec)
        End Sub

        Public Sub DeleteFolder(ByVal FolderSpec As String, Optional ByVal Force As Boolean = False)
            If Not System.IO.Directory.Exists(FolderSpec) Then
                Throw New DirectoryNotFoundException("Path not found: " & FolderSpec)
            End If
            If Force Then
                For Each f As String In System.IO.Directory.GetFiles(FolderSpec, "*", SearchOption.AllDirectories)
                    System.IO.File.SetAttributes(f, System.IO.File.GetAttributes(f) And Not FileAttributes.ReadOnly)
                Next
            End If
            System.IO.Directory.Delete(FolderSpec, True)
        End Sub

        ''' <summary>
        ''' A file copied onto itself is already in place (Mono's File.Copy would empty it).
        ''' </summary>
        Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
            If Path.GetFullPath(Source.Replace("\", "/")) = Path.GetFullPath(Destination.Replace("\", "/")) Then Exit Sub
            System.IO.File.Copy(Source, Destination, OverWriteFiles)
        End Sub

        Public Function GetFile(ByVal FilePath As String) As File
            If Not System.IO.File.Exists(FilePath) Then
                Throw New FileNotFoundException("File not found: " & FilePath, FilePath)
            End If
            Return New File(FilePath)
        End Function

        Public Function GetFolder(ByVal FolderPath As String) As Folder
            If Not System.IO.Directory.Exists(FolderPath) Then
                Throw New DirectoryNotFoundException("Path not found: " & FolderPath)
            End If
            Return New Folder(FolderPath)
        End Function

        ''' <summary>The last part of the path; trailing separators are ignored.</summary>
        Public Function GetFileName(ByVal Path As String) As String
            Dim p As String = Path.TrimEnd(Separators)
            Return p.Substring(p.LastIndexOfAny(Separators) + 1)
        End Function

        ''' <summary>The last part of the path without its extension.</summary>
        Public Function GetBaseName(ByVal Path As String) As String
            Dim name As String = GetFileName(Path)
            Dim dot As Integer = name.LastIndexOf("."c)
            If dot < 0 Then Return name
            Return name.Substring(0, dot)
        End Function

        ''' <summary>The extension of the last part of the path, without the dot; "" if it has none.</summary>
        Public Function GetExtensionName(ByVal Path As String) As String
            Dim name As String = GetFileName(Path)
            Dim dot As Integer = name.LastIndexOf("."c)
            If dot < 0 Then Return ""
            Return name.Substring(dot + 1)
        End Function

        ''' <summary>Everything before the last part of the path; "" when there is no parent.</summary>
        Public Function GetParentFolderName(ByVal Path As String) As String
            Dim p As String = Path.TrimEnd(Separators)
            Dim i As Integer = p.LastIndexOfAny(Separators)
            If i < 0 Then Return ""
            Dim parent As String = p.Substring(0, i).TrimEnd(Separators)
            ' A root keeps its separator: "C:\a" gives "C:\" and "/a" gives "/".
            If parent = "" OrElse parent.EndsWith(":") Then parent &= p.Chars(i)
            Return parent
        End Function

        Public Function OpenTextFile(ByVal FileName As String, Optional ByVal IOMode As Integer = ForReading, Optional ByVal Create As Boolean = False, Optional ByVal Format As Integer = 0) As TextStream
            ' Format: -1 Unicode; 0 (or False) and -2 (system default) the default text encoding.
            Dim enc As Encoding = TextEncoding(Format = TristateTrue)
            If IOMode = ForReading Then
                Return New TextStream(New StreamReader(FileName, enc, False))
            End If
            If Not Create AndAlso Not System.IO.File.Exists(FileName) Then
                Throw New FileNotFoundException("File not found: " & FileName, FileName)
            End If
            Return New TextStream(New StreamWriter(FileName, IOMode = ForAppending, enc))
        End Function

        Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
            If Not Overwrite AndAlso System.IO.File.Exists(FileName) Then
                Throw New IOException("File already exists: " & FileName)
            End If
            Return New TextStream(New StreamWriter(FileName, False, TextEncoding(Unicode)))
        End Function

        ''' <summary>
        ''' Unicode means UTF-16; otherwise the system's default text encoding. No byte order mark
        ''' is written for UTF-8, as the original wrote none in this mode.
        ''' </summary>
        Private Shared Function TextEncoding(ByVal unicode As Boolean) As Encoding
            If unicode Then Return Encoding.Unicode
            If Encoding.Default.CodePage = 65001 Then Return New UTF8Encoding(False)
            Return Encoding.Default
        End Function
    End Class

    ''' <summary>The same object under its class name, as the program also creates it that way.</summary>
    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class TextStream
        Private ReadOnly reader As StreamReader
        Private ReadOnly writer As StreamWriter

        Friend Sub New(ByVal reader As StreamReader)
            Me.reader = reader
        End Sub

        Friend Sub New(ByVal writer As StreamWriter)
            Me.writer = writer
        End Sub

        Public Function ReadAll() As String
            Return reader.ReadToEnd()
        End Function

        Public Sub Write(ByVal Text As String)
            writer.Write(Text)
        End Sub

        Public Sub Close()
            If reader IsNot Nothing Then reader.Close()
            If writer IsNot Nothing Then writer.Close()
        End Sub
    End Class

    Public Class File
        Private ReadOnly filePath As String

        Friend Sub New(ByVal filePath As String)
            Me.filePath = filePath
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return filePath
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return New FileSystemObject().GetFileName(filePath)
            End Get
        End Property

        Public ReadOnly Property Size As Long
            Get
                Return New FileInfo(filePath).Length
            End Get
        End Property
    End Class

    Public Class Folder
        Private ReadOnly folderPath As String

        Friend Sub New(ByVal folderPath As String)
            Me.folderPath = folderPath
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return folderPath
            End Get
        End Property

        ''' <summary>The files directly in this folder.</summary>
        Public ReadOnly Property Files As List(Of File)
            Get
                Dim list As New List(Of File)
                For Each f As String In System.IO.Directory.GetFiles(folderPath)
                    list.Add(New File(f))
                Next
                Return list
            End Get
        End Property
    End Class

End Namespace
