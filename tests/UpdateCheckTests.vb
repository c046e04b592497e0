Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The update check from a real ping of this machine on: p_PingCompleted reads the update file from
''' the address the code names, here answered by a local server that WebClient reaches as its web
''' proxy, and compares the version in it with the program's. No dialog is shown: with
''' ShowUpdateMessage off, the code's own FeedBack = False marks the "update available" decision.
''' </summary>
Public Class UpdateCheckTests

    Private Shared RequestLine As String

    ''' <summary>True when the check decided to offer the update. Nothing = no server answers.</summary>
    Private Shared Function UpdateOffered(ByVal UpdateFile As String) As Boolean
        Dim server As New TcpListener(IPAddress.Loopback, 0)
        server.Start()
        Dim port As Integer = CType(server.LocalEndpoint, IPEndPoint).Port
        RequestLine = Nothing
        If UpdateFile Is Nothing Then
            server.Stop()
        Else
            Dim serve As New Thread(Sub()
                                        Using client As TcpClient = server.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                                            Dim reader As New StreamReader(stream)
                                            RequestLine = reader.ReadLine()
                                            Do While reader.ReadLine() <> "" : Loop
                                            Dim answer() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & UpdateFile.Length & vbCrLf & vbCrLf & UpdateFile)
                                            stream.Write(answer, 0, answer.Length)
                                        End Using
                                    End Sub)
            serve.IsBackground = True
            serve.Start()
        End If

        ' Sent from a fresh thread, so the reply comes on a pool thread and not through a form's queue.
        Dim pinged As PingCompletedEventArgs = Nothing
        Dim done As New ManualResetEvent(False)
        Dim p As New Ping
        AddHandler p.PingCompleted, Sub(s, e)
                                        pinged = e
                                        done.Set()
                                    End Sub
        Dim sender As New Thread(Sub() p.SendAsync("127.0.0.1", 5000, Nothing))
        sender.Start()
        Assert.True(done.WaitOne(10000))

        Dim oldProxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        Global.MC_Exam_Maker_Suite.My.MySettings.Default.ShowUpdateMessage = False
        FeedBack = True
        Dim main As New MultipleChoiceQuizMaker
        Try
            main.p_PingCompleted(p, pinged)
            Assert.True(main.hostReachableCheckBox.Checked)
        Finally
            WebRequest.DefaultWebProxy = oldProxy
            server.Stop()
            main.Dispose()
        End Try
        Return FeedBack = False
    End Function

    Private Shared Function Running() As Version
        Return Global.MC_Exam_Maker_Suite.My.MyProject.Application.Info.Version
    End Function

    <Fact>
    Public Sub NewerVersionOnTheUpdateHostLeadsToTheMessage()
        Assert.True(UpdateOffered("MC Exam Maker|update|" & New Version(Running.Major + 1, 0).ToString))
        Assert.Equal("GET http://www.quizvendor.example/update/mcexamupdate.dat HTTP/1.1", RequestLine)
    End Sub

    <Fact>
    Public Sub SameVersionOrNoAnswerFromTheUpdateHostStaysSilent()
        ' Written with four parts ("2.0.0.0"): compared as text, it would sort above "2.0.0".
        Assert.False(UpdateOffered("MC Exam Maker|update|" & Running.ToString))
        Assert.False(UpdateOffered(Nothing))
    End Sub
End Class
