' Stand-in for Outlook's program (not Outlook): an inspector window of stubs/OutlookHost showing one
' item (sender, recipients, subject, attachments, body) with the add-in's ribbon and task pane. A received or
' sent mail offers Reply, Reply All and Forward; a new or response mail is edited here and sent with
' Send. Focus raises the inspector's Activate; closing the window closes the inspector.
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmInspector
    Inherits Form

    Private WithEvents m_objInsp As Outlook.Inspector
    Private ReadOnly m_objItem As Object
    Private ReadOnly m_Ribbon As clsRibbon
    Private ReadOnly tlpHeader As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2}
    Private ReadOnly txtTo As New TextBox
    Private ReadOnly txtCc As New TextBox
    Private ReadOnly txtSubject As New TextBox
    Private ReadOnly txtBody As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical}

    Public Sub New(ByVal objInsp As Outlook.Inspector)
        m_objInsp = objInsp
        m_objItem = objInsp.CurrentItem
        Dim blnMail As Boolean = TypeOf m_objItem Is Outlook.MailItem
        Dim blnCompose As Boolean = blnMail AndAlso Not m_objItem.Sent
        Text = objInsp.Caption
        Size = New Size(1000, 700)
        Dim tsRibbon As New ToolStrip
        If blnCompose Then
            tsRibbon.Items.Add("Send", Nothing, AddressOf Send_Click)
        ElseIf blnMail Then
            Dim objMail As Outlook._MailItem = CType(m_objItem, Outlook._MailItem)
            tsRibbon.Items.Add("Reply", Nothing, Sub() ShowResponse(objMail.Reply()))
            tsRibbon.Items.Add("Reply All", Nothing, Sub() ShowResponse(objMail.ReplyAll()))
            tsRibbon.Items.Add("Forward", Nothing, Sub() ShowResponse(objMail.Forward()))
        End If
        txtBody.ReadOnly = Not blnCompose
        tlpHeader.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        If Not blnCompose Then AddField("From:", New TextBox With {.Text = m_objItem.SenderName & " <" & m_objItem.SenderEmailAddress & ">"})
        If blnMail Then
            AddField("To:", txtTo).Text = m_objItem.To
            AddField("Cc:", txtCc).Text = m_objItem.CC
        End If
        AddField("Subject:", txtSubject).Text = m_objItem.Subject
        If m_objItem.Attachments.Count > 0 Then AddField("Attached:", New TextBox With {.Text = Join(CType(m_objItem.Attachments, IEnumerable).Cast(Of Object)().Select(Function(a) CStr(a.FileName)).ToArray(), "; ")}).ReadOnly = True
        txtBody.Text = Replace(Replace(m_objItem.Body & "", vbCrLf, vbLf), vbLf, vbCrLf)
        Controls.AddRange({txtBody, tlpHeader, tsRibbon})
        ' As in Outlook, the item holds what the window shows as it is typed.
        AddHandler txtTo.TextChanged, Sub() m_objItem.To = txtTo.Text
        AddHandler txtCc.TextChanged, Sub() m_objItem.CC = txtCc.Text
        AddHandler txtSubject.TextChanged, Sub() m_objItem.Subject = txtSubject.Text
        AddHandler txtBody.TextChanged, Sub() m_objItem.Body = txtBody.Text
        m_Ribbon = New clsRibbon(tsRibbon, "Microsoft.Outlook." & If(blnMail, "Mail", "Post") & If(blnCompose, ".Compose", ".Read"), objInsp)
        HostWindow(Me, objInsp)
    End Sub

    ''' <summary>A header line: its label and its box, editable only while composing.</summary>
    Private Function AddField(ByVal strLabel As String, ByVal txtField As TextBox) As TextBox
        tlpHeader.Controls.Add(New Label With {.Text = strLabel, .AutoSize = True, .Anchor = AnchorStyles.Left})
        txtField.Dock = DockStyle.Fill
        txtField.ReadOnly = txtBody.ReadOnly
        tlpHeader.Controls.Add(txtField)
        Return txtField
    End Function

    ''' <summary>A reply or forward (Nothing when the add-in cancelled it) opens in its own inspector.</summary>
    Private Shared Sub ShowResponse(ByVal objResponse As Outlook.MailItem)
        If objResponse IsNot Nothing Then objResponse.Display()
    End Sub

    ''' <summary>The mail's Send: its Send and ItemSend events, then Sent Items.</summary>
    Private Sub Send_Click(ByVal sender As Object, ByVal e As EventArgs)
        CType(m_objItem, Outlook._MailItem).Send()
    End Sub

    Private Sub frmInspector_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        txtBody.Select(0, 0)
    End Sub

    Private Sub frmInspector_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        CType(m_objInsp, Outlook._Inspector).Activate()
    End Sub

    Private Sub m_objInsp_Close() Handles m_objInsp.Close
        Close()
    End Sub

    Private Sub frmInspector_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        m_Ribbon.Detach()
        CType(m_objInsp, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
    End Sub

End Class
