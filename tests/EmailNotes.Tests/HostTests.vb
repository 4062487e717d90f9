Imports OutlookHost
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Issue 6: the Outlook stand-in program's own start (stubs/OutlookHost, no window shown) loads the
''' sample mailbox and the add-in the way Outlook does, and its close saves the whole mailbox.
''' </summary>
Public Class HostTests

    <Fact>
    Public Sub StartWrapsTheExplorerWithPaneAndRibbon()
        Dim objExpl As Outlook.Explorer
        Dim strSaved As String = IO.Path.Combine(IO.Path.GetTempPath(), "HostTests-mailbox.xml")
        AddinSetup.ClearProfile()
        Using tmrTry As Timer = AddinSetup.AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick())
            objExpl = StartOutlook(SampleFile())
        End Using
        Try
            Assert.Equal(6, objExpl.CurrentFolder.Items.Count)
            Assert.Equal(1, g_colExplWrap.Count)
            Dim objExplWrap As clsExplWrap = g_colExplWrap(1)
            Assert.Same(objExpl, objExplWrap.Explorer)
            Assert.IsType(Of TaskPane)(objExplWrap.TaskPane.ContentControl)
            ' The host's ribbon for the explorer, from the XML the add-in returned, asks the button's label.
            Assert.Contains("id=""cmdEmailNotesExplorer""", g_colRibbonXml("Microsoft.Outlook.Explorer"))
            Dim tsRibbon As New ToolStrip
            Dim objRibbon As New clsRibbon(tsRibbon, "Microsoft.Outlook.Explorer", objExpl)
            Assert.Contains("Add N&otes", tsRibbon.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            objRibbon.Detach()
        Finally
            StopOutlook(strSaved)
        End Try
        Assert.Contains("<folder name=""EmailNote""", IO.File.ReadAllText(strSaved))
        IO.File.Delete(strSaved)
    End Sub

End Class
