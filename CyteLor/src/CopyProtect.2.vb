Option Explicit On
Imports System.IO

Public Class CopyProtect

    ' Application protection / copy prevention.
    ' Stores the installation and last-use dates in the Registry, checks the length
    ' of the demo period and validates license keys (single user, site, worldwide,
    ' single user not yet activated) against the user name.

#Region "Members"

    Private law_SerialNumber As Double
    Private gLaw As String
    Private law_GenWord As String

    Public strAppTitle As String
    Private mVersionKeyWorksIn As String = ""
    Private mGenWord As String = ""
    Private mGenNumber As Double

    'User registration variables
    Private mUserKey As String = ""                'user key giving licensing information
    Private mRegistered As Boolean = False       'user registration status
    Private mUserName As String = ""               'the name of the person registering the software
    Private mInstallDate As Object        'date of installation of application
    Private mLastUse As Object            'date when last run
    Private mInitialized As Boolean = False      'if application has been initialised

    Private mVersion As Object            'the version of the software in use on the current machine
    Private mLicenseType As String = ""    'the type of license as decoded using the Key


    Private Const gExpKeys = "011x5672571"     'licensing keys that have expired are saved in REGISTRY
    Private Const gInstall = "0x9412133"       'if no REGISTRY entry is found, this key is made to the
    'REGISTRY to record INSTALLATION date of current version
    Private Const gLastUse = "0x3112315"       'this key records the most recently accessed date by the programme
    Const blnAllowSilentInstall = True        'will search for ini file on startup to automatically register


    Public ApplicationName As String = ""        'required
    Public ApplicationSection As String = ""     'required (appname_encrypted)
    Public DemoPeriod As Integer = 0            'required
    Public VersionExtraDays As Integer = 0      'optional (length of extra days to run on each new version of app)
    Public VersionNo As String = ""              'required (currently 1.0)

    Private mvarActivationCode As String = "" 'local copy

#End Region


    Private Declare Function GetVolumeInformation Lib "Kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As System.Text.StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, ByVal nFileSystemNameSize As Integer) As Boolean
    Public Property ActivationCode() As String
        Get
            ActivationCode = mvarActivationCode
        End Get
        Set(ByVal Value As String)
            mvarActivationCode = Value
        End Set
    End Property

    Private Function EncryptDate(ByVal dtmdate As Date) As Long

        'will turn a date into a long for saving in Registry
        Dim intEncVal As Integer
        Dim dblDate As Double

        On Error GoTo EncryptDate_Error
        intEncVal = 3897

        dblDate = CDbl(FormatNumber(dtmdate.ToOADate(), 0)) * intEncVal

        EncryptDate = CLng(dblDate)

        If Err.Number <> 0 Then
            MsgBox("Error in encrypting information. Please contact support.", MsgBoxStyle.Critical, strAppTitle)
        End If

        Exit Function

EncryptDate_Error:

        If Err.Number <> 0 Then
            MsgBox("Error in encrypting information. Please contact support.", MsgBoxStyle.Critical, strAppTitle)
        End If

    End Function

    Private Function DecryptDate(ByVal strdate As String) As Date

        Dim dblEncVal As Double
        On Error GoTo DecryptDate_Error
        dblEncVal = 3897

        'convert from string to Date
        If strdate <> "" Or strdate <> Nothing Then DecryptDate = Date.FromOADate(CDbl(FormatNumber(strdate, 0)) / dblEncVal)

        If Err.Number <> 0 Then
            MsgBox("Error in decrypting information. Please contact support.", MsgBoxStyle.Critical, strAppTitle)
        End If

        Exit Function
