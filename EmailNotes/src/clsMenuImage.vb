Option Compare Text

''' <summary>
''' Sets menu item bitmaps and radio checks through user32 calls on the menu of a window handle.
''' </summary>
Public Class clsMenuImage

   ' ***************************************************************************
   '   Purpose: Adds menu images to a form.
   '   Source:  #6 Menu Image - Supports VS.Net and Existing menu's
   ' ***************************************************************************

   ' Form variable - pass to class
   '   The handle to the window owning the menu to be modified.
   Public lHwnd As Long

   ' Collection of pic objects
   Dim oPics As Collection

   ' Define variables ***********************************************************
   '   The handle of the menu to use
   Dim lngMenu As Long
   '   The handle to the sub-menu to use
   Dim lngSubMenu As Long
   '   The Unique ID of the Item you wish to modify
   Dim lngMenuItemID As Long
   '   Variable to store getting the return value of the API Call
   Dim lngRet As Long
   '   The Menu Position It's a Constant for use
   '   in functions CheckMenuRadioItem and SetMenuItemBitmaps
   Const MF_BYPOSITION = &H400&
   Const MF_CHECKED = &H8&

   ' Declarations ***************************************************************
   Private Declare Function GetMenu Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
   Private Declare Function GetSubMenu Lib "user32" (ByVal hMenu As IntPtr, ByVal nPos As Integer) As IntPtr
   Private Declare Function GetMenuItemID Lib "user32" (ByVal hMenu As IntPtr, ByVal nPos As Integer) As Integer
   Private Declare Function SetMenuItemBitmaps Lib "user32" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As Integer, ByVal hBitmapUnchecked As IntPtr, ByVal hBitmapChecked As IntPtr) As Integer
   Private Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As IntPtr) As Integer
   Private Declare Function GetMenuState Lib "user32" (ByVal hMenu As IntPtr, ByVal wID As Integer, ByVal wFlags As Integer) As Integer
   Private Declare Function CheckMenuRadioItem Lib "user32" (ByVal hMenu As IntPtr, ByVal un1 As Integer, ByVal un2 As Integer, ByVal un3 As Integer, ByVal un4 As Integer) As Integer

   Public Sub New()
      Class_Initialize()
   End Sub

   ''' <summary>
   ''' iMenu and iSubMenu are 1-based, matching the i + 1, j + 1 lookup in CreateMenu. Keys separate
   ''' the two numbers, so menu 1 item 12 and menu 11 item 2 stay distinct. Adding the same position
   ''' twice raises a duplicate key error and returns False.
   ''' </summary>
   Public Function AddIcon(ByVal oImage As stdole.StdPicture, ByVal iMenu As Integer, ByVal iSubMenu As Integer) As Boolean
      On Error GoTo ErrHand
      AddIcon = True
      oPics.Add(oImage, "KEY" & CStr(iMenu) & "_" & CStr(iSubMenu))
      Exit Function
ErrHand:
      MsgBox(Err.Description, vbCritical, "Easy Menu Images Error!")
      AddIcon = False
   End Function

   Public Function CreateMenu(ByVal lFormHandle As Long) As Boolean
      On Error GoTo ErrHand
      Dim i As Long, j As Long
      CreateMenu = True
      '   Gets the handle of the particular menu specified
      '   by the handle of the window.
      lngMenu = GetMenu(lFormHandle)

      ' ------------------------------------------------------------------------
      '   nPos is The position, starting at 0, of the sub-menu to retrieve.
      For i = 0 To GetMenuItemCount(lngMenu) - 1
         lngSubMenu = GetSubMenu(lngMenu, i)

         '   Just loop through all the items in a menu and
         '   add the icon to each one
         For j = 0 To GetMenuItemCount(lngSubMenu) - 1
            lngMenuItemID = GetMenuItemID(lngSubMenu, j)

            '   On Error Resume Next because it will error if there is an item that
            '   has no icon.  (a separator for instance)

            On Error Resume Next
            ' A missing key raises an error in the Collection lookup. Resume Next skips it,
            ' leaving items without an added image unchanged.
            lngRet = SetMenuItemBitmaps(lngMenu, lngMenuItemID, 0&, oPics("KEY" & i + 1 & "_" & j + 1), oPics("KEY" & i + 1 & "_" & j + 1))
            On Error GoTo ErrHand

         Next
      Next
      Exit Function

ErrHand:
        MsgBox(Err.Description, vbCritical, "Easy Menu Images Error!")
        CreateMenu = False
    End Function

   ''' <summary>
   ''' Works only on the second top-level menu, treating positions 0 to 3 as one radio group. lpos
   ''' is 1-based, so lpos 2 checks position 1.
   ''' </summary>
   Public Function SetMenuRadio(ByVal lpos As Long)
      '   Gets the handle of the particular menu specified
      '   by the handle of the window.
      lngMenu = GetMenu(lHwnd)
      '   nPos is The position, starting at 0, of the sub-menu to retrieve.
      lngSubMenu = GetSubMenu(lngMenu, 1) 'change to your menu item

      '   the function deselects all items in the group and Checks the item you want
      Dim lngResult As Long = CheckMenuRadioItem(lngSubMenu, 0, 3, lpos - 1, MF_BYPOSITION)    'here you can change the range to fit your needs
    End Function

   ''' <summary>
   ''' lMenu and lSubMenu are 1-based. Only a state of exactly 520 counts as checked.
   ''' </summary>
   Public Function CheckRadioMenu(ByVal lMenu As Long, ByVal lSubMenu As Long) As Boolean
      '   Get the handle to the Menu
      lngMenu = GetMenu(lHwnd)

      '   Get the handle of the submenu
      lngSubMenu = GetSubMenu(lngMenu, lMenu - 1)

      '   Get the status of the Menu Item
      Dim lngState As Long = GetMenuState(lngSubMenu, lSubMenu - 1, MF_BYPOSITION)

      '   If the Return value is checked then return True, else return False
      If lngState = 520 Then
         '   Return That the value is checked
         CheckRadioMenu = True
      Else
         CheckRadioMenu = False
      End If
   End Function

   ''' <summary>
   ''' Returns the 1-based position of the first item whose state is 520. Returns 0 when there is
   ''' none, including for an empty submenu.
   ''' </summary>
   Public Function GetRadioMenuFromGroup(ByVal lMenu) As Long
      Dim i As Long
      Dim lngState As Long

      '   Get the handle to the Menu
      lngMenu = GetMenu(lHwnd)
      '   Get the handle of the submenu
      lngSubMenu = GetSubMenu(lngMenu, lMenu - 1)

      '   Loop through every item in the menu to find which item is currently
      '   "Checked"
      For i = 0 To GetMenuItemCount(lngSubMenu) - 1

         '   Get the status of the Menu Item
         lngState = GetMenuState(lngSubMenu, i, MF_BYPOSITION)

         '   Return if it is checked
         If lngState = 520 Then
            '   return that this is the item that is checked
            GetRadioMenuFromGroup = i + 1
            Exit For
         Else
            '   If we're here then no item in the current group
            '   is checked so far.
            GetRadioMenuFromGroup = 0
         End If
      Next
   End Function

   Private Sub Class_Initialize()
      oPics = New Collection
   End Sub

   Private Sub Class_Terminate()
      oPics = Nothing
   End Sub

End Class
