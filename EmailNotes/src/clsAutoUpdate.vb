Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic




''' <summary>
''' Each setting is held twice: in a private field and in the per-user settings store through
''' SaveSetting/GetSetting, under one fixed application and section name. The property setters and
''' the set* subs always write both.
''' </summary>
Public Class clsAutoUpdate
'--------------------------------------------------------------------------------
' clsAutoUpdate
'   Handles Checking for updates on the internet
'--------------------------------------------------------------------------------
Private strAutomaticUpdate As String
Private strNumDayUpdate As String
Private strdate As String
Private strVersionNotNotify As String
Private strNotNotify As String
Private strVersionMessage As String
Private strRegistryInitialise As String
''' <summary>
''' One dialog instance is shared. UpdateAvailable fills its download link and message, and
''' AutomaticUpdate shows it.
''' </summary>
Friend frmDownload As New frmDownload
Private strAppTitle As String
Private strAppVersion As String

''' <summary>
''' Holds the raw response from the last UpdateAvailable request; XmlDataGet searches only this
''' text.
''' </summary>
Private strXmlData As String
Private Const CHECK_FIRST = 1
Private Const NUM_DAYS = 30

Public Property AutoUpdate() As String

    Get
        AutoUpdate = strAutomaticUpdate
    End Get
    Set(ByVal blnAuto_Update As String)
        strAutomaticUpdate = blnAuto_Update
        SaveSetting("zenrono", "0x5419356251", "blnAutomaticUpdate", blnAuto_Update)
    End Set

End Property


Public Property NumDayUpdate() As String

    Get
        NumDayUpdate = strNumDayUpdate
    End Get
    Set(ByVal lngNumDay As String)
        strNumDayUpdate = lngNumDay
        SaveSetting("zenrono", "0x5419356251", "intNumDayUpdate", lngNumDay)
    End Set

End Property

Public Property DateModified() As String

    Get
        DateModified = strdate
    End Get
    Set(ByVal dtmDate As String)
        strdate = dtmDate
        SaveSetting("zenrono", "0x5419356251", "dtmLastUpdateDate", dtmDate)
    End Set

End Property


Public Property VersionNotNotify() As String

    Get
        VersionNotNotify = strVersionNotNotify
    End Get
    Set(ByVal strVersion As String)
        strVersionNotNotify = strVersion
        SaveSetting("zenrono", "0x5419356251", "strVersionNotNotify", strVersion)
    End Set

End Property

Public Property NotNotify() As String

    Get
        NotNotify = strNotNotify
    End Get
    Set(ByVal blnnotNotify As String)
        strNotNotify = blnnotNotify
        SaveSetting("zenrono", "0x5419356251", "blnNotNotify", blnnotNotify)
    End Set

End Property

 ''' <summary>
 ''' An empty stored automatic-update flag means first run. In that case it writes the defaults:
 ''' checking on, a 30-day interval, the last check backdated 30 days, suppression on, and the
 ''' current version as the suppressed one. It then reloads every setting and repairs any invalid
 ''' value.
 ''' </summary>
 Public Sub New()

    Dim strTodaysDate As Date
    strAppTitle = g_AppTitle
    strAppVersion = App_Major() & "." & App_Minor() & "." & App_Revision()

    strAutomaticUpdate = GetSetting("zenrono", "0x5419356251", "blnAutomaticUpdate", "")
    strTodaysDate = Today
    If strAutomaticUpdate = "" Then

        setAutomaticUpdate("1")
        setNumDayUpdate(NUM_DAYS)
        ' Backdating by 30 days makes CheckDue's day difference equal NUM_DAYS, so the first check
        ' is due straight away.
        setdate(DateAdd("d", -30, strTodaysDate))
        setNotNotify("1")
        setVersionNotNotify(strAppVersion)
        strAutomaticUpdate = "1"

    ElseIf strAutomaticUpdate <> "1" And strAutomaticUpdate <> "0" Then

        setAutomaticUpdate("1")
        strAutomaticUpdate = "1"

    End If

    strNumDayUpdate = GetSetting("zenrono", "0x5419356251", "intNumDayUpdate", "")
    strdate = GetSetting("zenrono", "0x5419356251", "dtmLastUpdateDate", "")
    strNotNotify = GetSetting("zenrono", "0x5419356251", "blnNotNotify", "")
    ' The default here is "False", not empty, so a missing value is not reset by the empty-string
    ' test further down.
    strVersionNotNotify = GetSetting("zenrono", "0x5419356251", "strVersionNotNotify", "False")

    ' A non-numeric or non-positive interval is reset to 30; "abc" and "0" both become 30. An
    ' empty string already fails IsNumeric.
    If Not IsNumeric(strNumDayUpdate) Then

        setNumDayUpdate(NUM_DAYS)
        strNumDayUpdate = NUM_DAYS

    ElseIf CInt(strNumDayUpdate) <= 0 Or strNumDayUpdate = "" Then

        setNumDayUpdate(NUM_DAYS)
        strNumDayUpdate = NUM_DAYS

    End If

    ' An unreadable last-check date is replaced by today, so the next check waits a full interval.
    If IsDate(strdate) = False Or strdate = "" Then
        setdate(strTodaysDate)
        strdate = strTodaysDate
    End If

    ' A suppression flag other than "1" or "0" resets to "1" and also resets the suppressed
    ' version to the current one.
    If (strNotNotify <> "1" And strNotNotify <> "0") Or strNotNotify = "" Then

        setNotNotify("1")
        strNotNotify = "1"
        setVersionNotNotify(strAppVersion)

    End If

    If strVersionNotNotify = "" Then

        setVersionNotNotify(strAppVersion)
        strVersionNotNotify = strAppVersion

    End If


End Sub
''' <summary>
''' Runs only when checking is on and CheckDue is True. Today is saved as the last-check date before
''' the server is asked, so an empty answer or lost connection still waits another full interval.
''' </summary>
Public Function AutomaticUpdate() As String

    Dim strVersion As String
    Dim strTodaysDate As Date

    strTodaysDate = Today


    If strAutomaticUpdate = "1" Then
        If CheckDue() = True Then
            setdate(strTodaysDate)

            strVersion = UpdateAvailable()
            If strVersion <> "" And strVersion <> "NoNetConnection" Then

                Dim strVersionCheck As String
                Dim frmCheckingUpdatesTimer As frmCheckingUpdatesTimer

                frmCheckingUpdatesTimer = New frmCheckingUpdatesTimer
                strVersionCheck = strVersion
                frmCheckingUpdatesTimer.frmDownload = frmDownload
                ' With suppression on, the dialog is skipped only when the offered version exactly
                ' matches the stored suppressed version; any other newer version is still shown.
                If strNotNotify = "1" Then
                    If strVersionNotNotify <> strVersionCheck Then
                        frmDownload.strVersion = strVersion
                        frmCheckingUpdatesTimer.strCancelConnection = ""
                        frmDownload.ShowDialog()
                    End If
                Else
                    frmDownload.strVersion = strVersion
                    frmCheckingUpdatesTimer.strCancelConnection = ""
                    frmDownload.ShowDialog()
                End If
                frmCheckingUpdatesTimer = Nothing
            End If

        End If
    End If

End Function

''' <summary>
''' Asks the server for the latest version, sending this application's title and version. It returns
''' the newer version string, "" when none, or "NoNetConnection" when the response is empty. Only a
''' newer minor or revision within the same major counts, and in that case the download link and
''' message are passed to frmDownload.
''' </summary>
Public Function UpdateAvailable() As String

    Dim strOldVersionArray() As String
    Dim strVersionArray() As String
    Dim strXmlSoftware As String
    Dim strxmlDownload As String
    Dim strXMLVersion As String
    Dim strURL As String
    Dim strcheckversion As String

    ' Check our licensing servers for the most recent version and capture the data in this XML variable
    strURL = "http://www.solrotro.example/services/uploadversion.asp?program=" & strAppTitle & "&version=" & strAppVersion

    strXmlData = ""
    strXmlData = zOpenURL(strURL)

    If strXmlData = "" Then
        strXmlSoftware = "NoNetConnection"
    Else
        ' Extract the results
        strXmlSoftware = XmlDataGet("SOFTWARELIST")
    End If

    If strXmlSoftware = "" Then
        ' If there's nothing there, exit
        UpdateAvailable = ""
        Exit Function
    ElseIf strXmlSoftware = "NoNetConnection" Then
        ' If there's nothing there, exit
        UpdateAvailable = "NoNetConnection"
        Exit Function
    End If
    ' Extract the version info out of the XML structure
    strXMLVersion = XmlDataGet("FREEVERSION")

    ' The server may use "a" as the separator, so "3a2a15" becomes "3.2.15" before splitting.
    strXMLVersion = Replace(strXMLVersion, "a", ".")

    strxmlDownload = XmlDataGet("FREEDOWNLOAD")

    Dim message As String
    message = XmlDataGet("MSG")
    If strXMLVersion <> "" Then

        ' Split the downloaded version info into its major, minor, and revision figures
        ' and compare them to this software's version
        Dim strCheckVersionArray() As String

        ' Both strings are read as at least three dot-separated numeric parts: major, minor and
        ' revision.
        strCheckVersionArray = Split(strXMLVersion, ".")
        strVersionArray = Split(strAppVersion, ".")


        ' Example: this application at 3.2.15 returns "3.3.0" when offered 3.3.0 (higher minor),
        ' "3.2.16" when offered 3.2.16, and "" when offered 4.0.0 (different major).
        If CInt(strCheckVersionArray(0)) <> CInt(strVersionArray(0)) Then
        ' Different major version - upgrades only!
            UpdateAvailable = ""
            Exit Function
        Else
            ' Same major version, how about minor?
            If CInt(strCheckVersionArray(1)) = CInt(strVersionArray(1)) Then
                ' Same minor version; how about revision?
                If CInt(strCheckVersionArray(2)) = CInt(strVersionArray(2)) Then
                    UpdateAvailable = ""
                    Exit Function
                ElseIf CInt(strCheckVersionArray(2)) > CInt(strVersionArray(2)) Then
                    frmDownload.strDownload = strxmlDownload
                    frmDownload.strUpdatedMessage = message
                    strVersionMessage = message
                    UpdateAvailable = strXMLVersion
                    Exit Function
                Else
                    UpdateAvailable = ""
                    Exit Function
                End If
            ElseIf CInt(strCheckVersionArray(1)) > CInt(strVersionArray(1)) Then
                ' Minor version is higher, therefore an upgrade
                frmDownload.strDownload = strxmlDownload
                strVersionMessage = message
                frmDownload.strUpdatedMessage = message
                UpdateAvailable = strXMLVersion
                Exit Function
            Else
                ' It's not an upgrade
                UpdateAvailable = ""
                Exit Function
            End If
        End If
    End If
    ' If we get to here, there's no new version available
    UpdateAvailable = ""
End Function
''' <summary>
''' Counts whole days from the stored last-check date to today and is due once that reaches the
''' interval. With the last check 30 days ago and an interval of 30, 30 &gt;= 30 gives True.
''' </summary>
Public Function CheckDue() As Boolean

    Dim strTodaysDate As String
    Dim varDateDiff As Double

    strTodaysDate = Today()


    varDateDiff = DateDiff("d", CDate(strdate), CDate(strTodaysDate))

    If varDateDiff >= CInt(strNumDayUpdate) Then

        CheckDue = True

    Else
        CheckDue = False
    End If

End Function

''' <summary>
''' Plain text search, with no parsing of nesting or attributes; the first start tag and the first
''' end tag are used. For "&lt;MSG&gt;hi&lt;/MSG&gt;" the start tag sits at 1, so text begins at
''' 1+5=6; the end tag is at 8, so length 8-6=2 yields "hi".
''' </summary>
Public Function XmlDataGet(ByVal strTag As String) As String
' Given a string of XML code and a tag name, extract the data
' that is sandwiched between the start and end versions of that tag
Dim lngStrLen As Integer, lngStartPos As Integer, lngEndPos As Long
Dim strStartTag As String, strEndTag As String
Dim strPreResult As String
Dim strResult As String

    If strXmlData = "" Then
        XmlDataGet = ""
        Exit Function
    End If
    ' Create start and end tag, and search for these positions in the strXmlData
    strStartTag = "<" & strTag & ">"
    strEndTag = "</" & strTag & ">"
    lngEndPos = InStr(strXmlData, strStartTag)

    If lngEndPos > 0 Then
        ' Found the start tag
        ' Save the length of the starting tag's string length, for working out where the
        '     sandwiched text begins
        lngStrLen = Len(strStartTag)
        lngStartPos = lngEndPos + lngStrLen
        ' The end tag is searched from the start of the data, not from after the start tag.
        lngEndPos = InStr(strXmlData, strEndTag)
        If lngStartPos > 0 And lngEndPos > 0 Then
            ' Found the end tag
            ' Extract the text
            lngStrLen = lngEndPos - lngStartPos
            strPreResult = Mid(strXmlData, lngStartPos, lngStrLen)
            strResult = strPreResult
            XmlDataGet = strResult
        Else
            ' Didn't find the end tag
            XmlDataGet = ""
        End If
    Else
        ' Didn't find the start tag
        XmlDataGet = ""
    End If


