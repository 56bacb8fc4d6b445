' Handles the context menus and resizing of a device-editing form that shows transponders in an
' access list and a no-access list. The detail and timezone actions read each access-list item's
' stored id through VB6 item data and load the lock plan for that id and editDeviceID from the
' database. The timezone action writes each changed plan back and then calls show_trd. The Opening
' handlers enable menu items from the current selection and item count, so the detail and timezone
' actions can only be chosen while an item is selected.
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class editDevicesF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one message for the first selected access-list item from its lock plan's timezone,
    ''' the set special-function bits of SPS1 to SPS3, those bytes in hex, and the matching
    ''' transponder's access mode.
    ''' </summary>
    Private Sub MI_AccessList_ShowDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_AccessList_ShowDetails.Click
        Dim LP As LockPlan
        Dim SpecialFunctions As String, bin As String
        Dim TransponderFunctions As String
        Dim TRD As Transponder

        LP = LockPlanDBConnector.Load(editDeviceID, VB6.GetItemData(LST_Access, LST_Access.SelectedIndex))

        If (LP Is Nothing) = False Then
            SpecialFunctions = ""
            ' The loop expects bin to be 24 characters, and maps position pc to function number 25
            ' - pc. For example, a "1" at the last position (pc = 24) adds "<1> ", and one at pc =
            ' 1 adds "<24> ". Walking down from 24 lists the lowest function numbers first.
            bin = FUNCTIONS1.Bin8(LP.SPS1) & FUNCTIONS1.Bin8(LP.SPS2) & FUNCTIONS1.Bin8(LP.SPS3)
            For pc As Integer = 24 To 1 Step -1
                If Mid(bin, pc, 1) = "1" Then SpecialFunctions = SpecialFunctions & "<" & (25 - pc) & "> "
            Next
            If SpecialFunctions = "" Then SpecialFunctions = Translate("txtNone")

            ' The transponder is looked up by the item id alone, without editDeviceID. A missing
            ' transponder shows as "none" instead of stopping the message.
            TRD = TransponderDBConnector.Load(VB6.GetItemData(LST_Access, LST_Access.SelectedIndex))

            If (TRD Is Nothing) = False Then
                Select Case TRD.TransponderAccessMode
                    Case Enums.TransponderAccessMode.Access : TransponderFunctions = Translate("txtTransponderNormal")
                    Case Enums.TransponderAccessMode.PermanentlyOpen : TransponderFunctions = Translate("txtTransponderPOpen")
                    Case Enums.TransponderAccessMode.PermanentlyClose : TransponderFunctions = Translate("txtTransponderPClose")
                    Case Else : TransponderFunctions = Translate("txtNone")
                End Select
            Else
                TransponderFunctions = Translate("txtNone")
            End If


            ' Right("00" & Hex(x), 2) pads each byte to two hex digits, so SPS1 = 10 gives "0A".
            ' The three bytes are written side by side in SPS1, SPS2, SPS3 order.
            FUNCTIONS1.MsgBox1(Translate("txtTimezone") & ": " & LP.TimeZone & Chr(13) & Chr(10) & Translate("subSpecialFunction") & ": " & Chr(13) & Chr(10) & SpecialFunctions & " [" & Microsoft.VisualBasic.Right("00" & Hex(LP.SPS1), 2) & Microsoft.VisualBasic.Right("00" & Hex(LP.SPS2), 2) & Microsoft.VisualBasic.Right("00" & Hex(LP.SPS3), 2) & "]" & Chr(13) & Chr(10) & Translate("txtTransponderFunction") & ": " & TransponderFunctions, MsgBoxStyle.Information, "[!]")
        Else
            ' Reached when no stored lock plan matches the selection.
            FUNCTIONS1.MsgBox1(Translate("txtSaveChangesFirst"), MsgBoxStyle.Critical, "[!]")
        End If
    End Sub

    Private Sub MI_AccessList_ChangeTimezone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_AccessList_ChangeTimezone.Click
        Dim IDX As Integer, I2 As Integer
        Dim TZ As Byte, LP As LockPlan
        Dim changeCNT As Integer

        If dataSaved = True Then
            If timezonesDialogF.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                TZ = timezonesDialogF.TZ
                ' TZ is a Byte, so it cannot be negative. Only 1 to 32 is accepted.
                If TZ < 1 Or TZ > 32 Then
                    FUNCTIONS1.MsgBox1(Translate("txtBadInput"), MsgBoxStyle.Critical, "[!]")
                Else
                    changeCNT = 0
                    ' Walks every index rather than SelectedIndex, so each selected item in a
                    ' multi-selection is updated.
                    For IDX = 0 To LST_Access.Items.Count - 1
                        If LST_Access.GetSelected(IDX) Then
                            I2 = VB6.GetItemData(LST_Access, IDX)

                            LP = LockPlanDBConnector.Load(editDeviceID, I2)

                            ' Selected items without a stored lock plan are skipped and left out
                            ' of changeCNT.
                            If (LP Is Nothing) = False Then
                                LP.TimeZone = TZ
                                LockPlanDBConnector.Save(LP)
                                changeCNT = changeCNT + 1
                            End If
                        End If
                    Next
                    ' Called once after all saves, before the summary message reports the count.
                    show_trd()
                    FUNCTIONS1.MsgBox1(Translate("txtChangedTimezone") & " " & TZ & Chr(13) & Chr(10) & Translate("txtChangedTransponders") & " " & changeCNT, MsgBoxStyle.Information, "[!]")
                End If
            End If
        Else
            FUNCTIONS1.MsgBox1(Translate("txtSaveChangesFirst"), MsgBoxStyle.Critical, "[!]")
        End If
    End Sub

    Private Sub MI_NoAccessList_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_NoAccessList_SelectAll.Click
        Dim IDX As Integer
        ' Hiding the list while the loop runs keeps it from redrawing after each SetSelected call.
        LST_NoAccess.Visible = False
        For IDX = 0 To LST_NoAccess.Items.Count - 1
            LST_NoAccess.SetSelected(IDX, True)
        Next
        LST_NoAccess.Visible = True
    End Sub

    Private Sub MI_NoAccessList_DeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_NoAccessList_DeselectAll.Click
        Dim IDX As Integer
        LST_NoAccess.Visible = False
        For IDX = 0 To LST_NoAccess.Items.Count - 1
            LST_NoAccess.SetSelected(IDX, False)
        Next
        LST_NoAccess.Visible = True
    End Sub

    Private Sub ContextMenuAccessList_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuAccessList.Opening
        ' A SelectedIndex of -1 means nothing is selected, so only the select and deselect items
        ' can be enabled, and only when the list has items.
        If LST_Access.SelectedIndex = -1 Then
            MI_AccessList_ShowDetails.Enabled = False
            MI_AccessList_ChangeTimezone.Enabled = False
            If LST_Access.Items.Count > 0 Then
                MI_AccessList_SelectAll.Enabled = True
                MI_AccessList_DeselectAll.Enabled = True
            Else
                MI_AccessList_SelectAll.Enabled = False
                MI_AccessList_DeselectAll.Enabled = False
            End If
        Else
            MI_AccessList_SelectAll.Enabled = True
            MI_AccessList_DeselectAll.Enabled = True
            MI_AccessList_ShowDetails.Enabled = True
            MI_AccessList_ChangeTimezone.Enabled = True
        End If
    End Sub

    Private Sub ContextMenuNoAccessList_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuNoAccessList.Opening
        If LST_NoAccess.Items.Count > 0 Then
            MI_NoAccessList_SelectAll.Enabled = True
            MI_NoAccessList_DeselectAll.Enabled = True
        Else
            MI_NoAccessList_SelectAll.Enabled = False
            MI_NoAccessList_DeselectAll.Enabled = False
        End If
    End Sub

    Private Sub editDevicesF_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim W As Integer
        ' Subtracts 55 pixels from the frame width and splits the rest evenly with integer
        ' division. For example, a width of 455 gives 200 for each panel, and 456 gives 200 as
        ' well.
        W = (FRA_Transponders.Width - 55) \ 2
        Panel8.Width = W
        Panel4.Width = W
    End Sub

    Private Sub MI_AccessList_ChangeTimezone_DisplayStyleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_AccessList_ChangeTimezone.DisplayStyleChanged

    End Sub
End Class
