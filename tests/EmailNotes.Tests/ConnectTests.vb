Imports System.Reflection
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in connects the way Outlook loads it, with its own pieces (licence glue, ribbon
''' XML, notes folder) in place.
''' </summary>
Public Class ConnectTests
    Implements IClassFixture(Of AddinSetup)

    ''' <summary>
    ''' The one Outlook start shared by every test in this class; xUnit builds it once and hands it
    ''' to each test's constructor, so the tests share one mailbox and its notes.
    ''' </summary>
    Private ReadOnly m_Setup As AddinSetup

    Public Sub New(ByVal objSetup As AddinSetup)
        m_Setup = objSetup
    End Sub

    <Fact>
    Public Sub NotesFolderExistsAfterStartup()
        ' The Inbox's Parent is the store's root folder; it is held as Object so that
        ' Folders("...") lookups by name are late-bound, and the notes folder is looked for two
        ' levels below it.
        Dim objRoot As Object = m_Setup.OutlookApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent
        Assert.NotNull(objRoot.Folders("Veldebex Settings").Folders("EmailNote"))
    End Sub

    ''' <summary>
    ''' Each callback in the three ribbon XMLs is a public member of Connect with the signature Office
    ''' calls it with.
    ''' </summary>
    <Fact>
    Public Sub RibbonCallbacksExistOnConnect()
        Dim objMethod As MethodInfo
        Dim strXML As String
        ' Each of the three ribbon XMLs is checked: compose, read and explorer, the last two built
        ' with the argument values shown.
        For Each strXML In {GetRibbonMailCompose(), GetRibbonMailRead("NOTESBUTTON"), GetRibbonExplorerFolder("NOTESPANE", False)}
            For Each objAttr As XAttribute In XDocument.Parse(strXML).Descendants().Attributes()
                ' By this test's rule only attributes whose names start with "on" or "get" name
                ' callbacks; ids, labels and other attributes are skipped.
                If objAttr.Name.LocalName.StartsWith("on") OrElse objAttr.Name.LocalName.StartsWith("get") Then
                    objMethod = GetType(EmailNotes.Connect).GetMethod(objAttr.Value)
                    Assert.True(objMethod IsNot Nothing, objAttr.Value & " is not on Connect")
                    ' onLoad must take the IRibbonUI and every other callback the IRibbonControl;
                    ' Single also fails the test when the method has no parameter or more than
                    ' one.
                    Assert.Equal(IIf(objAttr.Name.LocalName = "onLoad", GetType(IRibbonUI), GetType(IRibbonControl)), objMethod.GetParameters().Single().ParameterType)
                    Select Case objAttr.Name.LocalName
                        Case "onLoad", "onAction"
                            Assert.Equal(GetType(Void), objMethod.ReturnType)
                        Case "getLabel", "getSupertip"
                            Assert.Equal(GetType(String), objMethod.ReturnType)
                        Case "getVisible", "getEnabled"
                            Assert.Equal(GetType(Boolean), objMethod.ReturnType)
                        ' Any other get callback, for which no fixed type is checked here, just
                        ' has to return a value.
                        Case Else
                            Assert.NotEqual(GetType(Void), objMethod.ReturnType)
                    End Select
                End If
            Next
        Next
    End Sub

    <Fact>
    Public Sub FreshProfileRunsTheTrial()
        ' gDemo is True only when the evaluation screen's Try was clicked by the timer in
        ' AddinSetup.
        Assert.True(gDemo, "the start-up screen's Try was not taken")
        Assert.False(clsArmCopy.IsRegistered)
        Assert.False(clsArmCopy.Expired)
        ' A cleared profile must start a full trial of 30 days; DaysLeft is widened to Long so it
        ' compares with 30L.
        Assert.Equal(30L, CLng(clsArmCopy.DaysLeft))
        Assert.False(TrialExpired())
        Assert.True(LicenseCheckAndDisplay())
    End Sub

End Class
