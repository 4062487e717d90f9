' Reads Windows registry values into a two-row string table or into a single object, using raw
' advapi32 calls and the .NET RegistryKey class. Each table routine puts value names in row 0 and
' text values in row 1, one column per value, and grows the second dimension with ReDim Preserve.
' GetKeyValueEx opens a key and passes the typed read to QueryValueEx. It then strips the trailing
' null character that QueryValueEx leaves on string results. GetKeyInfo_Modified appends to an
' array the caller has already dimensioned, while GetKeyInfo and OutputRegKey reset the array
' themselves.
Option Compare Text
Option Explicit On

Module basRegistry


    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hkey As Integer) As Integer

    Public Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hkey As Long, ByVal lpSubKey As String, ByVal reserved As Long, ByVal lpClass As String, ByVal dwOptions As Long, ByVal samDesired As Long, ByVal lpSecurityAttributes As Long, ByVal phkResult As Long, ByVal lpdwDisposition As Long) As Long

    Public Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer

    ''' <summary>
    ''' The same RegQueryValueExA entry point is declared several times with different parameter
    ''' types, so callers can pass a string buffer, an integer or a null data pointer as the case
    ''' needs.
    ''' </summary>
    Public Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer

    Public Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hkey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByVal lpType As Long, ByVal lpData As Long, ByVal lpcbData As Long) As Long

    ''' <summary>
    ''' Passing 0 as lpData makes the API return only the value's type and its required byte size,
    ''' which QueryValueEx uses to pick a buffer before the real read.
    ''' </summary>
    Public Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As Integer, ByRef lpcbData As Integer) As Integer

    Public Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hkey As Long, ByVal lpValueName As String, ByVal reserved As Long, ByVal dwType As Long, ByVal lpValue As String, ByVal cbData As Long) As Long

    Public Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hkey As Long, ByVal lpValueName As String, ByVal reserved As Long, ByVal dwType As Long, ByVal lpValue As Long, ByVal cbData As Long) As Long

    Public Declare Function OSRegOpenKey Lib "advapi32" Alias "RegOpenKeyA" (ByVal hkey As Integer, ByVal lpszSubKey As String, ByRef phkResult As Integer) As Integer

    Public Declare Function OSRegCreateKey Lib "advapi32" Alias "RegCreateKeyA" (ByVal hkey As Integer, ByVal lpszSubKey As String, ByVal phkResult As Integer) As Integer

    Public Declare Function RegEnumValue Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As IntPtr, ByVal dwIndex As Integer, ByRef lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer

    Private Const ERROR_SUCCESS As Long = 0

    ' Important registry data types
    Private Const REG_BINARY As Integer = 3
    Private Const REG_DWORD_BIG_ENDIAN As Integer = 5
    Private Const REG_DWORD_LITTLE_ENDIAN As Integer = 4
    Private Const REG_EXPAND_SZ As Integer = 2
    Private Const REG_FULL_RESOURCE_DESCRIPTOR As Integer = 9
    Private Const REG_LINK As Integer = 6
    Private Const REG_MULTI_SZ As Integer = 7
    Private Const REG_NONE As Integer = 0
    Private Const REG_RESOURCE_LIST As Integer = 8
    Private Const REG_RESOURCE_REQUIREMENTS_LIST As Integer = 10

    Public Const REG_SZ As Long = 1
    Public Const REG_DWORD As Long = 4

    ' Registry key section
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_USERS As Integer = &H80000003

    ' Error codes
    Public Const ERROR_NONE As Integer = 0
    Public Const ERROR_BADDB As Integer = 1
    Public Const ERROR_BADKEY As Integer = 2
    Public Const ERROR_CANTOPEN As Integer = 3
    Public Const ERROR_CANTREAD As Integer = 4
    Public Const ERROR_CANTWRITE As Integer = 5
    Public Const ERROR_OUTOFMEMORY As Integer = 6
    Public Const ERROR_INVALID_PARAMETER As Integer = 7
    Public Const ERROR_ACCESS_DENIED As Integer = 8
    Public Const ERROR_INVALID_PARAMETERS As Integer = 87
    Public Const ERROR_NO_MORE_ITEMS As Integer = 259

    ' Access rights
    Public Const lngREG_OPTION_NON_VOLATILE As Integer = 0
    Public Const lngSYNCHRONIZE As Integer = &H100000
    Public Const lngSTANDARD_RIGHTS_READ As Integer = &H20000
    Public Const lngKEY_QUERY_VALUE As Integer = &H1
    Public Const lngKEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Public Const lngKEY_NOTIFY As Integer = &H10
    Public Const lngKEY_SET_VALUE As Integer = &H2
    Public Const lngKEY_CREATE_SUB_KEY As Integer = &H4
    Public Const lngKEY_CREATE_LINK As Integer = &H20
    Public Const lngSTANDARD_RIGHTS_ALL As Integer = &H1F0000
    ''' <summary>
    ''' Evaluates to &amp;H20019, the four read flags ORed together; masking with Not lngSYNCHRONIZE
    ''' leaves it unchanged because bit &amp;H100000 is not among them.
    ''' </summary>
    Public Const lngKEY_READ As Integer = ((lngSTANDARD_RIGHTS_READ Or lngKEY_QUERY_VALUE Or lngKEY_ENUMERATE_SUB_KEYS Or lngKEY_NOTIFY) And (Not lngSYNCHRONIZE))

    ''' <summary>
    ''' &amp;H3F is the sum of the six lng key flags above: 1+2+4+8+&amp;H10+&amp;H20 = 63.
    ''' </summary>
    Public Const KEY_ALL_ACCESS As Integer = &H3F

    ' REG_OPTION values
    Public Const REG_OPTION_NON_VOLATILE As Integer = 0


    ''' <summary>
    ''' Appends one column per value of the key after the columns already in arrRegInfo. A caller
    ''' that passes a fresh (1,0) array and a key with values A and B gets A in column 1 and B in
    ''' column 2, with column 0 left empty.
    ''' </summary>
    Public Sub GetKeyInfo_Modified(ByVal section As Integer, ByVal key_name As String, ByRef arrRegInfo(,) As String)
        Dim rkResult As Microsoft.Win32.RegistryKey
        Dim bSubSize As Integer
        ' Only these two section values open a key, CurrentUser and LocalMachine; any other value
        ' leaves rkResult Nothing and the sub returns at the next check without touching the
        ' array.
        If section = -2147483647 Then
            rkResult = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key_name)
        ElseIf section = -2147483646 Then
            rkResult = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key_name)
        End If
        If rkResult Is Nothing Then Exit Sub

        ' Determine how many items Value and Key Items  are in registry.
        Dim arrItems() As String = rkResult.GetValueNames()


        Dim icount As Integer
        ' if we at leat have 1 item 
        Dim index As Integer
        If arrItems.Length > 0 Then
            'Loop through and read all value names.
            For index = 0 To arrItems.Length - 1
                ' UBound on the second dimension requires arrRegInfo to be dimensioned before the
                ' call; each pass widens it by one so the new value lands in the last column.
                ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                arrRegInfo(0, UBound(arrRegInfo, 2)) = arrItems(index)
                ' CStr turns whatever GetValue returns into text, so numeric values are stored as
                ' their decimal digits.
                arrRegInfo(1, UBound(arrRegInfo, 2)) = CStr(rkResult.GetValue(arrItems(index)))
            Next index
        Else
            Console.WriteLine("No items to enumerate...")
        End If


        'Release resources held by the registry key object.
        rkResult.Close()

    End Sub

    ''' <summary>
    ''' Returns the named value as an Object, or an empty string if any step raises an error.
    ''' </summary>
    Public Function GetKeyValueEx(ByVal lKey As Long, ByVal sKeyName As String, ByVal sValueName As String)
        Dim lRetVal As Long        'result of the registry API calls
        Dim hKey As Long         'handle of open key
        Dim vValue As Object       'setting of queried value

        logLineAdd("GetKeyValueEx", 0)
        On Error GoTo GetKeyError

        lRetVal = OSRegOpenKey(lKey, sKeyName, hKey)
        ' QueryValueEx fills vValue by reference. For REG_SZ data it keeps the terminating null,
        ' which the block below removes.
        lRetVal = QueryValueEx(hKey, sValueName, vValue)

        If Len(vValue) Then
            ' For example a stored "abc" comes back as "abc" & Chr(0) and leaves here as "abc".
            ' Values without a trailing null, such as DWORD numbers, pass through unchanged.
            If Right(vValue, 1) = Convert.ToChar(0) Then
                vValue = Left(vValue, Len(vValue) - 1)
            End If
        End If

        GetKeyValueEx = vValue

        RegCloseKey(hKey)
