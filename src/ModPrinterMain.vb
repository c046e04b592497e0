' Rejoins the command-line arguments with single spaces into ArgFileName, so a path split at
' spaces is rebuilt.
Imports System.Environment
Module ModPrinterMain
    Public ArgFileName As String = ""
    Sub ModMain(ByVal Args As String())
        If Args.Length <> 0 Then
            ' GetCommandLineArgs includes the program name, so this bound ends at Args's last
            ' index.
            For i As Integer = 0 To System.Environment.GetCommandLineArgs().GetUpperBound(0) - 1
                ArgFileName += Args(i) & " "
            Next
            ArgFileName = Mid(ArgFileName, 1, ArgFileName.Length - 1)
        End If
    End Sub
End Module
