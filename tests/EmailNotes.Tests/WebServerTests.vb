' Tests of the stand-in for the vendor's web servers (stubs/WebServer) through the add-in's own
' requests. Each test starts the stand-in on a free port and points the proxy at it; the proxy is
' left pointing there after the stand-in stops, so no later request reaches the real addresses.
Public Class WebServerTests
    Implements IDisposable

    Private ReadOnly m_strDataFile As String = IO.Path.GetTempFileName()
    Private ReadOnly m_listener As Net.Sockets.TcpListener

    Public Sub New()
        m_listener = WebServer.basWebServer.StartServer(0, m_strDataFile)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://" & m_listener.LocalEndpoint.ToString)
        g_AppTitle = "EmailNotes"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_listener.Stop()
        IO.File.Delete(m_strDataFile)
    End Sub

    Private Function UpdateAvailableFor(ByVal strDataVersion As String) As String
        IO.File.WriteAllText(m_strDataFile, "EmailNotes" & vbTab & strDataVersion & vbTab & "http://www.solrotro.example/download" & vbTab & "New in " & strDataVersion)
        UpdateAvailableFor = New clsAutoUpdate().UpdateAvailable()
    End Function

    <Fact>
    Public Sub UpdateAvailableGivesTheNewerVersion()
        Dim strNewer As String = App_Major() & "." & App_Minor() & "." & (CInt(App_Revision()) + 1)
        Assert.Equal(strNewer, UpdateAvailableFor(strNewer))
    End Sub

    <Fact>
    Public Sub UpdateAvailableGivesNothingForTheSameVersion()
        Assert.Equal("", UpdateAvailableFor(App_Major() & "." & App_Minor() & "." & App_Revision()))
    End Sub

    <Fact>
    Public Sub InternetActivateIsRefusedAndLeavesDemo()
        LicenseLoad()
        Assert.Equal("DEMO", clsArmCopy.LicenseType)
        Assert.False(InternetActivate(True, New frmActivate))
        Assert.Equal("DEMO", clsArmCopy.LicenseType)
        ' The request InternetActivate sends for a licence awaiting activation is refused as well.
        Dim strResult As String = zOpenURL("http://203.0.113.10/services/activate.asp?Name=Test&Hardware=" & _
            clsArmCopy.HardwareFingerPrint & "&UnlockCode=Test")
        Assert.StartsWith("Error: ", strResult)
    End Sub

End Class