GetKeyExit:
        Exit Function
' Any runtime error from the opening, reading or trimming above lands here and turns the result
' into an empty string.
GetKeyError:    ' Cleanup after an error has occurred.
        GetKeyValueEx = ""
        Resume GetKeyExit
    End Function

    ''' <summary>
    ''' Enumerates every value of the key through RegEnumValue and rebuilds arrRegInfo from scratch.
    ''' Row 0 holds the name. Row 1 holds text only for REG_SZ and REG_DWORD; other types get an
    ''' empty string.
    ''' </summary>
    Public Sub GetKeyInfo(ByVal section As Long, ByVal key_name As String, ByRef arrRegInfo(,) As String)
        Dim key_handle As Long
        Dim results As Long
        Dim value As String
        Dim vtype As Long
        Dim index As Integer
        Dim value_num As Long
        Dim value_name As String
        Dim name_length As Long
        Dim bData(1024) As Byte
        Dim object_count As Integer
        Dim key_names As Microsoft.VisualBasic.Collection
        Dim key_handles As Microsoft.VisualBasic.Collection
        Dim value_length As Long
        Dim value_type As Long
        ' Discards whatever the caller passed, so column 0 stays empty and the first value lands
        ' in column 1.
        ReDim arrRegInfo(1, 0)
        ' Open the requested key.
        key_names = New Microsoft.VisualBasic.Collection
        key_handles = New Microsoft.VisualBasic.Collection
        If RegOpenKeyEx(section, key_name, 0, lngKEY_READ, key_handle) <> ERROR_NONE Then
            MsgBox("Error opening key.")
            Exit Sub
        End If

        ' Enumerate the values.
        value_num = 0
        Do
            ' RegEnumValue overwrites both length variables with the sizes it actually wrote, so
            ' they are reset to the buffer sizes before every call.
            name_length = 1024
            value_name = Space(name_length)
            value_length = 1024
            On Error Resume Next
            ' Preset so that, under On Error Resume Next, a call that raises instead of returning
            ' still leaves a non-zero result and ends the loop.
            results = ERROR_NO_MORE_ITEMS
            ' bData(1) is passed by reference, so the API writes the data starting at index 1.
            ' That is why the decoders below read from index 1 upward and never use bData(0).
            results = RegEnumValue(key_handle, value_num, value_name, name_length, 0, value_type, bData(1), value_length)

            ' Exit the loop if we're done.
            If results <> ERROR_NONE Then
                If Err.Number = 0 Then Exit Do
                Exit Do
            End If

            ' Cuts the space-filled buffer down to the name length the API reported.
            value_name = Left$(value_name, name_length)
            value = ""

            ' Store the value.
            Select Case value_type
                ' The numeric case labels match the private REG_ type constants declared above.
                Case 3
                    ' REG_BINARY
                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value


                ' The four data bytes are little-endian, so they are joined with the highest byte
                ' first. Bytes 78 56 34 12 at bData(1) to bData(4) produce "&H12345678".
                Case 4
                    ' REG_DWORD
                    value = "&H" & Format(Hex(bData(4)), "00") & _
                    Format(Hex(bData(3)), "00") & _
                    Format(Hex(bData(2)), "00") & _
                    Format(Hex(bData(1)), "00")

                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

                Case 5
                    'REG_DWORD_BIG_ENDIAN

                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

                Case 2
                    'REG_EXPAND_SZ

                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

                Case 9
                    'REG_FULL_RESOURCE_DESCRIPTOR
                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

                Case 6
                    ' REG_LINK
                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

                Case 7
                    'REG_MULTI_SZ
                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

                Case 0
                    'REG_NONE
                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value


                Case 8
                    'REG_RESOURCE_LIST
                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value


                Case 10
                    'REG_RESOURCE_REQUIREMENTS_LIST
                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

                Case 1
                    ' REG_SZ
                    value = ""
                    ' value_length counts the terminating null, so stopping one byte short drops
                    ' it. "abc" arrives as 4 bytes and yields the three characters at bData(1) to
                    ' bData(3).
                    For index = 1 To value_length - 1
                        value = value & Convert.ToChar(bData(index))
                    Next index

                    ReDim Preserve arrRegInfo(1, UBound(arrRegInfo, 2) + 1)

                    arrRegInfo(0, UBound(arrRegInfo, 2)) = value_name
                    arrRegInfo(1, UBound(arrRegInfo, 2)) = value

            End Select

            ' Moves to the next value index. The API numbers values from 0, and enumeration stops
            ' when the index passes the last one.
            value_num = value_num + 1
        Loop

        ' Close the key.
        If RegCloseKey(key_handle) <> ERROR_NONE Then
            MsgBox("Error closing key.")
        End If

    End Sub

    Private Declare Function RegQueryValueExInt Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hkey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer

    ''' <summary>
    ''' Returns 0 on success and fills vValue by reference with a String for REG_SZ or a number for
    ''' REG_DWORD. It returns -1 for any other type and leaves vValue unchanged, and returns the
    ''' API's non-zero code when the first query fails.
    ''' </summary>
    Public Function QueryValueEx(ByVal lhKey As Long, ByVal szValueName As String, ByRef vValue As Object) As Long
        Dim cch As Long
        Dim lrc As Long
        Dim lType As Long
        Dim lValue As Long
        Dim sValue As String

        logLineAdd("QueryValueEx", 0)
        On Error GoTo QueryValueExError

        ' First query with no data buffer, only to learn the value's type and its byte count in
        ' cch.
        lrc = RegQueryValueExNULL(lhKey, szValueName, 0, lType, 0, cch)

        ' Raising error 5 jumps to the handler, which returns the non-zero lrc from the size
        ' query.
        If lrc Then Error 5

        Select Case lType
            Case REG_SZ
                ' The buffer is exactly cch characters, the size the first query reported, so the
                ' second read fits.
                sValue = New String(Chr(0), cch)

                lrc = RegQueryValueExString(lhKey, szValueName, 0, lType, sValue, cch)

                If lrc = ERROR_SUCCESS Then
                    ' cch includes the terminator, so the result still ends with Chr(0);
                    ' GetKeyValueEx trims it.
                    vValue = Left(sValue, cch)
                Else
                    vValue = Nothing
                End If

            Case REG_DWORD
                ' cch still holds the size from the first query, 4 bytes for a DWORD, which
                ' matches the integer passed to receive the data.
                lrc = RegQueryValueExInt(lhKey, szValueName, 0, lType, lValue, cch)

                If lrc = ERROR_SUCCESS Then
                    vValue = lValue
                End If

            Case Else
                lrc = -1

        End Select

