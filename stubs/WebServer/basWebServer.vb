' Stands in for the vendor's web servers: the update check (services/uploadversion.asp), online
' activation (services/activate.asp) and deactivation (services/deactivate.asp). Listens on
' 127.0.0.1 and answers the proxy-style requests (absolute URL in the request line) sent when
' http_proxy points here. The licence server part always refuses.
' Start: mono WebServer.exe <port> [<data file>] (port 0 picks a free one; the data file is
' versions.txt beside the program unless given). Prints "Listening on 127.0.0.1:<port>" when ready.
Public Module basWebServer

    Sub Main(ByVal args() As String)
        Dim listener As TcpListener = StartServer(CInt(args(0)), If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "versions.txt")))
        Console.WriteLine("Listening on " & listener.LocalEndpoint.ToString)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Answers requests on a background thread until the returned listener is stopped.
    ''' </summary>
    Public Function StartServer(ByVal intPort As Integer, ByVal strDataFile As String) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, intPort)
        listener.Start()
        Dim thrServe As New Threading.Thread(Sub() Serve(listener, strDataFile))
        thrServe.IsBackground = True
        thrServe.Start()
        Return listener
    End Function

    Private Sub Serve(ByVal listener As TcpListener, ByVal strDataFile As String)
        Do
            Dim client As TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As Exception ' the listener was stopped
                Exit Sub
            End Try
            Try
                Answer(client.GetStream(), strDataFile)
            Catch ex As IOException ' the client went away
            End Try
            client.Close()
        Loop
    End Sub

    Private Sub Answer(ByVal stream As NetworkStream, ByVal strDataFile As String)
        Dim reader As New StreamReader(stream, Text.Encoding.ASCII)
        ' "GET http://host/path?query HTTP/1.1", then headers up to an empty line
        Dim strRequest() As String = Split(reader.ReadLine(), " ")
        Do While reader.ReadLine() <> ""
        Loop
        Dim url As New Uri(New Uri("http://127.0.0.1/"), strRequest(1))
        Dim strStatus As String = "200 OK"
        Dim strBody As String
        Select Case LCase(url.AbsolutePath)
            Case "/services/uploadversion.asp"
                strBody = VersionAnswer(strDataFile, Web.HttpUtility.ParseQueryString(url.Query)("program"))
            Case "/services/activate.asp", "/services/deactivate.asp"
                strBody = "Error: the licence server stand-in refuses every request."
            Case Else
                strStatus = "404 Not Found"
                strBody = "Not Found"
        End Select
        Dim bytBody() As Byte = Text.Encoding.UTF8.GetBytes(strBody)
        Dim bytHead() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & strStatus & vbCrLf & _
            "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & bytBody.Length & vbCrLf & _
            "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(bytHead, 0, bytHead.Length)
        stream.Write(bytBody, 0, bytBody.Length)
    End Sub

    ''' <summary>
    ''' The newest version of the program from the data file (a line of program, version, download
    ''' address and message split by tabs), in the tags clsAutoUpdate reads; "a" stands between the
    ''' version's numbers. An unknown program gets an empty SOFTWARELIST.
    ''' </summary>
    Private Function VersionAnswer(ByVal strDataFile As String, ByVal strProgram As String) As String
        For Each strLine As String In File.ReadAllLines(strDataFile)
            Dim strField() As String = Split(strLine, vbTab)
            If UBound(strField) = 3 AndAlso StrComp(strField(0), strProgram, CompareMethod.Text) = 0 Then
                Return "<SOFTWARELIST><FREEVERSION>" & Replace(strField(1), ".", "a") & "</FREEVERSION><FREEDOWNLOAD>" & _
                    strField(2) & "</FREEDOWNLOAD><MSG>" & strField(3) & "</MSG></SOFTWARELIST>"
            End If
        Next
        Return "<SOFTWARELIST></SOFTWARELIST>"
    End Function

End Module
