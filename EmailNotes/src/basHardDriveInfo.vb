Option Compare Text
Option Explicit On
Option Strict Off

Module basHardDriveInfo

    Private Const CSIDL_FLAG_MASK As Integer = &HFF00 ' mask for all CSIDL flags
    Private Const SHGFP_TYPE_CURRENT As Long = &H0  ' current value for user, verify it exists
    Private Const SHGFP_TYPE_DEFAULT As Integer = &H1  ' default value, may not exist
    Private Const S_OK As Integer = &H0
    Private Const S_FALSE As Integer = &H1

    Private Const E_INVALIDARG As Integer = &H80070057

    Private Const CSIDL_SYSTEM As Long = &H25  ' GetSystemDirectory()
    Private Const CSIDL_WINDOWS As Long = &H24  ' GetWindowsDirectory()
    Public Const CSIDL_MYDOCUMENTS As Integer = &H5
    Private Const MAX_PATH As Integer = 260

    Private Declare Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPath" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' Any result other than S_OK, whether S_FALSE, E_INVALIDARG or another HRESULT, gives an empty
    ''' string, so callers must handle "".
    ''' </summary>
    Private Function GetWINDOWSFolderPath() As String
        Dim sPath As String
        Dim lngNum As Long
        Dim lngResult As Long
        Dim csidl As Long

        csidl = CSIDL_WINDOWS
        ' The buffer holds MAX_PATH (260) characters, the most that SHGetFolderPath writes.
        Dim path As New System.Text.StringBuilder(MAX_PATH)
        ' No owner window and no token mean the current user; flag 0 is SHGFP_TYPE_CURRENT.
        lngResult = SHGetFolderPath(Nothing, CSIDL_WINDOWS, Nothing, 0, path)
        lngNum = lngResult
        Select Case lngNum
            Case S_OK
                sPath = path.ToString  'Return the path
            Case S_FALSE
                sPath = ""
            Case E_INVALIDARG
                sPath = ""
            Case Else
                sPath = ""
        End Select
        Return sPath
    End Function

    Public Function GETPrimaryDriveLetter() As String
        Dim sWinFolderPath As String
        'This function will get the drive where the user has installed
        'Win2000, WinXP .. (Primary Drive)
        sWinFolderPath = GetWINDOWSFolderPath()
        If Not sWinFolderPath = "" Then
            ' Keeps only the root, so "C:\Windows" gives "C:\".
            GETPrimaryDriveLetter = Left(sWinFolderPath, 3)
        Else
            'Expecting drive_letter:\ like C:\
            GETPrimaryDriveLetter = "C:\"
        End If
    End Function

End Module
