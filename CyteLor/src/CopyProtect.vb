''' <summary>
''' Tracks an application's trial period and license state, keeping the install date, last-use date,
''' user name, key and activation code in the per-user settings store under ApplicationName and
''' ApplicationSection. Load must run first. It reads those values, has a late-bound activation
''' object classify the stored key, and repairs missing or out-of-order dates. It may also extend an
''' expiring trial for a newer version, then sets the flag that IsRegistered, Expired and InstallKey
''' check. InstallKey, SilentRegister and RestoreDefaultKey later change the stored key, while
''' encrypt builds the repeatable strings compared by CheckLicense, UninstallKey and the hardware
''' fingerprint.
''' </summary>
Public Class CopyProtect

    Public strAppTitle As String
    ''' <summary>
    ''' Compared with mGenNumber in Load; when both are equal and non-zero, a VersionKeyWorksIn
    ''' different from gLaw forces the license type to DEMO.
    ''' </summary>
    Private law_SerialNumber As Double
    Private gLaw As String
    Private law_GenWord As String
    Private mVersionKeyWorksIn As String = ""


    Private mGenWord As String = ""
    Private mGenNumber As Double
    Private mUserKey As String = ""
    Private mRegistered As Boolean = False
    Private mUserName As String = ""
    ''' <summary>
    ''' Hold Date values once Load has run; they are Object, so Expired and DaysRun call Subtract
    ''' late-bound, and before Load they are Nothing.
    ''' </summary>
    Private mInstallDate As Object
    Private mLastUse As Object
    ''' <summary>
    ''' Set by Load; IsRegistered, Expired and InstallKey return False until it is True, and a
    ''' second Load call does nothing.
    ''' </summary>
    Private mInitialized As Boolean = False
    Private mVersion As Object
    Private mLicenseType As String = ""

    ''' <summary>
    ''' Names of the setting values holding the expired-key list, the encoded install date and the
    ''' encoded last-use date.
    ''' </summary>
    Private Const gExpKeys = "011x5672571"
    Private Const gInstall = "0x9412133"
    Private Const gLastUse = "0x3112315"

    ' For Outlook - only tis one to be true
    ' For word, just needs to false
    Private Const blnAllowSilentInstall = True

    Public ApplicationName As String = ""
    Public ApplicationSection As String = ""
    ''' <summary>
    ''' Trial length in days; Expired compares elapsed days with it and DaysLeft subtracts elapsed
    ''' days from it.
    ''' </summary>
    Public DemoPeriod As Integer = 0
    ''' <summary>
    ''' Days granted when Load restarts an expiring trial for a newer version; zero turns that
    ''' extension off.
    ''' </summary>
    Public VersionExtraDays As Integer = 0

    ''' <summary>
    ''' Written to the Version setting by Load; the trial extension also needs it to be non-empty.
    ''' </summary>
    Public VersionNo As String = ""

    ''' <summary>
    ''' Loaded from the ActivateCode setting in Load and sent with the hardware fingerprint to the
    ''' activation check.
    ''' </summary>
    Private mvarActivationCode As String = ""
    'Public system variable in this class to hold information for the public
    '  property IDName.  Shared variables in property procedures  must be
    '  declared with the Static keyword.
    Public Property ActivationCode() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.ActivationCode
            ActivationCode = mvarActivationCode
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.ActivationCode = 5
            mvarActivationCode = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Encodes a date as its OLE Automation day serial rounded to zero decimals times 3897, so a
    ''' serial of 45000 is stored as 175365000 and the time of day is lost. On error it shows a
    ''' message and returns 0.
    ''' </summary>
    Private Function EncryptDate(ByVal dtmdate As Date) As Long

        On Error GoTo encrypteddate_error
        Dim intStar As Integer = 3897
        EncryptDate = FormatNumber(dtmdate.ToOADate, 0) * intStar
        Exit Function

