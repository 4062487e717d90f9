' Keeps one clsExplWrap per Outlook explorer window in the global g_colExplWrap collection. Each
' wrapper is stored under the string form of an ever-increasing counter that also becomes its Key.
' KillExpl and RemoveWrappedExplorer use that key to unregister wrappers. The first registration
' also triggers the license check and startup screens.
Option Compare Text
Option Explicit On
Option Strict Off

Imports Microsoft.Office.Interop.Outlook

Module basOutExpl

    Public blnAddinOnConnectionAddExpl As Boolean

    Public Sub AddExpl(ByVal Explorer As Explorer, ByVal Pane As Microsoft.Office.Core.CustomTaskPane)
        Dim objExplWrap As clsExplWrap
        Dim strDisplaySetting As String = ""
        objExplWrap = New clsExplWrap
        Try

            objExplWrap.Explorer = Explorer

            strDisplaySetting = GetDisplaySetting()
            ' String.Equals ignores Option Compare Text and is case-sensitive, so the setting must
            ' be exactly "NOTESPANE" before the pane is attached.
            If strDisplaySetting.Equals("NOTESPANE") Then
                objExplWrap.TaskPane = Pane
            End If

            objExplWrap.Key = g_WrapperIDExpl

            If g_colExplWrap Is Nothing Then
                g_colExplWrap = New Collection
            End If

            ' Key is set before Add so the wrapper holds the same value it is stored under. The
            ' counter advances only after InitButton returns.
            g_colExplWrap.Add(objExplWrap, CStr(g_WrapperIDExpl))
            objExplWrap.InitButton()
            g_WrapperIDExpl = g_WrapperIDExpl + 1

            ' While gStartUpScreensShows is False, the license is loaded, revoked if the stored
            ' UserKey is disabled, and the startup screens are shown.
            If gStartUpScreensShows = False Then
                gLicenced = LicenseLoad()
                If DisabledUnlockCode(GetSetting(gAppName, gSectionName, "UserKey", "")) Then
                    gLicenced = False
                End If
                StartupScreens(False)
            End If

        Catch ex As System.Exception
            ' Error 91 with no pane supplied is cleared silently. Any other error is shown to the
            ' user.
            Select Case Err.Number
                Case 91
                    'Object variable not set
                    If Pane Is Nothing Then
                        Err.Clear()
                    Else
                        MsgBox("Error " & Err.Number & ": " & Err.Description, vbExclamation, "basOutExpl.AddExpl - " & g_AppTitle)
                    End If
                Case Else
                    MsgBox("Error " & Err.Number & ": " & Err.Description, vbExclamation, "basOutExpl.AddExpl - " & g_AppTitle)
            End Select
        End Try
        objExplWrap = Nothing
    End Sub

    Public Sub KillExpl(ByVal WrapperID As Integer)
        Try
            If Not g_colExplWrap Is Nothing Then
                g_colExplWrap.Remove(CStr(WrapperID))
            End If
        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basOutExpl.KExpl - " & g_AppTitle)
        End Try
    End Sub

    Public Sub RemoveWrappedExplorer()
        Dim objExplWrap As clsExplWrap

        ' Errors here, including a collection that was never created, are suppressed and then
        ' cleared.
        On Error Resume Next

        For Each objExplWrap In g_colExplWrap
            KillExpl(objExplWrap.Key)
            g_colExplWrap.Remove(objExplWrap.Key)
        Next
        Err.Clear()
        objExplWrap = Nothing
    End Sub

End Module
