Option Compare Text
Option Explicit On
Option Strict Off

''' <summary>
''' The ribbon XML Connect.GetCustomUI hands to Office. Every callback named here is a public member
''' of Connect; the labels, states and images that change are asked of those callbacks.
''' </summary>
Module basRibbon

    ''' <summary>
    ''' Shared by the compose and read ribbons. Its label and supertip come from Connect callbacks
    ''' rather than fixed attributes, so the text can differ between calls without new XML.
    ''' </summary>
    Private Const RIBBON_NOTES_BUTTON As String =
        "<button id=""cmdEmailNotes"" getLabel=""cmdEmailNotes_Label"" getSupertip=""cmdEmailNotes_GetSupertip"" onAction=""cmdEmailNotes_Click""/>"
    ''' <summary>
    ''' Help has a fixed label, but whether it shows is decided by cmdHelp_GetVisible, so it can be
    ''' hidden without changing this XML.
    ''' </summary>
    Private Const RIBBON_HELP_BUTTON As String =
        "<button id=""cmdHelp"" label=""Help"" getSupertip=""cmdHelp_GetSupertip"" getVisible=""cmdHelp_GetVisible"" onAction=""cmdHelp_Click""/>"

    ''' <summary>
    ''' The compose ribbon holds only the notes button followed by Help, placed on the built-in
    ''' new-message tab.
    ''' </summary>
    Public Function GetRibbonMailCompose() As String
        Return RibbonXML("Ribbon_OnLoad", "TabNewMailMessage", RIBBON_NOTES_BUTTON & RIBBON_HELP_BUTTON)
    End Function

    ''' <summary>
    ''' strDisplaySetting takes no part in building the XML, so every value gives the same markup.
    ''' </summary>
    Public Function GetRibbonMailRead(ByVal strDisplaySetting As String) As String
        ' The Respond menu is enabled or disabled as a whole through SMnuRespond_GetEnabled. Its
        ' three buttons have fixed labels and no state callbacks of their own.
        Return RibbonXML("Ribbon_OnLoad", "TabReadMessage", RIBBON_NOTES_BUTTON &
            "<menu id=""SMnuRespond"" label=""Respond with Notes"" getEnabled=""SMnuRespond_GetEnabled"">" &
            "<button id=""cmdReplyWithNotes"" label=""Reply with Notes"" onAction=""cmdReplyWithNotes_Click""/>" &
            "<button id=""cmdReplyToAllWithNotes"" label=""Reply All with Notes"" onAction=""cmdReplyToAllWithNotes_Click""/>" &
            "<button id=""cmdForwardWithNotes"" label=""Forward with Notes"" onAction=""cmdForwardWithNotes_Click""/>" &
            "</menu>" & RIBBON_HELP_BUTTON)
    End Function

    ''' <summary>
    ''' Neither strDisplaySetting nor blnSearchNotes shapes the XML. Whether Search Notes shows is
    ''' asked of cmdSearchNotesExplorer_GetVisible instead. This ribbon loads through
    ''' ERibbon_OnLoad, not Ribbon_OnLoad.
    ''' </summary>
    Public Function GetRibbonExplorerFolder(ByVal strDisplaySetting As String, ByVal blnSearchNotes As Boolean) As String
        ' In the More menu, only Register has a visibility callback. The other items always show,
        ' though SMnuMoreExplorer_GetEnabled can disable the whole menu.
        Return RibbonXML("ERibbon_OnLoad", "TabMail",
            "<button id=""cmdEmailNotesExplorer"" getLabel=""cmdEmailNotesExplorer_Label"" getSupertip=""cmdEmailNotesExplorer_GetSupertip"" getEnabled=""cmdEmailNotesExplorer_GetEnabled"" onAction=""cmdEmailNotesExplorer_Click""/>" &
            "<button id=""cmdSearchNotesExplorer"" label=""Search Notes"" getImage=""cmdSearchNotesExplorer_GetImage"" getVisible=""cmdSearchNotesExplorer_GetVisible"" getEnabled=""cmdSearchNotesExplorer_GetEnabled"" onAction=""cmdSearchNotesExplorer_Click""/>" &
            "<menu id=""SMnuRespondExplorer"" label=""Respond with Notes"" getEnabled=""SMnuRespondExplorer_GetEnabled"">" &
            "<button id=""cmdReplyWithNotesRibbon"" label=""Reply with Notes"" onAction=""cmdReplyWithNotesRibbon_Click""/>" &
            "<button id=""cmdReplyToAllWithNotesRibbon"" label=""Reply All with Notes"" onAction=""cmdReplyToAllWithNotesRibbon_Click""/>" &
            "<button id=""cmdForwardWithNotesRibbon"" label=""Forward with Notes"" onAction=""cmdForwardWithNotesRibbon_Click""/>" &
            "</menu>" &
            "<menu id=""SMnuMoreExplorer"" label=""More"" getEnabled=""SMnuMoreExplorer_GetEnabled"">" &
            "<button id=""cmdAddENViewRibbon"" label=""Add EmailNotes View"" onAction=""cmdAddENViewRibbon_Click""/>" &
            "<button id=""cmdENSettingsRibbon"" label=""Settings"" onAction=""cmdENSettingsRibbon_Click""/>" &
            "<button id=""cmdENCheckForUpdatesRibbon"" label=""Check for Updates"" onAction=""cmdENCheckForUpdatesRibbon_Click""/>" &
            "<button id=""cmdENBuyEmailNotesRibbon"" label=""Buy EmailNotes"" onAction=""cmdENBuyEmailNotesRibbon_Click""/>" &
            "<button id=""cmdENRegisterEmailNotesRibbon"" label=""Register EmailNotes"" getVisible=""cmdENRegisterEmailNotesRibbon_GetVisible"" onAction=""cmdENRegisterEmailNotesRibbon_Click""/>" &
            "<button id=""cmdENContactSupportRibbon"" label=""Contact Support"" onAction=""cmdENContactSupportRibbon_Click""/>" &
            "<button id=""cmdENHelpRibbon"" label=""Help"" onAction=""cmdENHelpRibbon_Click""/>" &
            "<button id=""cmdENAboutRibbon"" label=""About EmailNotes"" onAction=""cmdENAboutRibbon_Click""/>" &
            "</menu>")
    End Function

    ''' <summary>
    ''' One EmailNotes group on the given built-in tab.
    ''' </summary>
    Private Function RibbonXML(ByVal strOnLoad As String, ByVal strTabIdMso As String, ByVal strControls As String) As String
        ' idMso adds the group to an existing built-in tab instead of creating a new tab. The
        ' arguments are joined in unescaped, so they must not contain quotes or markup. All three
        ' ribbons use the same group id, grpEmailNotes.
        Return "<customUI xmlns=""http://schemas.microsoft.com/office/2006/01/customui"" onLoad=""" & strOnLoad & """>" &
            "<ribbon><tabs><tab idMso=""" & strTabIdMso & """><group id=""grpEmailNotes"" label=""EmailNotes"">" &
            strControls & "</group></tab></tabs></ribbon></customUI>"
    End Function

End Module
