' Both entry points find the running Outlook instance through COM, get the object exposed by the
' add-in registered as "EmailNotes.Connect", and call WordEditorVariablesGet to fill the shared
' globals before doing anything else. LicenseOKInEditor then gates the action on gLicenced. Only
' when that check passes is the work done and the globals handed back with WordEditorVariablesSet,
' whose second slot is left empty.
Option Explicit On
Imports System.Runtime.InteropServices

Public Class clsButtons

    Public Sub Help()

        Dim oAddIn As Object
        Dim oCom As Object
        Dim oOutlook As Object

        oOutlook = Marshal.GetActiveObject("Outlook.Application")
        oAddIn = oOutlook.COMAddIns.Item("EmailNotes.Connect")
        oCom = oAddIn.Object
        oCom.WordEditorVariablesGet(gLicenced, gRDOSession, gDemo, gblnGoogleApp, gDataFile, g_OutlookVersion, g_AppTitle)
        If LicenseOKInEditor() = True Then
            Call ShowHelp(oOutlook.Parent) 'This is the Word App
            oCom.WordEditorVariablesSet(gRDOSession, , gDemo, gblnGoogleApp, gDataFile, g_OutlookVersion, g_AppTitle)
        End If

        Marshal.ReleaseComObject(oOutlook) : oOutlook = Nothing
        oAddIn = Nothing
        oCom = Nothing

    End Sub

    Public Sub AddNotes()

        Dim oAddIn As Object
        Dim oCom As Object

        Dim oOutlook As Object

        oOutlook = Marshal.GetActiveObject("Outlook.Application")
        oAddIn = oOutlook.COMAddIns.Item("EmailNotes.Connect")
        oCom = oAddIn.Object
        oCom.WordEditorVariablesGet(gLicenced, gRDOSession, gDemo, gblnGoogleApp, gDataFile, g_OutlookVersion, g_AppTitle)

        ' golApp points at Outlook only while EmailNotesButtonClicked runs, and is reset to
        ' Nothing right after.
        golApp = oOutlook

        If LicenseOKInEditor() = True Then
            Err.Clear()
            Call EmailNotesButtonClicked(ClickedFrom.Inspector, True)
            oCom.WordEditorVariablesSet(gRDOSession, , gDemo, gblnGoogleApp, gDataFile, g_OutlookVersion, g_AppTitle)
        End If

        golApp = Nothing
        Marshal.ReleaseComObject(oOutlook) : oOutlook = Nothing
        oAddIn = Nothing
        oCom = Nothing

    End Sub

    Public Function LicenseOKInEditor() As Boolean
        ' A False gLicenced shows a warning and returns False, so callers skip both their action
        ' and the write-back of the globals.
        If gLicenced = False Then
            MessageBox4Word("The Trial Period for this software has expired." & vbNewLine & vbNewLine & "Please purchase an unlock code to continue using this software.", 48, "Trial Expired")
            LicenseOKInEditor = False
        Else
            LicenseOKInEditor = True
        End If
    End Function

End Class
