' Tests of the stand-in for the Windows DLL functions (stubs/win32) through the add-in's and
' CyteLor's own Declares.
Public Class Win32Tests

    <Fact>
    Public Sub CreateTempFoldersMakesAWritableFolder()
        Dim strFolder As String = basGlobals.CreateTempFolders()
        Assert.NotEqual("", strFolder)
        Assert.True(IO.Directory.Exists(strFolder))
        IO.File.WriteAllText(strFolder & "\Win32Tests.txt", "written")
        Assert.Equal("written", IO.File.ReadAllText(strFolder & "\Win32Tests.txt"))
        IO.File.Delete(strFolder & "\Win32Tests.txt")
    End Sub

    <Fact>
    Public Sub HardwareFingerPrintIsTheSameTwice()
        Dim objCopyProtect As New CyteLor.CopyProtect
        Dim strFingerPrint As String = objCopyProtect.HardwareFingerPrint()
        Assert.NotEqual("", strFingerPrint)
        Assert.Equal(strFingerPrint, objCopyProtect.HardwareFingerPrint())
    End Sub

End Class