encrypteddate_error:
        MsgBox("Error in encrypting information. Please contact support.", MsgBoxStyle.Critical, strAppTitle)
    End Function

    ''' <summary>
    ''' Reverses EncryptDate by dividing by 3897 and converting back from the serial: 175365000 /
    ''' 3897 = 45000. An empty setting leaves the result at the default Date, which Load treats as a
    ''' missing date.
    ''' </summary>
    Private Function DecryptDate(ByVal strdate As String) As Date
        On Error GoTo decrypteddate_error
        Dim intStar As Integer = 3897
        If strdate <> "" Or strdate <> Nothing Then
            DecryptDate = Date.FromOADate(FormatNumber(strdate, 0) / intStar)
        End If
        Exit Function

decrypteddate_error:
        MsgBox("Error in decrypting information. Please contact support.", MsgBoxStyle.Critical, strAppTitle)
    End Function


    ''' <summary>
    ''' Produces a repeatable digit string. Reseeding Rnd with a negative number fixes the sequence,
    ''' getkey advances it by an amount set by the key, and each character is XORed with a fresh
    ''' random byte and appended as its decimal code. The same text, key and seed therefore give the
    ''' same result, which is what CheckLicense and the fingerprint rely on.
    ''' </summary>
    Private Function encrypt(ByVal strInputFile As String, _
       ByVal strKey As String, ByVal dblRndReseed As Double, _
       ByVal boolMsg As Boolean) As String

        Dim strCurChar As String
        Dim strOutputFile As String
        On Error GoTo ErrHandler

        strCurChar = New String(" ", 1)
        ' Only zero or negative seeds get past here; a positive seed shows a message and returns
        ' Nothing, which callers see as empty. A zero seed does not reseed, because Rnd(0) repeats
        ' the last number generated.
        If dblRndReseed > 0 Then
            MsgBox("The value passed in for dblRndReseed must be " & _
                   "negative.", , "Invalid Parameter")
            Exit Function
        End If

        Rnd(dblRndReseed)

        Dim lngInputFileLen As Long
        Dim lngCnt As Long
        Dim intChar As Integer

        Dim i As Integer

        Dim n As Integer
        ' n is taken before the loop so the rotation keeps the key length; with an empty key and
        ' non-empty input, Left(strKey, -1) raises an error and the handler returns an empty
        ' result.
        n = Len(strKey)
        Call getkey(strKey)
        lngInputFileLen = Len(strInputFile)

        Dim Translated As String

        Dim intRndNum As Integer

        intRndNum = Int(Rnd() * 256)

        For lngCnt = 1 To lngInputFileLen
            ' extract a character from the string that
            ' we wish to encrypt.
            strCurChar = Mid(strInputFile, lngCnt, 1)
            ' calculate a one byte code.
            strCurChar = ChrW(AscW(strCurChar) Xor intRndNum)


            Translated = (Format(AscW(strCurChar), ""))

            strOutputFile = strOutputFile & Translated

            If ((lngCnt Mod 100) = 0) Then
                Dim percentage As Int64
                percentage = (lngCnt / lngInputFileLen) * 100
            End If

            ' Rotates the key right by one character, so 'abc' becomes 'cab', then discards as
            ' many random numbers as the code of the new first character, so the key shapes the
            ' byte used at every position.
            strKey = Right(strKey, 1) & Left(strKey, n - 1)
            Dim r As Object
            Dim Rnd1 As Object
            For r = 1 To AscW(Left(strKey, 1))
                Rnd1 = Rnd()
            Next

            intRndNum = Int(Rnd() * 256)
        Next

        ' Only the first 12 digits are returned, so just the first few input characters matter; a
        ' shorter result is returned whole.
        encrypt = Left(strOutputFile, 12)

ExitFunc:
        Exit Function

ErrHandler:
        ' boolMsg controls only the message; the function still returns Nothing after an error.
        If boolMsg Then
            MsgBox(Err.Description, vbExclamation, _
                   "Error - encrypt - " & strAppTitle)
        End If
        Resume ExitFunc

    End Function


    ''' <summary>
    ''' Advances the shared Rnd sequence without using its values: for each key character it draws
    ''' position times character code numbers, so key 'AB' draws 1*65 + 2*66 = 197 numbers.
    ''' </summary>
    Private Sub getkey(ByVal strKey)
        Dim intZ As Integer

        Dim i As Integer
        Dim intKeyChr As Integer
        Dim lngTotal As Long
        Dim j As Integer
        Dim sngRnd As Single
        For i = 1 To Len(strKey)
            intKeyChr = AscW(Mid(strKey, i, 1))
            lngTotal = i * intKeyChr
            For j = 1 To lngTotal
                sngRnd = Rnd()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns False before Load, otherwise the flag last set by Load, InstallKey or
    ''' RestoreDefaultKey.
    ''' </summary>
    Public Function IsRegistered() As Boolean
        On Error GoTo ErrHandler
        If Not mInitialized Then Exit Function
        IsRegistered = mRegistered
ExitFunc:
        Exit Function
ErrHandler:
        MsgBox("Error number " & Err.Number & ": " & Err.Description, _
               vbInformation, "IsRegistered - " & strAppTitle)
        Resume ExitFunc
    End Function

    Public Property VersionKeyWorksIn() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.VersionKeyWorksIn
            VersionKeyWorksIn = mVersionKeyWorksIn
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.VersionKeyWorksIn = 5
            mVersionKeyWorksIn = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Key text for the fingerprint and UninstallKey encryption; GenNumber is their seed, which
    ''' must be zero or negative for encrypt to produce output.
    ''' </summary>
    Public Property GenWord() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.GenWord
            GenWord = mGenWord
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.GenWord = 5
            mGenWord = vNewValue
        End Set
    End Property

    Public Property LawGenWord() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.LawGenWord
            LawGenWord = law_GenWord
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.LawGenWord = 5
            law_GenWord = vNewValue
        End Set
    End Property

    Public Property LawName() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.LawName
            LawName = gLaw
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.LawName = 5
            gLaw = vNewValue
        End Set
    End Property

    Public Property LawSerialNumber() As Double
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.LawSerialNumber
            LawSerialNumber = law_SerialNumber
        End Get
        Set(ByVal vNewValue As Double)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.LawSerialNumber = 5
            law_SerialNumber = vNewValue
        End Set
    End Property

    Public Property GenNumber() As Double
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.GenNumber
            GenNumber = mGenNumber
        End Get
        Set(ByVal vNewValue As Double)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.GenNumber = 5
            mGenNumber = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Reads all stored license and trial state once per instance and must precede the other
    ''' checks. The order matters: the license type decides registration, and registration decides
    ''' whether the trial may be extended. The date repairs must come before mInitialized and the
    ''' Expired and DaysLeft calls that read those dates.
    ''' </summary>
    Public Sub Load()
        Dim dblSerialNumber As Double
        Dim dtmDefault As Date
        Dim dtmInstallDay As Date
        Dim dtmVersionDay As Date

        Dim objEmailNotes As Object
        objEmailNotes = CreateObject("EmailNotes.clsActivation")
        If mInitialized Then
            Exit Sub
        Else
            ' dblSerialNumber stays 0 unless mGenNumber equals law_SerialNumber, which gates the
            ' DEMO override below.
            If mGenNumber = law_SerialNumber Then
                dblSerialNumber = law_SerialNumber
            End If

            Dim installDay As Date
            Dim lastUseDay As Date

            installDay = DecryptDate(GetSetting(ApplicationName, ApplicationSection, gInstall, ""))
            lastUseDay = DecryptDate(GetSetting(ApplicationName, ApplicationSection, gLastUse, ""))

            Dim strDemoState As String
            Dim strUserName As String


            mUserName = GetSetting(ApplicationName, ApplicationSection, "UserName", "")
            mUserKey = GetSetting(ApplicationName, ApplicationSection, "UserKey", "")

            mvarActivationCode = GetSetting(ApplicationName, ApplicationSection, "ActivateCode", "")

            ' The activation object turns the stored name and key into one of the license type
            ' strings tested below.
            mLicenseType = objEmailNotes.UserKeyCheck(mUserName, mUserKey)

            If dblSerialNumber <> 0 And dblSerialNumber = law_SerialNumber Then
                If mVersionKeyWorksIn <> gLaw Then
                    mLicenseType = "DEMO"
                    mGenNumber = law_SerialNumber
                    mGenWord = law_GenWord
                End If
            End If

            ' Full licenses register outright. A not-activated single-user key is checked again
            ' with the hardware fingerprint and activation code, and a 'SINGLE USER' answer
            ' replaces the license type. Any other value, DEMO included, leaves the copy
            ' unregistered.
            Select Case mLicenseType
                Case "SINGLE USER LICENSE", "SITE LICENSE", "WORLDWIDE LICENSE"
                    mRegistered = True
                Case "SINGLE USER - NOT ACTIVATED"
                    Dim nextStrDemoState As String = objEmailNotes.UserKeyCheck(HardwareFingerPrint, mvarActivationCode)
                    If nextStrDemoState = "SINGLE USER" Then
                        mRegistered = True
                        mLicenseType = nextStrDemoState
                        'Save change
                    Else
                        ' When the fingerprint check does not answer 'SINGLE USER', the copy still
                        ' counts as registered and keeps the not-activated license type.
                        mRegistered = True
                    End If
                Case Else
                    mRegistered = False
            End Select

            ' A missing date decodes to the default Date, so both dates restart from today and are
            ' written back, as on a first run.
            If installDay = dtmDefault Or lastUseDay = dtmDefault Then
                installDay = Today
                lastUseDay = Today
                SaveSetting(ApplicationName, ApplicationSection, _
                   gInstall, _
                   EncryptDate(Today))
                SaveSetting(ApplicationName, ApplicationSection, _
                  gLastUse, _
                  EncryptDate(Today))
            End If

            ' True when the install date is later than today; it is pulled back to today so
            ' elapsed days never go negative.
            If CompareDateTime(Today, installDay) Then
                ' somehow the install date is later
                SaveSetting(ApplicationName, ApplicationSection, _
                gInstall, _
                EncryptDate(Today))
                installDay = Today
            End If

            ' True when today is later than the last-use date, so each run moves last use forward
            ' to today; Expired and DaysRun measure from install to this date.
            If CompareDateTime(lastUseDay, Today) Then
                ' somehow the last use date is before
                SaveSetting(ApplicationName, ApplicationSection, _
                gLastUse, _
                EncryptDate(Today))

                lastUseDay = Today
            End If
            mInstallDate = installDay
            mLastUse = lastUseDay

            ' Set before the trial checks because Expired returns False until it is True.
            mInitialized = True

            If Not mRegistered Then
                ' Only an unregistered copy that has expired or has fewer than 5 days left, with
                ' VersionNo and VersionExtraDays both set, can have its trial restarted.
                If Expired() Or DaysLeft() < 5 Then
                    If VersionNo <> "" And VersionExtraDays <> 0 Then
                        mVersion = GetSetting(ApplicationName, ApplicationSection, "Version", "")

                        ' A missing Version setting becomes 0 so IsVersionGreater has a value to
                        ' compare.
                        If mVersion = "" Then
                            mVersion = 0
                        End If

                        If objEmailNotes.IsVersionGreater(mVersion) Then

                            ' Backdates the install so DaysLeft equals VersionExtraDays: with
                            ' DemoPeriod 30 and 14 extra days the install becomes today minus 16,
                            ' so DaysRun is 16 and DaysLeft is 14.
                            dtmVersionDay = DateAdd("d", -DemoPeriod, Today)
                            dtmVersionDay = DateAdd("d", VersionExtraDays, dtmVersionDay)

                            installDay = dtmVersionDay
                            SaveSetting(ApplicationName, ApplicationSection, _
                                gInstall, _
                                EncryptDate(dtmVersionDay))
                            SaveSetting(ApplicationName, ApplicationSection, _
                               gLastUse, _
                               EncryptDate(Today))
                            mLastUse = Today
                            mInstallDate = installDay

                            MsgBox(strAppTitle & " was previously installed on this computer." & vbCrLf & vbCrLf & "We have extended your trial period so that you can test " & strAppTitle & " for an additional " & VersionExtraDays & " days.", MsgBoxStyle.Information, "Extra Demo Days - " & strAppTitle)
                        End If
                    End If

                End If
            End If

            ' The Version setting is written when absent or reported greater, which is what the
            ' extension check compares on later runs.
            mVersion = GetSetting(ApplicationName, ApplicationSection, "Version", "")
            If mVersion = "" Or objEmailNotes.IsVersionGreater(mVersion) Then
                SaveSetting(ApplicationName, ApplicationSection, "Version", VersionNo)
            End If

            ' SilentRegister calls InstallKey, which needs mInitialized already True, so it runs
            ' at the end.
            If mRegistered = False Then
                SilentRegister()
            End If
            objEmailNotes = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when dtmDate2 is later than dtmDate1. The day difference decides first and
    ''' the seconds difference breaks ties, so today at 00:00 against today at 10:00 gives 0 days
    ''' and 36000 seconds, hence True. Equal values give False.
    ''' </summary>
    Public Function CompareDateTime(ByVal dtmDate1 As Date, ByVal dtmDate2 As Date) As Boolean
        On Error GoTo ErrHandler
        If DateDiff("d", dtmDate1, dtmDate2) > 0 Then
            CompareDateTime = True
        ElseIf DateDiff("d", dtmDate1, dtmDate2) < 0 Then
            CompareDateTime = False
        ElseIf DateDiff("s", dtmDate1, dtmDate2) > 0 Then
            CompareDateTime = True
        Else
            CompareDateTime = False
        End If
