' Edits the hotkey list and its editor fields on the options form, plus the timer-hotkey boxes and
' counter limits. Picking a row in lvKeys copies its columns into the editor controls. Changing
' the key name in cbxKeys decides whether the favorite and button combos are filled from the
' "Favorite" table of g_config or locked to the active favorite and button. Choosing a favorite
' then refills the button combo with that favorite's button titles. Each counter-size box sets its
' counter's maximum to the largest number with that many digits.
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles both ValueChanged and Validated, so SaveEnabled runs again when focus leaves the box
    ''' even if the value did not change.
    ''' </summary>
    Private Sub nudTransparentDir3_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudTransparentDir3.ValueChanged, nudTransparentDir3.Validated
        SaveEnabled(Me.cbxSaveToDir3, "nudTrn")
    End Sub


    Private Sub cbxKeys_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbxKeys.KeyPress

        ' Typed characters are discarded, so the key name cannot be typed in and changes only
        ' through the list or code.
        e.Handled = True

    End Sub

    Private Sub lvKeys_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvKeys.GotFocus

        ' Reuses the selection handler so the editor fields and Edit/Delete buttons are refreshed
        ' whenever the list gets focus again.
        lvKeys_SelectedIndexChanged(sender, e)

    End Sub

    Private Sub lvKeys_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvKeys.SelectedIndexChanged

        ' Only the first selected row is read, and the column order here must match the order the
        ' rows were built in.
        If lvKeys.SelectedItems.Count > 0 Then

            Me.btnEditKey.Enabled = True
            Me.btnDelKey.Enabled = True

            With lvKeys.SelectedItems.Item(0)

                Me.cbxKeys.Text = .SubItems(0).Text                                 ' KeyName
                Me.cbxKeyFavorite.Text = .SubItems(1).Text                          ' KeyFavorite
                Me.cbxKeyButton.Text = .SubItems(2).Text                            ' KeyButton
                ' Flag columns count as checked when their text is "ON" in any letter case, so
                ' "on" and "On" also check the box.
                Me.chkKeyTimer.Checked = .SubItems(3).Text.ToUpper.Equals("ON")     ' KeyTimer
                Me.chkKeyDrawMouse.Checked = .SubItems(4).text.ToUpper.Equals("ON") ' KeyDrawMouse
                ' Columns 6 to 13 map to the clipboard, Dir1, Dir2 and Dir3 flags, first for
                ' saving and then for running.
                Me.chkKeyEnableSaveClip.Checked = .SubItems(6).text.ToUpper.Equals("ON")    ' Enable ToClip
                Me.chkKeyEnableSaveDir1.Checked = .SubItems(7).text.ToUpper.Equals("ON")    ' Enable Save to Dir1
                Me.chkKeyEnableSaveDir2.Checked = .SubItems(8).text.ToUpper.Equals("ON")    ' Enable Save to Dir2
                Me.chkKeyEnableSaveDir3.Checked = .SubItems(9).text.ToUpper.Equals("ON")    ' Enable Save to Dir3
                Me.chkKeyEnableRunClip.Checked = .SubItems(10).text.ToUpper.Equals("ON")     ' Enable Clip Run
                Me.chkKeyEnableRunDir1.Checked = .SubItems(11).text.ToUpper.Equals("ON")     ' Enable Run in Dir1
                Me.chkKeyEnableRunDir2.Checked = .SubItems(12).text.ToUpper.Equals("ON")     ' Enable Run in Dir2
                Me.chkKeyEnableRunDir3.Checked = .SubItems(13).text.ToUpper.Equals("ON")     ' Enable Run in Dir3

            End With

        Else

            ' With no selection the editor fields keep their last values; only the Edit and Delete
            ' buttons are disabled.
            Me.btnEditKey.Enabled = False
            Me.btnDelKey.Enabled = False

        End If

    End Sub

    Private Sub cbxKeys_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxKeys.TextChanged

        ' The search is case-sensitive, so "LeftClick" locks the combos but "leftclick" does not.
        If cbxKeys.Text.IndexOf("Click") = -1 Then
            Select Case True
                ' When the favorite combo is already enabled and ActiveBefore is False, no Case
                ' branch runs, so the current lists and selections stay as they are.
                Case cbxKeyFavorite.Enabled
                    If ActiveBefore Then
                        GoTo SelectNew
                    End If
                Case Else
