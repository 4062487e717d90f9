' Builds Office command bar UI. Each New method first removes any existing item that matches the
' requested name or tag, then adds a fresh temporary one and sets its properties, so calling it
' again replaces the item instead of duplicating it. NewBar and NewMenu wrap everything in Try and
' return Nothing on any error. NewButton and NewComboBox ignore only errors from the lookup and
' delete, so a failing Controls.Add reaches the caller. Option Compare Text makes the bar-name
' match in NewBar case-insensitive.
Option Compare Text
Imports Microsoft.Office.Core

Public Class clsCommandBarsMaker
    Public Function NewBar(ByVal Bars As Microsoft.Office.Core.CommandBars, ByVal barName As String, ByVal Show As Boolean, ByVal Enabled As Boolean) As Microsoft.Office.Core.CommandBar
        NewBar = Nothing

        Dim aBar As Microsoft.Office.Core.CommandBar = Nothing
        Dim i As Integer, n As Integer
        Try
            n = Bars.Count
            ' Walks from Count down to 1 because Delete shifts later indexes down. With bars 3 and
            ' 4 both matching, a forward loop would delete 3, move the old 4 into slot 3, and skip
            ' it.
            For i = n To 1 Step -1
                aBar = Bars(i)
                If aBar.Name = barName Then
                    aBar.Delete()
                End If
            Next
            ' The last argument marks the bar as temporary, so it is not kept after the host
            ' application closes. The new bar docks at the top.
            aBar = Bars.Add(barName, MsoBarPosition.msoBarTop, Type.Missing, True)
            If Not aBar Is Nothing Then
                aBar.Enabled = Enabled
                aBar.Visible = Show
            End If
            Return aBar
        Catch
            Return Nothing
        End Try
    End Function
    Public Function NewMenu(ByVal Bar As CommandBar, ByVal popName As String, ByVal Tag As Object, ByVal Show As Boolean, ByVal ProgID As String, ByVal ShowDivider As Boolean, ByVal TipText As String, ByVal Enabled As Boolean, Optional ByVal lngBefore As Long = 0) As CommandBarPopup
        NewMenu = Nothing

        Dim aPopup As CommandBarPopup
        Try
            ' A recursive search by Tag also finds popups nested inside other popups. Only the
            ' first match is deleted.
            aPopup = TryCast(Bar.FindControl(MsoControlType.msoControlPopup, , Tag, , True), CommandBarPopup)
            If Not aPopup Is Nothing Then
                aPopup.Delete(False)
                aPopup = Nothing
            End If
            ' A position of 0 appends the popup at the end. Any other value inserts it before the
            ' control at that index.
            If lngBefore = 0 Then
                aPopup = TryCast(Bar.Controls.Add(MsoControlType.msoControlPopup, , , , True), CommandBarPopup)
            Else
                aPopup = TryCast(Bar.Controls.Add(MsoControlType.msoControlPopup, , , lngBefore, True), CommandBarPopup)
            End If
            If Not aPopup Is Nothing Then
                With aPopup
                    ' A Nothing Tag makes ToString throw, and the Catch turns that into a Nothing
                    ' result.
                    .Tag = Tag.ToString
                    .Caption = popName
                    .Visible = Show
                    .Enabled = Enabled
                    .BeginGroup = ShowDivider
                    .OnAction = ProgID
                    .TooltipText = TipText
                End With
            End If
            Return aPopup
        Catch
            Return Nothing
        End Try

    End Function

    Public Function NewButton(ByVal Bar As CommandBar, ByVal buttonName As String, ByVal Tag As String, ByVal Show As Boolean, ByVal ProgID As String, ByVal Style As MsoButtonStyle, ByVal ShowDivider As Boolean, ByVal TipText As String, ByVal Enabled As Boolean) As CommandBarButton
        NewButton = Nothing

        Dim aButt As CommandBarButton, thisCon As CommandBarControl, typeControl As MsoControlType
        Try
            ' TryCast yields Nothing when the control found with this tag is not a button. That
            ' control is left in place, and a new button is still added.
            aButt = TryCast(Bar.FindControl(Tag:=Tag, Recursive:=True), CommandBarButton)
            If Not aButt Is Nothing Then
                aButt.Delete(False)
            End If
        Catch ex As Exception
        End Try
        typeControl = MsoControlType.msoControlButton
        thisCon = Bar.Controls.Add(typeControl, , , , True)
        aButt = TryCast(thisCon, CommandBarButton)
        If Not aButt Is Nothing Then
            With aButt
                .Caption = buttonName
                .Visible = Show
                .Enabled = Enabled
                .Style = Style
                .BeginGroup = ShowDivider
                .Tag = Tag
                .OnAction = ProgID
                .TooltipText = TipText
            End With
        End If
        ' Returns Nothing if the added control cannot be cast to CommandBarButton.
        Return aButt
    End Function
    Public Function NewComboBox(ByVal Bar As CommandBar, ByVal comboName As String, ByVal Tag As String, ByVal Show As Boolean, ByVal ProgID As String, ByVal Style As MsoComboStyle, ByVal ShowDivider As Boolean, ByVal TipText As String, ByVal Enabled As Boolean) As CommandBarComboBox
        NewComboBox = Nothing

        Dim aCombo As CommandBarComboBox, thisCon As CommandBarControl, typeControl As MsoControlType
        Try
            aCombo = TryCast(Bar.FindControl(Tag:=Tag, Recursive:=True), CommandBarComboBox)
            If Not aCombo Is Nothing Then
                aCombo.Delete(False)
            End If
        Catch ex As Exception
        End Try
        typeControl = MsoControlType.msoControlComboBox
        thisCon = Bar.Controls.Add(typeControl, , , , True)
        aCombo = TryCast(thisCon, CommandBarComboBox)
        If Not aCombo Is Nothing Then
            With aCombo
                .Caption = comboName
                .Visible = Show
                .Enabled = Enabled
                .Style = Style
                .BeginGroup = ShowDivider
                .Tag = Tag
                ' Menus and buttons store ProgID as given; only the combo box wraps it in "!<"
                ' and ">".
                .OnAction = "!<" & ProgID & ">"
                .TooltipText = TipText
            End With
        End If
        Return aCombo
    End Function

End Class
