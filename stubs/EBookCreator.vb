' Stands in for an outside e-book builder library. It packs every file of the staged folder into
' one zip archive at the destination the caller names, and reports the outcome in EBookError the
' way the callers read it: CreationStatus True and ErrorNumber -1 on success.
Imports System.IO.Compression

Namespace MELSALINSoftware.EBookCreator

    Public Class EBookError
        Public CreationStatus As Boolean = False
        Public ErrorNumber As Integer = -1
    End Class

    Public Class TACEBook

        ' ErrorNumber values, as the callers translate them into messages.
        Private Const NoError As Integer = -1
        Private Const SourceNotReadable As Integer = 0
        Private Const DestinationNotWritable As Integer = 1
        Private Const InformationMissing As Integer = 2
        Private Const NoFileName As Integer = 5
        Private Const SourceFolderMissing As Integer = 6
        Private Const DestinationFolderMissing As Integer = 7
        Private Const TempFolderMissing As Integer = 8
        Private Const UnknownError As Integer = 10

        Private ReadOnly result As New EBookError

        Public ReadOnly Property EBookError As EBookError
            Get
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Zips sourceFolder (with its sub-folders) into outputFolder\outputFileName. The archive is
        ''' built in tempFolder first and then copied to the destination. A zip needs no viewer
        ''' program, so programFolder is not read. With overwrite False an existing destination
        ''' file is an error.
        ''' </summary>
        Public Sub Create(ByVal sourceFolder As String, ByVal outputFolder As String, ByVal outputFileName As String, ByVal programFolder As String, ByVal tempFolder As String, ByVal overwrite As Boolean)
            result.CreationStatus = False
            If outputFileName = "" Then
                result.ErrorNumber = NoFileName
                Exit Sub
            End If
            If sourceFolder = "" Or outputFolder = "" Or tempFolder = "" Then
                result.ErrorNumber = InformationMissing
                Exit Sub
            End If
            If Not Directory.Exists(sourceFolder) Then
                result.ErrorNumber = SourceFolderMissing
                Exit Sub
            End If
            If Not Directory.Exists(outputFolder) Then
                result.ErrorNumber = DestinationFolderMissing
                Exit Sub
            End If
            If Not Directory.Exists(tempFolder) Then
                result.ErrorNumber = TempFolderMissing
                Exit Sub
            End If

            Dim tempZip As String = Path.Combine(tempFolder, Path.GetRandomFileName())
            Try
                Try
                    ZipFile.CreateFromDirectory(sourceFolder, tempZip)
                Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
                    result.ErrorNumber = SourceNotReadable
                    Exit Sub
                End Try
                Try
                    File.Copy(tempZip, Path.Combine(outputFolder, outputFileName), overwrite)
                Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
                    result.ErrorNumber = DestinationNotWritable
                    Exit Sub
                End Try
                result.CreationStatus = True
                result.ErrorNumber = NoError
            Catch
                result.ErrorNumber = UnknownError
            Finally
                If File.Exists(tempZip) Then File.Delete(tempZip)
            End Try
        End Sub

    End Class

End Namespace