' Reached when the favorite combo was disabled, or by the GoTo when it was enabled and
' ActiveBefore is True.
SelectNew:
                    Me.cbxKeyFavorite.Items.Clear()
                    Me.cbxKeyFavorite.Items.Add("ActiveFavorite:")
                    For Each R As DataRow In g_config.Tables("Favorite").Rows
                        Me.cbxKeyFavorite.Items.Add(R("FavoriteId"))
                    Next
                    Me.cbxKeyFavorite.Enabled = True
                    ' Clearing the selection makes the user pick a favorite before the button list
                    ' is filled.
                    Me.cbxKeyFavorite.SelectedIndex = -1
                    Me.cbxKeyButton.Items.Clear()
                    Me.cbxKeyButton.Enabled = True
                    Me.cbxKeyButton.SelectedIndex = -1
            End Select
        Else
            Me.cbxKeyFavorite.Items.Clear()
            Me.cbxKeyFavorite.Items.Add("ActiveFavorite:")
            Me.cbxKeyFavorite.Enabled = False
            ' Setting SelectedIndex raises cbxKeyFavorite_SelectedIndexChanged, which fills the
            ' bare BTN labels. The button combo is therefore cleared and refilled afterwards, so
            ' only "ActiveButton:" remains.
            Me.cbxKeyFavorite.SelectedIndex = 0
            Me.cbxKeyButton.Items.Clear()
            Me.cbxKeyButton.Items.Add("ActiveButton:")
            Me.cbxKeyButton.Enabled = False
            Me.cbxKeyButton.SelectedIndex = 0
        End If
    End Sub

    Private Sub cbxKeyFavorite_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxKeyFavorite.SelectedIndexChanged
        Me.cbxKeyButton.Items.Clear()
        ' Empty favorite text leaves the button list empty.
        If cbxKeyFavorite.Text.Length > 0 Then
            Dim bareLabels As Boolean = True
            Select Case cbxKeyFavorite.Text
                Case "ActiveFavorite:"
                Case Else
                    ' Single quotes are doubled for the DataTable.Select filter, so A'B becomes
                    ' FavoriteId='A''B'.
                    Dim Favs() As DataRow = g_config.Tables("Favorite").Select(String.Format("FavoriteId='{0}'", cbxKeyFavorite.Text.Replace("'", "''")))
                    ' Zero matches or duplicate rows both fall through to bare labels without
                    ' titles.
                    If Favs.Length = 1 Then
                        cbxKeyButton.Items.Add("BTN0:" & Favs(0).Item("PTN0_TITLE").ToString)
                        cbxKeyButton.Items.Add("BTN1:" & Favs(0).Item("PTN1_TITLE").ToString)
                        cbxKeyButton.Items.Add("BTN2:" & Favs(0).Item("PTN2_TITLE").ToString)
                        cbxKeyButton.Items.Add("BTN3:" & Favs(0).Item("PTN3_TITLE").ToString)
                        cbxKeyButton.Items.Add("BTN4:" & Favs(0).Item("PTN4_TITLE").ToString)
                        cbxKeyButton.Items.Add("BTN5:" & Favs(0).Item("PTN5_TITLE").ToString)
                        bareLabels = False
                    End If
            End Select
            ' Also used for "ActiveFavorite:", whose buttons are not known until the active
            ' favorite is resolved.
            If bareLabels Then
                Me.cbxKeyButton.Items.Add("BTN0:")
                Me.cbxKeyButton.Items.Add("BTN1:")
                Me.cbxKeyButton.Items.Add("BTN2:")
                Me.cbxKeyButton.Items.Add("BTN3:")
                Me.cbxKeyButton.Items.Add("BTN4:")
                Me.cbxKeyButton.Items.Add("BTN5:")
            End If
        End If
    End Sub

    Private Sub chkTimerHotKey_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTimerHotKey.CheckedChanged
        ' All three timer key boxes can be used only while the timer hotkey option is checked.
        txtKeyTimerReset.Enabled = chkTimerHotKey.Checked
        txtKeyTimerReady.Enabled = chkTimerHotKey.Checked
        txtKeyTimerCancel.Enabled = chkTimerHotKey.Checked
    End Sub


    Private Sub txtKeyTimerReset_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKeyTimerReset.KeyPress
        ' Typed characters are discarded, so typing cannot edit this box.
        e.Handled = True
    End Sub

    Private Sub txtKeyTimerReady_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKeyTimerReady.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtKeyTimerCancel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKeyTimerCancel.KeyPress
        e.Handled = True
    End Sub

    Private Sub nudCounterSize1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCounterSize1.ValueChanged
        ' The maximum is the largest number with that many digits: a size of 3 gives 10^3 - 1 =
        ' 999, and a size of 0 gives 0. The ^ operator works on Double, so the result is converted
        ' back to Decimal for Maximum.
        nudCounter1.Maximum = CDec(10 ^ CDbl(nudCounterSize1.Value)) - 1
    End Sub

    Private Sub nudCounterSize2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCounterSize2.ValueChanged
        nudCounter2.Maximum = CDec(10 ^ CDbl(nudCounterSize2.Value)) - 1
    End Sub

    Private Sub nudCounterSize3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCounterSize3.ValueChanged
        nudCounter3.Maximum = CDec(10 ^ CDbl(nudCounterSize3.Value)) - 1
    End Sub

    Private Sub nudCounterSize4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCounterSize4.ValueChanged
        nudCounter4.Maximum = CDec(10 ^ CDbl(nudCounterSize4.Value)) - 1
    End Sub

    Private Sub nudCounterSize5_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCounterSize5.ValueChanged
        nudCounter5.Maximum = CDec(10 ^ CDbl(nudCounterSize5.Value)) - 1
    End Sub
End Class