DecryptDate_Error:

        If Err.Number <> 0 Then
            MsgBox("Error in decrypting information. Please contact support.", MsgBoxStyle.Critical, strAppTitle)
        End If

    End Function

    Private Sub getkey(ByVal strKey As Object)

        Dim intstrRnd As Integer, LoopCount As Integer, intstrLen As Integer
        Dim strDecLoops As Long, intLetterASCII As Integer
        Dim dblThrowAway As Single

        For intstrRnd = 1 To Len(strKey)
            intLetterASCII = AscW(Mid(CStr(strKey), intstrRnd, 1))
            strDecLoops = intstrRnd * intLetterASCII
            For LoopCount = 1 To strDecLoops
                dblThrowAway = Rnd()
            Next
        Next
    End Sub

    Public Property VersionKeyWorksIn() As String
        Get
            VersionKeyWorksIn = mVersionKeyWorksIn
        End Get
        Set(ByVal Value As String)
            mVersionKeyWorksIn = Value
        End Set
    End Property

    Public Property GenWord() As String
        Get
            GenWord = mGenWord
        End Get
        Set(ByVal Value As String)
            mGenWord = Value
        End Set
    End Property
    Public Property LawGenWord() As String
        Get
            LawGenWord = law_GenWord
        End Get
        Set(ByVal Value As String)
            law_GenWord = Value
        End Set
    End Property

    Public Property LawName() As String
        Get
            LawName = gLaw
        End Get
        Set(ByVal Value As String)
            gLaw = Value
        End Set
    End Property

    Public Property LawSerialNumber() As Double
        Get
            LawSerialNumber = law_SerialNumber
        End Get
        Set(ByVal Value As Double)
            law_SerialNumber = Value
        End Set
    End Property

    Public Property GenNumber() As Double
        Get
            GenNumber = mGenNumber
        End Get
        Set(ByVal Value As Double)
            mGenNumber = Value
        End Set
    End Property

    Public Sub Load()

        Dim dateInstall As Date, dateLastUse As Date, dateExtendTo As Date
        Dim vbshouldbeTHISLICENSE As String
        Dim law_UserSerial_AsLong As Double

        Dim oCopyProtect As Object  'clsActivation
        oCopyProtect = CreateObject("EmailNotes.clsActivation")

        If mInitialized = True Then Exit Sub
        If mGenNumber = law_SerialNumber Then law_UserSerial_AsLong = law_SerialNumber

        dateInstall = DecryptDate(GetSetting(ApplicationName, ApplicationSection, gInstall, ""))
        dateLastUse = DecryptDate(GetSetting(ApplicationName, ApplicationSection, gLastUse, ""))

        mUserName = GetSetting(ApplicationName, ApplicationSection, "UserName", "")
        mUserKey = GetSetting(ApplicationName, ApplicationSection, "UserKey", "")
        mvarActivationCode = GetSetting(ApplicationName, ApplicationSection, "ActivateCode", "")

        mLicenseType = oCopyProtect.UserKeyCheck(mUserName, mUserKey)

        If law_UserSerial_AsLong <> 0 And law_UserSerial_AsLong = law_SerialNumber Then
            If mVersionKeyWorksIn <> gLaw Then
                mLicenseType = "DEMO"
                mGenNumber = law_SerialNumber
                mGenWord = law_GenWord
            End If
        End If

        Select Case mLicenseType
            Case "SINGLE USER LICENSE", "SITE LICENSE", "WORLDWIDE LICENSE"
                mRegistered = True

            Case "SINGLE USER - NOT ACTIVATED"
                'check the activation code against the hardware fingerprint
                vbshouldbeTHISLICENSE = oCopyProtect.UserKeyCheck(HardwareFingerPrint(), mvarActivationCode)
                If vbshouldbeTHISLICENSE = "SINGLE USER" Then
                    mRegistered = True
                    mLicenseType = vbshouldbeTHISLICENSE
                Else
                    mRegistered = True
                End If
            Case Else
                mRegistered = False
        End Select

        If dateInstall = Nothing Or dateLastUse = Nothing Then
            'no dates recorded yet: record today as installation and last use date
            dateInstall = Today()
            dateLastUse = Today()
            SaveSetting(ApplicationName, ApplicationSection, gInstall, CStr(EncryptDate(Today)))
            SaveSetting(ApplicationName, ApplicationSection, gLastUse, CStr(EncryptDate(Today)))
        End If

        If CompareDateTime(Today(), dateInstall) Then
            ' Save today's date as the INSTALLATION date.
            SaveSetting(ApplicationName, ApplicationSection, gInstall, CStr(EncryptDate(Today)))
            dateInstall = Today()
        End If

        If CompareDateTime(dateLastUse, Today()) Then
            ' Save today's date as the LAST USE date.
            SaveSetting(ApplicationName, ApplicationSection, gLastUse, CStr(EncryptDate(Today)))
            dateLastUse = Today()
        End If

        mInstallDate = dateInstall
        mLastUse = dateLastUse
        mInitialized = True  'so we only look for these  keys once

        'Here is where we test if the version has been changed.
        If mRegistered = False AndAlso (Expired() Or DaysLeft() < 5) Then
            If VersionNo <> "" And VersionExtraDays <> 0 Then

                mVersion = GetSetting(ApplicationName, ApplicationSection, "Version", "")
                If mVersion = "" Then
                    mVersion = 0
                End If

                If oCopyProtect.IsVersionGreater(mVersion) Then
                    'New dateInstall must be so many days before today's date 
                    'e.g. DemoPeriod + VersionExtraDays
                    dateExtendTo = DateAdd("d", -DemoPeriod, Today())
                    dateExtendTo = DateAdd("d", VersionExtraDays, dateExtendTo)
                    dateInstall = dateExtendTo
                    SaveSetting(ApplicationName, ApplicationSection, gInstall, CStr(EncryptDate(dateExtendTo)))
                    SaveSetting(ApplicationName, ApplicationSection, gLastUse, CStr(EncryptDate(Today())))
                    mLastUse = CDate(Today())
                    mInstallDate = dateInstall
                    MsgBox(strAppTitle & " was previously installed on this computer." & vbCrLf & vbCrLf & _
                                "We have extended your trial period so that you can test " & _
                                 strAppTitle & " for an additional " & VersionExtraDays & " days.", _
                                 MsgBoxStyle.Information, "Extra Demo Days - " + strAppTitle)
                End If
            End If
        End If

        'update version
        mVersion = GetSetting(ApplicationName, ApplicationSection, "Version", "")

        If mVersion = "" Or oCopyProtect.IsVersionGreater(mVersion) Then SaveSetting(ApplicationName, ApplicationSection, "Version", VersionNo)

        If mRegistered = False Then SilentRegister()
        oCopyProtect = Nothing
        Exit Sub

    End Sub

    Public Function Expired() As Boolean

        If mInitialized = False Then
            Exit Function
        End If
        If mLastUse.Subtract(mInstallDate).Days > DemoPeriod Then
            Expired = True
        Else
            Expired = False
        End If

    End Function

    Public Function InstallKey(ByVal strUserName As String, ByVal KeyIn As String) As Boolean

        Dim oCopyProtect As Object    ' clsActivation
        oCopyProtect = CreateObject("EmailNotes.clsActivation")

        If mInitialized = False Then Exit Function

        If IsExpiredKey(KeyIn) Then
            InstallKey = True
            Exit Function
        End If

        mLicenseType = oCopyProtect.UserKeyCheck(strUserName, KeyIn)
        If KeyIn = "" Then
            InstallKey = False
            Exit Function
        End If

        Select Case mLicenseType
            Case "SINGLE USER LICENSE", "SITE LICENSE", "WORLDWIDE LICENSE"
                mUserName = strUserName
                SaveSetting(ApplicationName, ApplicationSection, "UserName", mUserName)
                mUserKey = KeyIn
                SaveSetting(ApplicationName, ApplicationSection, "UserKey", mUserKey)
                mRegistered = True
                InstallKey = True
            Case "SINGLE USER - NOT ACTIVATED"
                mUserName = strUserName
                SaveSetting(ApplicationName, ApplicationSection, "UserName", mUserName)
                mUserKey = KeyIn
                SaveSetting(ApplicationName, ApplicationSection, "UserKey", mUserKey)
                mRegistered = True
                InstallKey = True
            Case "SINGLE USER"
                SaveSetting(ApplicationName, ApplicationSection, "ActivateCode", KeyIn)
                mRegistered = True
                InstallKey = True
            Case Else
                InstallKey = False
        End Select
        oCopyProtect = Nothing

    End Function

    Public Property UserName() As String
        Get
            UserName = mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property

    Public Property UserKey() As String
        Get
            UserKey = mUserKey
        End Get
        Set(ByVal Value As String)
            mUserKey = Value
        End Set
    End Property

    Public Function DaysRun() As Long

        'How many days used in Demo 
        DaysRun = mLastUse.Subtract(mInstallDate).Days

    End Function

    Public Property LicenseType() As String
        Get
            LicenseType = mLicenseType
        End Get
        Set(ByVal Value As String)
            mLicenseType = Value
        End Set
    End Property

    Public Function CheckLicense(ByVal strGenWord As String, ByVal dblGenNumber As Double, ByVal strUserName As String, ByVal KeyIn As String) As String

        ' Determines the license type by comparing the key entered with the keys
        ' generated from the user name for each license type.

        Const CONST_MAX_LICENSED_USERS = 250
        Dim ActualString As String, fakekey As String

        If strUserName = "" Then
            CheckLicense = "DEMO"
            Exit Function
        End If
        ' Single Name at Company
        ActualString = encrypt(strGenWord, strUserName, dblGenNumber, False)
        If ActualString = "" Then Exit Function
        If ActualString = KeyIn Then
            CheckLicense = "SINGLE USER LICENSE"
            Exit Function
        End If

        ' Site License
        ActualString = encrypt(strGenWord, strUserName, dblGenNumber * 2, False)
        If ActualString = "" Then
            Exit Function
        End If

        If ActualString = KeyIn Then
            CheckLicense = "SITE LICENSE"
            Exit Function
        End If
        ' Global License
        ActualString = encrypt(strGenWord, strUserName, dblGenNumber * 3, False)
        If ActualString = "" Then
            Exit Function
        End If
        If ActualString = KeyIn Then
            CheckLicense = "WORLDWIDE LICENSE"
            Exit Function
        End If

        ' Activation code: user name combined with the user key
        ActualString = encrypt(strGenWord, strUserName & mUserKey, dblGenNumber * 5, False)
        If ActualString = "" Then Exit Function  '"Invalid Key"
        If ActualString = KeyIn Then
            CheckLicense = "SINGLE USER"
            Exit Function
        End If

        '"SINGLE USER - NOT ACTIVATED"
        ActualString = encrypt(strGenWord, strUserName, dblGenNumber * 4, False)
        If ActualString = "" Then Exit Function
        If ActualString = KeyIn Then
            CheckLicense = "SINGLE USER - NOT ACTIVATED"
            Exit Function
        End If

        Dim lngLoop As Integer
        'Single User at Multiple Locations
        For lngLoop = 1 To CONST_MAX_LICENSED_USERS
            fakekey = encrypt(strGenWord, strUserName & " " & CStr(lngLoop), dblGenNumber * 4, False)
            If fakekey = "" Then Exit Function
            If fakekey = KeyIn Then
                CheckLicense = "SINGLE USER - NOT ACTIVATED"
                Exit Function
            End If
        Next lngLoop

        CheckLicense = "DEMO"

    End Function

    Public Function HardwareFingerPrint() As String

        'NOTE THE HARDDRIVE STUFF WILL REPORT A LOADED, NON-BOOT CD DRIVE NUMBER AS A
        'SEPARATE HARDDRIVE SERIAL NO.
        HardwareFingerPrint = GetHardDriveSerial()

    End Function

    Public Function DaysLeft() As Long

        DaysLeft = DemoPeriod - DaysRun()

    End Function

    Public Sub ExpireCurrentKey()

        Dim strGets As String

        'look for the list of previously expired keys; separate the keys with a semicolon
        strGets = GetSetting(ApplicationName, ApplicationSection, gExpKeys, "")
        If strGets <> "" Then
            strGets = strGets & ";"
        End If
        strGets = strGets & mUserKey
        SaveSetting(ApplicationName, ApplicationSection, gExpKeys, strGets)
        RestoreDefaultKey()

    End Sub

    Public Function UninstallKey()

        UninstallKey = Left(encrypt(mGenWord, mUserKey, mGenNumber * 15, False), 8)

    End Function

    Public Function RestoreDefaultKey()

        mUserName = ""
        SaveSetting(ApplicationName, ApplicationSection, "UserName", mUserName)
        mUserKey = ""
        SaveSetting(ApplicationName, ApplicationSection, "UserKey", mUserKey)

        'Activated code
        mvarActivationCode = ""
        SaveSetting(ApplicationName, ApplicationSection, "ActivateCode", mUserKey)

        mRegistered = False
        mLicenseType = ""

    End Function

    Private Function IsExpiredKey(ByVal strKeyIn) As Boolean

        Dim strGets As String
        ' Keep track of expired keys / license attempts

        strGets = GetSetting(ApplicationName, ApplicationSection, gExpKeys, "")

        If InStr(1, strGets, strKeyIn, CompareMethod.Text) = 0 Then
            IsExpiredKey = False
        Else
            IsExpiredKey = True
        End If

    End Function

    Private Function GetSerialNumber(ByVal strDrive As String) As Long

        ' strDrive is the drive letter followed by a colon, e.g. "c:"
        ' If the drive is a network drive mapped to a drive letter, this
        '    won't work since the user's mapped drive letters may not be
        '    the same as those of the developer used to create the key
        Dim svcn, snamebuf As System.Text.StringBuilder
        Dim smcl, sflag As Integer
        Dim L As Long, bFlag As Long
        Dim bTrue As Boolean

        svcn = New System.Text.StringBuilder(256)
        snamebuf = New System.Text.StringBuilder(256)

        bTrue = GetVolumeInformation(strDrive, svcn, svcn.Capacity, L, smcl, sflag, snamebuf, snamebuf.Capacity)

        GetSerialNumber = L
        bFlag = bTrue

    End Function

    Public Function ActivateCode() As String

        ActivateCode = GetSetting(ApplicationName, ApplicationSection, "ActivateCode", "")

    End Function

    Private Function CleanDashes(ByVal strIn As String) As String

        Dim strOneChar As String, strWithoutDashes As String, length As Integer, ctr As Integer

        Const SPACE As String = " "

        strWithoutDashes = ""
        For ctr = 1 To Len(strIn)
            strOneChar = Mid(strIn, ctr, 1)
            If (strOneChar <> SPACE) And (strOneChar <> "-") Then
                strWithoutDashes = strWithoutDashes & strOneChar
            End If
        Next ctr

        CleanDashes = strWithoutDashes

    End Function

    Public Function App_Path() As String
        Dim strAppPath As String
        strAppPath = AppDomain.CurrentDomain.BaseDirectory
        Return strAppPath
    End Function

    Private Sub SilentRegister()

        Dim intLastEqual As Integer, intLastComma As Integer

        Dim strInstallFile As String = App_Path() & "\" & strAppTitle & ".ini"

        Dim strEntireFile As String = ReadFile(strInstallFile)

        If strEntireFile = "" Then Exit Sub

        'it's done this way so that our lines can be different widths
        intLastEqual = InStr(1, strEntireFile, "=")
        intLastComma = InStr(intLastEqual, strEntireFile, ",")

        Dim strUserName As String = Trim(Mid(strEntireFile, intLastEqual + 1, intLastComma - intLastEqual - 1))
        Dim strUserKey As String = Trim(Mid(strEntireFile, intLastComma + 1, Len(strEntireFile) - intLastComma))

        If strUserName = "" Then Exit Sub
        If strUserKey = "" Then Exit Sub

        If InstallKey(strUserName, strUserKey) = True AndAlso IsRegistered() = True Then
            SaveSetting(ApplicationName, ApplicationSection, "UnRegisterKey", "")
            SaveSetting(ApplicationName, ApplicationSection, "UnlockCode", UserKey)
            EmptyLicense(strInstallFile)
        End If

    End Sub

    Private Function ReadFile(ByVal filename As String) As String
        If File.Exists(filename) Then
            Return File.ReadAllText(filename)
        End If

        Return ""
    End Function

    Private Sub EmptyLicense(ByVal filename As String)

        If File.Exists(filename) Then File.WriteAllText(filename, "")

    End Sub

    Public Function GetHardDriveSerial() As String

        'Builds the hardware fingerprint from the serial number of the primary drive

        Dim oCopyProtect As Object      'clsActivation

        Dim intAppLen, intMainLen, intSerLen As Integer
        Dim strEncrypted, strPrimaryKey As String

        oCopyProtect = CreateObject("EmailNotes.clsActivation")

        Dim StrSerialnumber As String = CStr(GetSerialNumber(oCopyProtect.GETPrimaryDrive))

        StrSerialnumber = UCase(CleanDashes(StrSerialnumber))
        StrSerialnumber = Left(StrSerialnumber, 4)
        Dim intstrRnd As Integer
        Dim strTest As String
        Dim stlEncrypted As String = ""

        strEncrypted = encrypt(StrSerialnumber, mGenWord, mGenNumber, False)
        For intstrRnd = 1 To 4
            stlEncrypted = stlEncrypted + Mid(StrSerialnumber, intstrRnd, 1)
            stlEncrypted = stlEncrypted + Mid(strEncrypted, intstrRnd, 1)
        Next intstrRnd
        If Len(stlEncrypted) < 8 Then
            stlEncrypted = MkeHFngPrt8Digits(stlEncrypted)
        End If
        GetHardDriveSerial = UCase(stlEncrypted)
        oCopyProtect = Nothing

    End Function

    Private Function MkeHFngPrt8Digits(ByVal strKey As String) As String

        If Len(strKey) < 8 Then
            MkeHFngPrt8Digits = MkeHFngPrt8Digits(strKey & "0")
        Else
            MkeHFngPrt8Digits = strKey
        End If

    End Function

    Public Sub New()

    End Sub

End Class