QueryValueExExit:
        QueryValueEx = lrc
        Exit Function

QueryValueExError:
        ' Cleanup after an error has occurred.
        Resume QueryValueExExit

    End Function

    ''' <summary>
    ''' Reads every value of one fixed key under LocalMachine into arrRegInfo, starting at column 0.
    ''' The key must exist, since the result of OpenSubKey is used without a check.
    ''' </summary>
    Public Sub OutputRegKey(ByRef arrRegInfo As String(,))
        Dim registryKey As Microsoft.Win32.RegistryKey
        registryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Veldebex\EmailNotes")
        Dim sKeyName As String
        Dim index As Integer
        Dim aRegValueNames() As String
        ReDim arrRegInfo(1, 0)
        index = 0
        aRegValueNames = registryKey.GetValueNames()
        For Each sKeyName In aRegValueNames
            ' index is 0 for the first name, so the first value reuses column 0 without widening.
            ' After that index is 1 and each name adds a column, so three values fill columns 0, 1
            ' and 2.
            ReDim Preserve arrRegInfo(1, arrRegInfo.GetUpperBound(1) + index)
            arrRegInfo(0, arrRegInfo.GetUpperBound(1)) = sKeyName
            ' ToString is called on the value directly, so a value that disappears between listing
            ' and reading would raise an error here.
            arrRegInfo(1, arrRegInfo.GetUpperBound(1)) = registryKey.GetValue(sKeyName).ToString
            index = 1
        Next
        registryKey.Close()
    End Sub

End Module
