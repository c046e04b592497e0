''' <summary>
''' A web browser program that can show a quiz page. LaunchPattern is the command line with two
''' placeholders: "exe" for the browser program and "location" for the page, e.g. exe -url "location".
''' </summary>
Public Class Browser

    Private m_ExePath As String

    Public Sub New(ByVal exePath As String)
        m_ExePath = exePath
    End Sub

    Public Property LaunchPattern As String

    Public Sub Launch(ByVal location As String)
        Dim arguments As String

        ' The pattern starts with "exe"; the rest of it is the argument line. A doubled quote counts
        ' as one, so exe ""location"" passes the page quoted once, like exe "location".
        arguments = Trim(Mid(LaunchPattern, 4))
        arguments = Replace(arguments, """""", """")
        ' Paths are built with "\"; a browser on a system whose separator is "/" takes them so.
        If IO.Path.DirectorySeparatorChar = "/"c Then location = Replace(location, "\", "/")
        arguments = Replace(arguments, "location", location)
        Process.Start(m_ExePath, arguments)
    End Sub

End Class