ExitFunc:
        On Error GoTo 0
        Exit Function

ErrHandler:
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                        16, "CopyProtect.CompareDateTime - " & strAppTitle)
        End Select
        Resume ExitFunc
    End Function

    ''' <summary>
    ''' True once more than DemoPeriod whole days lie between install and last use: with DemoPeriod
    ''' 30, 30 days is not expired and 31 is. Before Load it returns False.
    ''' </summary>
    Public Function Expired() As Boolean
        If Not mInitialized Then Exit Function


        If mLastUse.Subtract(mInstallDate).Days > DemoPeriod Then
            Expired = True
        Else
            Expired = False
        End If
    End Function

    ''' <summary>
    ''' Tries a user-entered key and on success stores it and sets mRegistered; it returns False
    ''' before Load, for an empty key or for an unrecognised license type.
    ''' </summary>
    Public Function InstallKey(ByVal strUserName As String, ByVal KeyIn As String) As Boolean
        Dim objEmailNotes As Object
        objEmailNotes = CreateObject("EmailNotes.clsActivation")
        If Not mInitialized Then Exit Function
        ' A key found in the expired-key list returns True at once, without storing the key or
        ' changing registration.
        If IsExpiredKey(KeyIn) Then
            InstallKey = True
            Exit Function
        Else
            mLicenseType = objEmailNotes.UserKeyCheck(strUserName, KeyIn)

            ' The empty-key test comes after UserKeyCheck, so the activation object is still
            ' consulted for an empty key.
            If KeyIn = "" Then
                InstallKey = False
                Exit Function
            End If

            Select Case mLicenseType
                Case "SINGLE USER LICENSE", "SITE LICENSE", "WORLDWIDE LICENSE"
                    mUserName = strUserName
                    SaveSetting(ApplicationName, ApplicationSection, _
                             "UserName", mUserName)
                    mUserKey = KeyIn

                    SaveSetting(ApplicationName, ApplicationSection, _
                             "UserKey", mUserKey)

                    mRegistered = True
                    InstallKey = True
                Case "SINGLE USER - NOT ACTIVATED"
                    'Save change
                    mUserName = strUserName
                    SaveSetting(ApplicationName, ApplicationSection, _
                             "UserName", mUserName)
                    mUserKey = KeyIn
                    SaveSetting(ApplicationName, ApplicationSection, _
                             "UserKey", mUserKey)
                    mRegistered = True
                    InstallKey = True
                ' An activation answer stores the key only as the activation code; the saved user
                ' name and user key stay as they are.
                Case "SINGLE USER"
                    SaveSetting(ApplicationName, ApplicationSection, _
                           "ActivateCode", KeyIn)
                    mRegistered = True
                    InstallKey = True
                Case Else
                    InstallKey = False
            End Select
        End If
        objEmailNotes = Nothing
    End Function

    Public Property UserName() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.UserName
            UserName = mUserName
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.UserName = 5
            mUserName = vNewValue
        End Set
    End Property

    Public Property UserKey() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.UserKey
            UserKey = mUserKey
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.UserKey = 5
            mUserKey = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Whole days from install to last use; before Load the dates are Nothing and the late-bound
    ''' call fails.
    ''' </summary>
    Public Function DaysRun() As Long
        DaysRun = mLastUse.Subtract(mInstallDate).Days
    End Function

    Public Property LicenseType() As String
        Get
            'Used when retrieving value of a property, on the right side
            '  of an assignment.
            '<public member(s)>
            'Syntax: Debug.Print CopyProtect.LicenseType
            LicenseType = mLicenseType
        End Get
        Set(ByVal vNewValue As String)
            'Used when assigning a value to the property, on the left side
            '  of an assignment.
            'Syntax: CopyProtect.LicenseType = 5
            mLicenseType = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Classifies a key by regenerating candidates with encrypt and comparing them in a fixed
    ''' order. The seed times 1, 2 and 3 gives the three full licenses. Times 5, with the stored
    ''' user key appended to the name, gives an activated single-user key. Times 4 gives a
    ''' not-activated key, first for the plain name and then for the name plus a space and 1 to 250,
    ''' so up to 255 encryptions run before DEMO.
    ''' </summary>
    Public Function CheckLicense(ByVal strGenWord As String, _
                               ByVal dblGenNumber As Double, ByVal strUserName As String, _
                          ByVal KeyIn As String) As String

        Dim strTest As String
        Dim r As Integer
        Dim strTest2 As String


        If strUserName = "" Then
            CheckLicense = "DEMO"
            Exit Function
        End If

        strTest = encrypt(strGenWord, strUserName, dblGenNumber, False)

        ' An empty candidate means encrypt failed, as with a positive dblGenNumber; jumping to the
        ' end returns Nothing instead of a license type.
        If strTest = "" Then GoTo ErrHandler

        If strTest = KeyIn Then
            CheckLicense = "SINGLE USER LICENSE"
            Exit Function
        End If
        strTest2 = encrypt(strGenWord, strUserName, dblGenNumber * 2, False)

        If strTest2 = "" Then GoTo ErrHandler

        If strTest2 = KeyIn Then
            CheckLicense = "SITE LICENSE"
            Exit Function
        End If
        strTest = encrypt(strGenWord, strUserName, dblGenNumber * 3, False)

        If strTest = "" Then GoTo ErrHandler

        If strTest = KeyIn Then
            CheckLicense = "WORLDWIDE LICENSE"
            Exit Function
        End If

        strTest = encrypt(strGenWord, strUserName & mUserKey, dblGenNumber * 5, False)

        If strTest = "" Then GoTo ErrHandler


        If strTest = KeyIn Then
            CheckLicense = "SINGLE USER"
            Exit Function
        End If

        strTest = encrypt(strGenWord, strUserName, dblGenNumber * 4, False)

        If strTest = "" Then GoTo ErrHandler


        If strTest = KeyIn Then
            CheckLicense = "SINGLE USER - NOT ACTIVATED"
            Exit Function
        End If

        ' For name 'Ann' this tries 'Ann 1' through 'Ann 250' with the same seed multiplier 4.
        For r = 1 To 250
            strTest = encrypt(strGenWord, strUserName & " " & r, dblGenNumber * 4, False)

            If strTest = "" Then GoTo ErrHandler


            If strTest = KeyIn Then
                CheckLicense = "SINGLE USER - NOT ACTIVATED"
                Exit Function
            End If
        Next

        CheckLicense = "DEMO"
ErrHandler:
    End Function

    Public Function HardwareFingerPrint() As String
        HardwareFingerPrint = GetHardDriveSerial()
    End Function

    ''' <summary>
    ''' Goes to zero or below once the trial has run out, e.g. 30 - 32 = -2.
    ''' </summary>
    Public Function DaysLeft() As Long
        DaysLeft = DemoPeriod - DaysRun()
    End Function

    ''' <summary>
    ''' Builds in strKeys the stored expired-key list with the current user key added after a
    ''' semicolon, then RestoreDefaultKey clears the stored name, key and activation code.
    ''' </summary>
    Public Sub ExpireCurrentKey()
        Dim strKeys As String
        strKeys = GetSetting(ApplicationName, ApplicationSection, _
              gExpKeys, "")

        If strKeys <> "" Then
            strKeys = strKeys & ";"
        End If

        strKeys = strKeys & mUserKey
        RestoreDefaultKey()
    End Sub

    ''' <summary>
    ''' Returns the first 8 digits of mGenWord encrypted with the user key and the seed times 15; it
    ''' changes no state.
    ''' </summary>
    Public Function UninstallKey()
        UninstallKey = Left(encrypt(mGenWord, mUserKey, mGenNumber * 15, False), 8)
    End Function

    ''' <summary>
    ''' Clears user name, user key and activation code in memory and in settings, and marks the copy
    ''' unregistered; LicenseType stays empty until the next Load or InstallKey.
    ''' </summary>
    Public Function RestoreDefaultKey()
        mUserName = ""

        SaveSetting(ApplicationName, ApplicationSection, _
             "UserName", mUserName)

        mUserKey = ""
        SaveSetting(ApplicationName, ApplicationSection, _
             "UserKey", mUserKey)
        mvarActivationCode = ""
        SaveSetting(ApplicationName, ApplicationSection, _
                "ActivateCode", mUserKey)


        mRegistered = False
        mLicenseType = ""
    End Function

    ''' <summary>
    ''' Case-insensitive substring search of the stored list, so a key contained in any listed
    ''' entry, or spanning the joined text, counts as expired.
    ''' </summary>
    Private Function IsExpiredKey(ByVal strKeyIn) As Boolean
        Dim strKeys As String

        strKeys = GetSetting(ApplicationName, ApplicationSection, _
            gExpKeys)

        If InStr(1, strKeys, strKeyIn, vbTextCompare) Then
            IsExpiredKey = True
        Else
            IsExpiredKey = False
        End If
    End Function

    '*
    '* To get a disk serial number, you use the
    '* GetVolumeInformation API as defined here.
    '*

    Private Declare Function GetVolumeInformation Lib "Kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As System.Text.StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, ByVal nFileSystemNameSize As Integer) As Boolean

    ''' <summary>
    ''' Asks Windows for the volume serial of the given root path and returns what the call put in
    ''' Test; if the call fails, Test keeps 0. The serial arrives in a signed Integer and can be
    ''' negative.
    ''' </summary>
    Private Function GetSerialNumber(ByVal strDrive As String) As Long
        Dim retVal As Boolean
        Dim Test As Long
        Dim VolName As System.Text.StringBuilder
        Dim Returned As Long
        Dim MaxLen As Integer
        Dim Flags As Integer
        Dim FileSysName As System.Text.StringBuilder
        Dim retval2 As Long
        VolName = New System.Text.StringBuilder(256)
        FileSysName = New System.Text.StringBuilder(256)
        retVal = GetVolumeInformation(strDrive, VolName, VolName.Capacity, _
                            Test, MaxLen, Flags, FileSysName, FileSysName.Capacity)
        Returned = Test
        retval2 = retVal
        GetSerialNumber = Returned

    End Function

    ''' <summary>
    ''' Reads the activation code straight from settings, unlike ActivationCode, which returns the
    ''' value Load read or the caller set.
    ''' </summary>
    Public Function ActivateCode() As String
        ActivateCode = _
        GetSetting(ApplicationName, ApplicationSection, _
                                "ActivateCode", "")
    End Function

    ''' <summary>
    ''' Drops spaces and hyphens, so '-12 34' becomes '1234'; this also strips the sign of a
    ''' negative volume serial.
    ''' </summary>
    Private Function CleanDashes(ByVal strIn As String) As String
        Dim i As Integer
        Dim strOutput As String
        Dim strTemp As String
        strOutput = ""
        For i = 1 To Len(strIn)
            strTemp = Mid(strIn, i, 1)
            If strTemp <> " " And strTemp <> "-" Then
                strOutput = strOutput & strTemp
            End If
        Next
        CleanDashes = strOutput
    End Function


    Public Function App_Path() As String
        Return AppDomain.CurrentDomain.BaseDirectory()
    End Function


    ''' <summary>
    ''' Registers from a text file named after strAppTitle with extension .ini in the application
    ''' folder. The text after the first '=' up to the next comma is the name, and everything after
    ''' the comma goes to InstallKey as the key, so 'User=Ann Lee, K123' yields name 'Ann Lee' and
    ''' key 'K123'.
    ''' </summary>
    Private Sub SilentRegister()
        Dim strScript As String
        Dim lngComma1 As Integer
        Dim lngEquals As Integer
        Dim strUserFile As String
        Dim strFullName As String
        Dim strEmail As String

        If Not blnAllowSilentInstall Then Exit Sub

        'get script
        strScript = ReadFile(App_Path() & "\" & strAppTitle & ".ini")
        If strScript <> "" Then
            ' The file must contain '=' followed later by a comma; otherwise the start or length
            ' passed to InStr or Mid is invalid and an error is raised.
            lngEquals = InStr(1, strScript, "=")
            lngComma1 = InStr(lngEquals, strScript, ",")

            strFullName = Trim(Mid(strScript, lngEquals + 1, _
                lngComma1 - (lngEquals) - 1))
            strEmail = Trim(Mid(strScript, lngComma1 + 1, _
                Len(strScript) - (lngComma1)))

            'just a brief validity test
            If strFullName <> "" And strEmail <> "" Then
                If InstallKey(strFullName, strEmail) Then
                    'if passed a full test, clear script file
                    If IsRegistered Then
                        SaveSetting(ApplicationName, ApplicationSection, "UnRegisterKey", "")
                        SaveSetting(ApplicationName, ApplicationSection, "UnlockCode", UserKey)
                        EmptyLicense(App_Path() & "\" & strAppTitle & ".ini")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A missing file gives an empty string, which SilentRegister treats as no script.
    ''' </summary>
    Private Function ReadFile(ByVal filename As String) As String
        If System.IO.File.Exists(filename) Then
            Return System.IO.File.ReadAllText(filename)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Truncates the file instead of deleting it; a missing file stays missing.
    ''' </summary>
    Private Sub EmptyLicense(ByVal filename As String)
        If System.IO.File.Exists(filename) Then
            System.IO.File.WriteAllText(filename, "")
        End If
    End Sub


    ''' <summary>
    ''' Builds an 8-character fingerprint. The first 4 characters of the primary drive's volume
    ''' serial, stripped of spaces and hyphens, are interleaved with the first 4 digits of their
    ''' encryption under mGenWord and mGenNumber. Serial '1234' with encrypted '5678' gives
    ''' '15263748'; if encrypt returns empty, only '1234' remains and is padded to '12340000'.
    ''' </summary>
    Public Function GetHardDriveSerial() As String
        Dim objEmailNotes As Object
        objEmailNotes = CreateObject("EmailNotes.clsActivation")
        Dim strSerial, NewSerial, strTemp, strNewHFP As String
        Dim i As Integer
        strSerial = GetSerialNumber(objEmailNotes.GETPrimaryDrive())
        strSerial = UCase(CleanDashes(strSerial))
        strSerial = Left(strSerial, 4)
        strTemp = ""
        NewSerial = encrypt(strSerial, mGenWord, mGenNumber, False)
        For i = 1 To 4
            strTemp = strTemp & Mid(strSerial, i, 1)
            strTemp = strTemp & Mid(NewSerial, i, 1)
        Next
        If Len(strTemp) < 8 Then strTemp = MkeHFngPrt8Digits(strTemp)
        GetHardDriveSerial = UCase(strTemp)

        objEmailNotes = Nothing
    End Function

    ''' <summary>
    ''' Right-pads with '0', one character per recursive call, until the length is 8; longer input
    ''' is returned unchanged.
    ''' </summary>
    Private Function MkeHFngPrt8Digits(ByVal strKey As String) As String
        If Len(strKey) < 8 Then
            MkeHFngPrt8Digits = MkeHFngPrt8Digits(strKey & "0")
        Else
            MkeHFngPrt8Digits = strKey
        End If
    End Function

End Class