End Function


Public Sub setAutomaticUpdate(ByVal blnAuto_update As String)

    strAutomaticUpdate = blnAuto_update
    SaveSetting("zenrono", "0x5419356251", "blnAutomaticUpdate", blnAuto_update)
End Sub


''' <summary>
''' Under Option Strict Off the integer is converted implicitly to text, both for the field and for
''' the stored setting.
''' </summary>
Public Sub setNumDayUpdate(ByVal intNumDay As Integer)

    strNumDayUpdate = intNumDay
    SaveSetting("zenrono", "0x5419356251", "intNumDayUpdate", intNumDay)
End Sub


''' <summary>
''' The date is stored as text; CheckDue and New read it back with CDate and IsDate.
''' </summary>
Public Sub setdate(ByVal dtmdate As Date)

    strdate = dtmdate
    SaveSetting("zenrono", "0x5419356251", "dtmLastUpdateDate", dtmdate)
End Sub

Public Sub setVersionNotNotify(ByVal strVersion As String)

    strVersionNotNotify = strVersion
    SaveSetting("zenrono", "0x5419356251", "strVersionNotNotify", strVersion)
End Sub

Public Sub setNotNotify(ByVal blnnotNotify As String)

    strNotNotify = blnnotNotify
    SaveSetting("zenrono", "0x5419356251", "blnNotNotify", blnnotNotify)
End Sub

''' <summary>
''' Returns the CHECK_FIRST constant; the setter discards its value.
''' </summary>
Public Property CheckAtFirst() As String
    Get
        CheckAtFirst = CHECK_FIRST
    End Get
    Set(ByVal strCheckAt_First As String)
    End Set
End Property

''' <summary>
''' Returns NUM_DAYS; the setter discards its value, so the interval changes only through
''' NumDayUpdate or setNumDayUpdate.
''' </summary>
Public Property NumDay() As String
    Get
        NumDay = NUM_DAYS
    End Get
    Set(ByVal strNum_Day As String)
    End Set
End Property

End Class
