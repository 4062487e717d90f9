' Keeps one clsInspWrap per opened Outlook item window in the global g_colInspWrap collection,
' keyed by the string form of the g_WrapperID counter. AddInsp records the inspector and,
' depending on the item, either the mail item (with the task pane in pane mode) or the appointment
' item. It then returns the new key so the wrapper can later be removed through KillInsp.
' FindOutlookInspector maps a ribbon context back to its wrapper.
Option Compare Text
Option Explicit On
Option Strict Off

Imports Microsoft.Office.Interop.Outlook

Module basOutInsp

    Public Function AddInsp(ByVal Inspector As Inspector, ByVal Pane As Microsoft.Office.Core.CustomTaskPane) As String

        Dim objInspWrap As clsInspWrap
        Dim objMailItem As MailItem = Nothing
        Dim objAppItem As AppointmentItem

        objInspWrap = New clsInspWrap

        objAppItem = Nothing

        objInspWrap.Inspector = Inspector

        If TypeOf Inspector.CurrentItem Is MailItem Then
            objMailItem = TryCast(Inspector.CurrentItem, MailItem)
            If Not objMailItem Is Nothing Then

                Try
                    With objInspWrap
                        .MailItem = objMailItem
                        .AppointmentItem = Nothing
                        ' Only mail items get the task pane, and only when the display setting is
                        ' exactly "NOTESPANE", because String.Equals is case-sensitive.
                        If GetDisplaySetting().Equals("NOTESPANE") Then
                            .TaskPane = Pane
                        End If
                    End With

                Catch ex As System.Exception
                    MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basOutInsp.AddInsp1 - " & g_AppTitle)
                End Try
            End If
            'changes for appointment start
        ElseIf TypeOf Inspector.CurrentItem Is AppointmentItem Then
            objAppItem = TryCast(Inspector.CurrentItem, AppointmentItem)

            If Not objAppItem Is Nothing Then

                Try
                    With objInspWrap
                        .MailItem = Nothing
                        .AppointmentItem = objAppItem
                    End With

                Catch ex As System.Exception
                    MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basOutInsp.AddInsp2 - " & g_AppTitle)
                End Try
            End If
            'changes for appointment end
        End If
        ' The wrapper is registered even when the item is neither mail nor appointment, holding
        ' just the inspector.
        objInspWrap.Key = g_WrapperID

        If g_colInspWrap Is Nothing Then
            g_colInspWrap = New Collection
        End If

        g_colInspWrap.Add(objInspWrap, CStr(g_WrapperID))

        ' The returned ID is the collection key that KillInsp needs to remove this wrapper.
        AddInsp = g_WrapperID
        g_WrapperID = g_WrapperID + 1

        objInspWrap = Nothing
        objMailItem = Nothing
        objAppItem = Nothing

    End Function

    Public Sub KillInsp(ByVal WrapperID As Integer)
        Try
            ' A key that is not in the collection raises an error, which is shown to the user.
            g_colInspWrap.Remove(CStr(WrapperID))
        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basOutInsp.KInsp - " & g_AppTitle)
        End Try
    End Sub

    ''' <summary>
    ''' The wrapper whose inspector is the ribbon's window (IRibbonControl.Context), or Nothing.
    ''' </summary>
    Public Function FindOutlookInspector(ByVal objContext As Object) As clsInspWrap
        Dim objInspWrap As clsInspWrap
        For Each objInspWrap In g_colInspWrap
            ' Is compares references, so only the very same inspector object matches. The first
            ' match found is returned.
            If objInspWrap.Inspector Is objContext Then Return objInspWrap
        Next
        Return Nothing
    End Function

End Module
