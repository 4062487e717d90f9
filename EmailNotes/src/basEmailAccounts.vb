' Builds a semicolon-separated list of SMTP addresses for the mail accounts of the application
' object golApp. When g_OutlookVersion is above 12, it reads the addresses straight from the MAPI
' namespace's Accounts. Otherwise SetSessionAccounts attaches a COM session to the application's
' MAPI session and returns an account collection to walk. For Exchange accounts in that
' collection, ExchangeAccountSMTPAddress supplies the address. Failures are either shown through
' MessageBox4Word or cleared, and the functions return an empty string or Nothing instead of
' raising.
Option Compare Text
Option Explicit On

Module basEmailAccounts

    Public Function AccountsEmailAddress() As String

        Dim pvarItem As Object
        Dim collAccounts As Object
        Dim intAccountCounter As Integer
        Dim strAccountsEmailAddress As String = ""
        Dim strEndUserEmailAccount As String = ""

        Try

            If (g_OutlookVersion > 12) Then
                'retrieve accounts
                For intAccountCounter = 1 To golApp.GetNamespace("MAPI").Accounts.Count
                    ' Each address gets a leading ";" so no separator check is needed; Mid$ from
                    ' position 2 then drops the first one, so ";a@x;b@y" becomes "a@x;b@y", and an
                    ' empty list stays "".
                    strAccountsEmailAddress = strAccountsEmailAddress & ";" & golApp.GetNamespace("MAPI").Accounts(intAccountCounter).SmtpAddress
                Next
                Return Mid$(strAccountsEmailAddress, 2)
            End If

            'get email accounts
            collAccounts = SetSessionAccounts()

            If collAccounts Is Nothing Then
                Exit Function
            End If

            For Each pvarItem In collAccounts
                ' The per-account Try skips an unreadable account while keeping the addresses
                ' already collected.
                Try
                    ' Exchange accounts are resolved through a separate session that returns the
                    ' owner address of the first store whose StoreKind is 3.
                    If CBool(pvarItem.IsExchange) Then
                        strAccountsEmailAddress = strAccountsEmailAddress & ";" & ExchangeAccountSMTPAddress()
                    Else
                        strAccountsEmailAddress = strAccountsEmailAddress & ";" & pvarItem.SmtpAddress
                    End If
                Catch e As Exception
                    Err.Clear()
                End Try

            Next

            Return Mid$(strAccountsEmailAddress, 2)

        Catch ex As Exception
            If Err.Number Then MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbExclamation + vbOKOnly, "basEmailAccounts.AccountsEmailAddress - " & g_AppTitle)
            Err.Clear()
            Return ""

        End Try

    End Function

    Public Function SetSessionAccounts() As Object

        Dim objSession As Object

        Try

            objSession = CreateObject("enRedemption.enRDOSession")
            ' Copying MAPIOBJECT attaches the new session to the application's existing MAPI
            ' session.
            objSession.[MAPIOBJECT] = golApp.Session.[MAPIOBJECT]

            ' Returns Nothing when not logged on or when any step throws, which the caller checks
            ' before iterating.
            If CBool(objSession.LoggedOn) Then
                Return objSession.Accounts.GetOrder(2)

            Else
                Return Nothing

            End If

        Catch ex As Exception
            Err.Clear()
            Return Nothing

        End Try

    End Function

    Public Function ExchangeAccountSMTPAddress() As String

        Dim intStoreCounter As Integer
        Dim objSession As Object
        Dim objStore As Object
        Dim strEmailAddress As String = ""

        On Error GoTo PROC_ERR

        objSession = CreateObject("enRedemption.enRDOSession")

        ' For version 9, the session logs on itself instead of borrowing the application's MAPI
        ' object.
        If g_OutlookVersion = 9 Then
            objSession.Logon()
        Else
            objSession.[MAPIOBJECT] = golApp.Session.[MAPIOBJECT]
        End If

        If CBool(objSession.LoggedOn) Then

            For intStoreCounter = 1 To CInt(objSession.Stores.Count)
                ' A failing store jumps to NEXT_STORE, whose Resume continues with the next store
                ' instead of reaching PROC_ERR.
                On Error GoTo NEXT_STORE
                objStore = objSession.Stores(intStoreCounter)
                If objStore.StoreKind = 3 Then
                    Return CStr(objStore.Owner.SmtpAddress)
                End If
                GoTo STORE_DONE
NEXT_STORE:
                Resume STORE_DONE
STORE_DONE:
                Err.Clear()
            Next

        Else
            'abort if couldn't log on
            strEmailAddress = ""
            GoTo PROC_EXIT

        End If

' Reached when not logged on or when no store matches, returning "".
PROC_EXIT:
        objStore = Nothing
        objSession = Nothing
        Return strEmailAddress

PROC_ERR:
        MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbExclamation + vbOKOnly, "basEmailAccounts.ExchangeAccountSMTPAddress - " & g_AppTitle)
        Err.Clear()
        strEmailAddress = ""
        Resume PROC_EXIT

    End Function

End Module
