' Handles the buttons and option toggles of the options form. Save copies every control value into
' the Startup row and the InputDevice table of the shared g_config DataSet, calls EncryptXml and
' then closes; Close leaves g_config untouched. The add, replace and delete buttons edit only the
' lvKeys list, whose fixed subitem order btnSave_Click reads back by index. Checkbox, extension
' and transparency events all go through SaveEnabled. SaveEnabled picks the controls of one save
' destination, and SaveEnabled_Private decides which of them are editable. A flag field stops the
' value changes made there from re-entering SaveEnabled.
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------
    '   保存ボタン押下
    '------------------------------------------------------------------------------
    Private Sub btnSave_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnSave.Click

        ' 未入力項目が無いか確認する
        If (CheckInvalidText(txtSaveToDir1, "フォルダ１", "Dir") = False) Then Exit Sub
        ' Each check returns False to abort the whole save before any g_config field is written,
        ' so a rejected entry leaves the stored settings as they were; the order of the checks
        ' decides which invalid field is reported first.
        If (CheckInvalidText(txtSaveToDir2, "フォルダ２", "Dir") = False) Then Exit Sub
        If (CheckInvalidText(txtSaveToDir3, "フォルダ３", "Dir") = False) Then Exit Sub
        If (CheckInvalidText(txtSaveToSubDir1, "サブフォルダ１", "Dir") = False) Then Exit Sub
        If (CheckInvalidText(txtSaveToSubDir2, "サブフォルダ２", "Dir") = False) Then Exit Sub
        If (CheckInvalidText(txtSaveToSubDir3, "サブフォルダ３", "Dir") = False) Then Exit Sub
        ' File name fields are passed the "File" mode instead of "Dir", so CheckInvalidText can
        ' judge them by a different rule than the folder fields.
        If (CheckInvalidText(txtSaveToFileName1, "ファイル名１", "File") = False) Then Exit Sub
        If (CheckInvalidText(txtSaveToFileName2, "ファイル名２", "File") = False) Then Exit Sub
        If (CheckInvalidText(txtSaveToFileName3, "ファイル名３", "File") = False) Then Exit Sub

        ' 起動オプション設定（全般）
        g_config.Tables("Startup").Rows(0)("SAVE_CLIP_ENABLED") = cbxSaveToClipboard.Checked
        ' All settings go into row 0 of the Startup table, which must already exist; each value is
        ' stored as the control's own type (Boolean, String or Decimal).
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_ENABLED") = cbxSaveToDir1.Checked
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_ENABLED") = cbxSaveToDir2.Checked
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_ENABLED") = cbxSaveToDir3.Checked
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_PATH") = txtSaveToDir1.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_PATH") = txtSaveToDir2.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_PATH") = txtSaveToDir3.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_SUBDIR") = txtSaveToSubDir1.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_SUBDIR") = txtSaveToSubDir2.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_SUBDIR") = txtSaveToSubDir3.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_FILENAME") = txtSaveToFileName1.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_FILENAME") = txtSaveToFileName2.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_FILENAME") = txtSaveToFileName3.Text
        g_config.Tables("Startup").Rows(0)("SAVE_CLIP_CMDLINE") = txtCommandLineClip.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_CMDLINE") = txtCommandLineDir1.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_CMDLINE") = txtCommandLineDir2.Text
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_CMDLINE") = txtCommandLineDir3.Text
        ' The SelectedIndex is stored, not the extension text, so the saved value depends on the
        ' item order in the combo box; -1 is stored when nothing is selected.
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_EXTENSION") = cbxExtension1.SelectedIndex
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_EXTENSION") = cbxExtension2.SelectedIndex
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_EXTENSION") = cbxExtension3.SelectedIndex
        g_config.Tables("Startup").Rows(0)("SAVE_CLIP_TRANSPARENT") = nudTransparentClip.Value
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_TRANSPARENT") = nudTransparentDir1.Value
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_TRANSPARENT") = nudTransparentDir2.Value
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_TRANSPARENT") = nudTransparentDir3.Value
        ' Background colours are stored as ARGB integers; a label set to Color.Transparent stores
        ' a value with alpha 0, which is how the PNG-at-100% case is kept.
        g_config.Tables("Startup").Rows(0)("SAVE_CLIP_BACK_COLOR") = lblBackColorClip.BackColor.ToArgb()
        g_config.Tables("Startup").Rows(0)("SAVE_DIR1_BACK_COLOR") = lblBackColorDir1.BackColor.ToArgb()
        g_config.Tables("Startup").Rows(0)("SAVE_DIR2_BACK_COLOR") = lblBackColorDir2.BackColor.ToArgb()
        g_config.Tables("Startup").Rows(0)("SAVE_DIR3_BACK_COLOR") = lblBackColorDir3.BackColor.ToArgb()
        ' Counters 1 to 5 share one loop: the Select picks that counter's size and reset controls,
        ' and the column names are built from i, so i = 3 writes FILE_COUNTER3_SIZE and
        ' FILE_COUNTER3_RESET.
        For i As Integer = 1 To 5
            Dim CounterReset As ComboBox = Nothing
            Dim CounterSize As NumericUpDown = Nothing
            Select Case (i)
                Case 1
                    CounterSize = nudCounterSize1
                    CounterReset = cbxCounterReset1
                Case 2
                    CounterSize = nudCounterSize2
                    CounterReset = cbxCounterReset2
                Case 3
                    CounterSize = nudCounterSize3
                    CounterReset = cbxCounterReset3
                Case 4
                    CounterSize = nudCounterSize4
                    CounterReset = cbxCounterReset4
                Case 5
                    CounterSize = nudCounterSize5
                    CounterReset = cbxCounterReset5
            End Select
            g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i & "_SIZE") = CounterSize.Value()
            Dim ResetStr As String = ""
            ' The reset combo box index becomes a keyword: 0 means no reset (empty string), 1 to 3
            ' year, month and day, and 4 to 10 a weekly reset starting from Sunday. For example,
            ' index 5 stores "WEEK-MON". An index outside 0 to 10, such as -1 with nothing
            ' selected, keeps the empty string.
            Select Case (CounterReset.SelectedIndex())
                Case 0
                    ResetStr = ""
                Case 1
                    ResetStr = "YEAR"
                Case 2
                    ResetStr = "MONTH"
                Case 3
                    ResetStr = "DAY"
                Case 4
                    ResetStr = "WEEK-SUN"
                Case 5
                    ResetStr = "WEEK-MON"
                Case 6
                    ResetStr = "WEEK-TUE"
                Case 7
                    ResetStr = "WEEK-WED"
                Case 8
                    ResetStr = "WEEK-THU"
                Case 9
                    ResetStr = "WEEK-FRI"
                Case 10
                    ResetStr = "WEEK-SAT"
            End Select
            g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i & "_RESET") = ResetStr
        Next

        ' The current counter values are written apart from their size and reset settings,
        ' straight from the Decimal values of the NumericUpDown controls.
        g_config.Tables("Startup").Rows(0)("FILE_COUNTER1") = nudCounter1.Value
        g_config.Tables("Startup").Rows(0)("FILE_COUNTER2") = nudCounter2.Value
        g_config.Tables("Startup").Rows(0)("FILE_COUNTER3") = nudCounter3.Value
        g_config.Tables("Startup").Rows(0)("FILE_COUNTER4") = nudCounter4.Value
        g_config.Tables("Startup").Rows(0)("FILE_COUNTER5") = nudCounter5.Value

        ' 既存の登録を一旦削除
        For intIndex As Integer = g_config.Tables("InputDevice").Rows.Count() - 1 To 0 Step -1
            ' Rows are removed from the last index down, so each RemoveAt leaves the indexes still
            ' to be visited unchanged. The table is then rebuilt from the list, so a device
            ' deleted from the list disappears from g_config.
            g_config.Tables("InputDevice").Rows.RemoveAt(intIndex)
        Next

        ' 入力デバイス設定の保存
        For r As Integer = 0 To lvKeys.Items.Count() - 1
            ' Each list row becomes one InputDevice row. SORT_NO is the 1-based list position, so
            ' the on-screen order is kept; the first item gets 1.
            Dim itemDevice As ListViewItem = lvKeys.Items(r)
            Dim newRow As DataRow = g_config.Tables("InputDevice").NewRow()
            newRow.Item("DeviceName") = itemDevice.Text
            newRow.Item("SORT_NO") = r + 1
            newRow.Item("ActionFavorite") = itemDevice.SubItems(1).Text
            newRow.Item("ActionButton") = itemDevice.SubItems(2).Text
            newRow.Item("ActionTimer") = itemDevice.SubItems(3).Text
            newRow.Item("DrawMouse") = itemDevice.SubItems(4).Text
            ' Subitem 5, the summary text built from the eight flags, is not stored. The flags
            ' themselves are saved from subitems 6 to 13 as their "ON"/"OFF" strings.
            newRow.Item("KeyEnableSaveClip") = itemDevice.SubItems(6).Text
            newRow.Item("KeyEnableSaveDir1") = itemDevice.SubItems(7).Text
            newRow.Item("KeyEnableSaveDir2") = itemDevice.SubItems(8).Text
            newRow.Item("KeyEnableSaveDir3") = itemDevice.SubItems(9).Text
            newRow.Item("KeyEnableRunClip") = itemDevice.SubItems(10).Text
            newRow.Item("KeyEnableRunDir1") = itemDevice.SubItems(11).Text
            newRow.Item("KeyEnableRunDir2") = itemDevice.SubItems(12).Text
            newRow.Item("KeyEnableRunDir3") = itemDevice.SubItems(13).Text
            g_config.Tables("InputDevice").Rows.Add(newRow)
        Next

        ' 不可視時の動作
        g_config.Tables("Startup").Rows(0)("MINIMIZED_FILTER") = rbMinFilterOn.Checked()

        ' タイマー設定
        g_config.Tables("Startup").Rows(0)("TIMER_SEC") = nudTimer.Value()
        ' Hotkey fields are stored as the raw text of their text boxes, with no check on their
        ' content here.
        g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY") = chkTimerHotKey.Checked()
        g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_RESET") = txtKeyTimerReset.Text()
        g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_READY") = txtKeyTimerReady.Text()
        g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_CANCEL") = txtKeyTimerCancel.Text()

        ' トレース設定
        g_config.Tables("Startup").Rows(0)("TRACE_OUTPUT") = chkTrace.Checked()

        ' 警告設定
        g_config.Tables("Startup").Rows(0)("WARNING_EX") = chkWarningStretch.Checked()

        ' 表示テキスト数
        g_config.Tables("Startup").Rows(0)("MAX_SHOW_TEXT_COUNT") = nudMaxShowTextCount.Value()

        ' メイン画面の透過設定
        g_config.Tables("Startup").Rows(0)("MAIN_WINDOW_TRANSPARENT") = nudMainWindowTransparent.Value

        ' キャプチャ選択画面の設定
        g_config.Tables("Startup").Rows(0)("WINDOW_SEARCH_TRANSPARENT") = nudWindowSearchTransparent.Value

        ' ファイルに反映
        EncryptXml()

        ' The form closes only after EncryptXml has been called with the fully updated g_config.
        Me.Close()

    End Sub

    '------------------------------------------------------------------------------
    '   閉じるボタン押下
    '------------------------------------------------------------------------------
    Private Sub btnClose_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnClose.Click

        ' Closes without writing anything, so none of the edits on this form, including changes to
        ' the device list, reach g_config.
        Me.Close()

    End Sub

    '------------------------------------------------------------------------------
    '   「参照...」ボタン押下（１）
    '------------------------------------------------------------------------------
    Private Sub btnSaveToDir1_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnSaveToDir1.Click

        ' The three browse buttons share btnSaveToDirX_Click, each passing the text box that the
        ' chosen folder belongs in.
        btnSaveToDirX_Click(txtSaveToDir1)

    End Sub

    '------------------------------------------------------------------------------
    '   「参照...」ボタン押下（２）
    '------------------------------------------------------------------------------
    Private Sub btnSaveToDir2_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnSaveToDir2.Click

        btnSaveToDirX_Click(txtSaveToDir2)

    End Sub

    '------------------------------------------------------------------------------
    '   「参照...」ボタン押下（３）
    '------------------------------------------------------------------------------
    Private Sub btnSaveToDir3_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnSaveToDir3.Click

        btnSaveToDirX_Click(txtSaveToDir3)

    End Sub

    '------------------------------------------------------------------------------
    '   ヘルプ（？）ボタン押下
    '------------------------------------------------------------------------------
    Private Sub btnHelp_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnHelp.Click

        OpenHelp("index_frm_option.html")

    End Sub

    '------------------------------------------------------------------------------
    '   背景色：保存項目用（クリップボード、フォルダ１、２、３）
    '------------------------------------------------------------------------------
    Private Sub btnBackColorX_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnBackColorClip.Click, _
              btnBackColorDir1.Click, _
              btnBackColorDir2.Click, _
              btnBackColorDir3.Click

        ' One handler serves all four colour buttons; the cast holds because only Button Click
        ' events are wired to it.
        Dim btnSender As Button = CType(sender, Button)

        ' The target label is chosen by the button's Name string, so a renamed button would match
        ' no case and do nothing. The label's BackColor is the value btnSave_Click later stores.
        Select Case (btnSender.Name)
            Case "btnBackColorClip"
                OpenColorDialog(lblBackColorClip, "BackColor")
            Case "btnBackColorDir1"
                OpenColorDialog(lblBackColorDir1, "BackColor")
            Case "btnBackColorDir2"
                OpenColorDialog(lblBackColorDir2, "BackColor")
            Case "btnBackColorDir3"
                OpenColorDialog(lblBackColorDir3, "BackColor")
        End Select

    End Sub

    '------------------------------------------------------------------------------
    '   ［追加］ボタン押下
    '------------------------------------------------------------------------------
    Private Sub btnAddKey_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnAddKey.Click

        ' 入力デバイス重複チェック
        For Each itemDevice As ListViewItem In lvKeys.Items()
            ' The duplicate test runs before the empty-field test and compares the exact device
            ' text, case included.
            If (itemDevice.Text = cbxKeys.Text) Then
                MessageBox.Show("「入力デバイス」が重複しています。", "入力デバイスの追加", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cbxKeys.Focus()
                Exit Sub
            End If
        Next

        ' 入力デバイスの入力必須チェック
        If (cbxKeys.Text.Length() = 0) Then
            ' The required-field checks run in the order device, favorite, button ID. The first
            ' missing one gets focus, and no item is added.
            MessageBox.Show("「入力デバイス」を指定して下さい。", "入力デバイスの追加", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbxKeys.Focus()
            Exit Sub
        End If

        ' 起動するお気に入りの入力必須チェック
        If (cbxKeyFavorite.Text.Length() = 0) Then
            MessageBox.Show("「起動するお気に入り」を指定して下さい。", "入力デバイスの追加", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbxKeyFavorite.Focus()
            Exit Sub
        End If

        ' 起動するボタンIDの入力必須チェック
        If (cbxKeyButton.Text.Length() = 0) Then
            MessageBox.Show("「起動するボタンID」を指定して下さい。", "入力デバイスの追加", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbxKeyButton.Focus()
            Exit Sub
        End If

        ' Subitems are added in the fixed order that btnSave_Click and btnEditKey_Click read by
        ' index: 1 favorite, 2 button ID, 3 timer, 4 mouse drawing, 5 summary, 6 to 9 save flags
        ' for clipboard and folders 1 to 3, and 10 to 13 run flags in the same order.
        Dim itemDeviceAdd As New ListViewItem
        itemDeviceAdd.ImageIndex = 0
        itemDeviceAdd.Text = cbxKeys.Text
        itemDeviceAdd.SubItems.Add(cbxKeyFavorite.Text)
        itemDeviceAdd.SubItems.Add(cbxKeyButton.Text)
        ' IIf returns Object, hence the ToString. Flags are kept as the strings "ON" and "OFF",
        ' which btnSave_Click copies into g_config unchanged.
        itemDeviceAdd.SubItems.Add(IIf(chkKeyTimer.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyDrawMouse.Checked, "ON", "OFF").ToString())
        ' The summary reads "制限無し" only when all eight save and run flags are checked; any
        ' unchecked flag gives "一部制限有り".
        If (chkKeyEnableSaveClip.Checked = True) AndAlso _
            (chkKeyEnableRunClip.Checked = True) AndAlso _
            (chkKeyEnableSaveDir1.Checked = True) AndAlso _
            (chkKeyEnableRunDir1.Checked = True) AndAlso _
            (chkKeyEnableSaveDir2.Checked = True) AndAlso _
            (chkKeyEnableRunDir2.Checked = True) AndAlso _
            (chkKeyEnableSaveDir3.Checked = True) AndAlso _
            (chkKeyEnableRunDir3.Checked = True) Then
            itemDeviceAdd.SubItems.Add("制限無し")
        Else
            itemDeviceAdd.SubItems.Add("一部制限有り")
        End If
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableSaveClip.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableSaveDir1.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableSaveDir2.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableSaveDir3.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableRunClip.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableRunDir1.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableRunDir2.Checked, "ON", "OFF").ToString())
        itemDeviceAdd.SubItems.Add(IIf(chkKeyEnableRunDir3.Checked, "ON", "OFF").ToString())
        lvKeys.Items.Add(itemDeviceAdd)

    End Sub

    '------------------------------------------------------------------------------
    '   ［差し替え］ボタン押下
    '------------------------------------------------------------------------------
    Private Sub btnEditKey_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnEditKey.Click

        ' 未選択の場合は終了
        If (lvKeys.SelectedItems.Count() = 0) Then Exit Sub

        ' 入力デバイス重複チェック
        For Each itemDevice As ListViewItem In lvKeys.Items()
            ' Selected items are skipped in the duplicate test, so the row being replaced may keep
            ' its own device name.
            If (itemDevice.Text = cbxKeys.Text) AndAlso (Not itemDevice.Selected) Then
                MessageBox.Show("「入力デバイス」が重複しています。", "入力デバイスの差し替え", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cbxKeys.Focus()
                Exit Sub
            End If
        Next

        ' 入力デバイスの入力必須チェック
        If (cbxKeys.Text.Length() = 0) Then
            MessageBox.Show("「入力デバイス」を指定して下さい。", "入力デバイスの差し替え", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbxKeys.Focus()
            Exit Sub
        End If

        ' 起動するお気に入りの入力必須チェック
        If (cbxKeyFavorite.Text.Length() = 0) Then
            MessageBox.Show("「起動するお気に入り」を指定して下さい。", "入力デバイスの差し替え", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbxKeyFavorite.Focus()
            Exit Sub
        End If

        ' 起動するボタンIDの入力必須チェック
        If (cbxKeyButton.Text.Length() = 0) Then
            MessageBox.Show("「起動するボタンID」を指定して下さい。", "入力デバイスの差し替え", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbxKeyButton.Focus()
            Exit Sub
        End If

        ' Every selected item receives the same values from the input controls. Subitems are
        ' overwritten by index, matching the order btnAddKey_Click created them in.
        For Each itemDeviceEdit As ListViewItem In lvKeys.SelectedItems()
            itemDeviceEdit.ImageIndex = 0
            itemDeviceEdit.Text = cbxKeys.Text
            itemDeviceEdit.SubItems(1).Text = cbxKeyFavorite.Text
            itemDeviceEdit.SubItems(2).Text = cbxKeyButton.Text
            itemDeviceEdit.SubItems(3).Text = IIf(chkKeyTimer.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(4).Text = IIf(chkKeyDrawMouse.Checked, "ON", "OFF").ToString()
            If (chkKeyEnableSaveClip.Checked = True) AndAlso _
                (chkKeyEnableRunClip.Checked = True) AndAlso _
                (chkKeyEnableSaveDir1.Checked = True) AndAlso _
                (chkKeyEnableRunDir1.Checked = True) AndAlso _
                (chkKeyEnableSaveDir2.Checked = True) AndAlso _
                (chkKeyEnableRunDir2.Checked = True) AndAlso _
                (chkKeyEnableSaveDir3.Checked = True) AndAlso _
                (chkKeyEnableRunDir3.Checked = True) Then
                itemDeviceEdit.SubItems(5).Text = "制限無し"
            Else
                itemDeviceEdit.SubItems(5).Text = "一部制限有り"
            End If
            itemDeviceEdit.SubItems(6).Text = IIf(chkKeyEnableSaveClip.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(7).Text = IIf(chkKeyEnableSaveDir1.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(8).Text = IIf(chkKeyEnableSaveDir2.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(9).Text = IIf(chkKeyEnableSaveDir3.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(10).Text = IIf(chkKeyEnableRunClip.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(11).Text = IIf(chkKeyEnableRunDir1.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(12).Text = IIf(chkKeyEnableRunDir2.Checked, "ON", "OFF").ToString()
            itemDeviceEdit.SubItems(13).Text = IIf(chkKeyEnableRunDir3.Checked, "ON", "OFF").ToString()
        Next

    End Sub

    '------------------------------------------------------------------------------
    '   ［削除］ボタン押下
    '------------------------------------------------------------------------------
    Private Sub btnDelKey_Click _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles btnDelKey.Click

        ' Only the first selected item is removed, even when several are selected.
        If (lvKeys.SelectedItems.Count() > 0) Then
            Dim index As Integer = lvKeys.SelectedItems(0).Index
            If (index > -1) Then
                lvKeys.Items.RemoveAt(index)
            End If
        End If

    End Sub

    '------------------------------------------------------------------------------
    '   保存項目用関数
    '------------------------------------------------------------------------------
    Private Sub SaveEnabled _
    ( _
        ByRef cbxSav As CheckBox, _
        ByVal ChangeControl As String _
    )
        ' 再帰呼び出し防止
        If (m_SaveEnabledCalled) Then Return
        ' The flag is set before any control changes. Setting nudTrn.Value in SaveEnabled_Private
        ' raises that control's ValueChanged, which calls SaveEnabled again; without the flag, the
        ' whole update would run again in the middle of the first one.
        m_SaveEnabledCalled = True
        ' Controls a destination does not have stay Nothing. The clipboard has no folder,
        ' subfolder, file name, extension or browse control, and SaveEnabled_Private skips every
        ' argument that is Nothing.
        Dim txtDir As TextBox = Nothing
        Dim txtSub As TextBox = Nothing
        Dim txtFil As TextBox = Nothing
        Dim cbxExt As ComboBox = Nothing
        Dim btnDir As Button = Nothing
        Dim btnBak As Button = Nothing
        Dim lblBak As Label = Nothing
        Dim nudTrn As NumericUpDown = Nothing
        Dim txtCmd As TextBox = Nothing
        ' A checkbox name outside the four cases leaves every control Nothing, so nothing is
        ' toggled.
        Select Case cbxSav.Name
            Case "cbxSaveToClipboard"
                btnBak = btnBackColorClip
                lblBak = lblBackColorClip
                nudTrn = nudTransparentClip
                txtCmd = txtCommandLineClip
            Case "cbxSaveToDir1"
                txtDir = txtSaveToDir1
                txtSub = txtSaveToSubDir1
                txtFil = txtSaveToFileName1
                cbxExt = cbxExtension1
                btnDir = btnSaveToDir1
                btnBak = btnBackColorDir1
                lblBak = lblBackColorDir1
                nudTrn = nudTransparentDir1
                txtCmd = txtCommandLineDir1
            Case "cbxSaveToDir2"
                txtDir = txtSaveToDir2
                txtSub = txtSaveToSubDir2
                txtFil = txtSaveToFileName2
                cbxExt = cbxExtension2
                btnDir = btnSaveToDir2
                btnBak = btnBackColorDir2
                lblBak = lblBackColorDir2
                nudTrn = nudTransparentDir2
                txtCmd = txtCommandLineDir2
            Case "cbxSaveToDir3"
                txtDir = txtSaveToDir3
                txtSub = txtSaveToSubDir3
                txtFil = txtSaveToFileName3
                cbxExt = cbxExtension3
                btnDir = btnSaveToDir3
                btnBak = btnBackColorDir3
                lblBak = lblBackColorDir3
                nudTrn = nudTransparentDir3
                txtCmd = txtCommandLineDir3
        End Select

        ' ChangeControl names what triggered the update: "cbxSav", "cbxExt" or "nudTrn". Only the
        ' last two can make SaveEnabled_Private overwrite the transparency value or the label
        ' colour.
        SaveEnabled_Private(cbxSav, ChangeControl, txtDir, txtSub, txtFil, cbxExt, btnDir, btnBak, lblBak, nudTrn, txtCmd)
        m_SaveEnabledCalled = False
    End Sub
    ''' <summary>
    ''' Sets the editability of one save destination's controls. When the checkbox is cleared, every
    ''' passed control is locked. When it is checked, the extension decides whether transparency can
    ''' be set and whether a background colour applies.
    ''' </summary>
    Private Sub SaveEnabled_Private _
    ( _
        ByRef cbxSav As CheckBox, _
        ByVal ChangeControl As String, _
        ByRef txtDir As TextBox, _
        ByRef txtSub As TextBox, _
        ByRef txtFil As TextBox, _
        ByRef cbxExt As ComboBox, _
        ByRef btnDir As Button, _
        ByRef btnBak As Button, _
        ByRef lblBak As Label, _
        ByRef nudTrn As NumericUpDown, _
        ByRef txtCmd As TextBox _
    )
        If (cbxSav.Checked = True) Then

            If (txtDir IsNot Nothing) Then txtDir.ReadOnly = False
            If (txtSub IsNot Nothing) Then txtSub.ReadOnly = False
            If (txtFil IsNot Nothing) Then txtFil.ReadOnly = False
            If (btnDir IsNot Nothing) Then btnDir.Enabled = True
            If (txtCmd IsNot Nothing) Then txtCmd.ReadOnly = False

            If (cbxExt IsNot Nothing) Then
                cbxExt.Enabled = True
                ' Only the exact text "PNG" counts as PNG; any other extension text takes the
                ' non-PNG branch.
                If (cbxExt.Text.Equals("PNG") = True) Then
                    ' ファイル種類がPNGの場合
                    If (nudTrn IsNot Nothing) Then
                        nudTrn.Enabled = True

                        ' 拡張子がPNGでは、透過不透過は選択できるので、既存の値のままにする
                        If (ChangeControl.Equals("cbxExt")) Then
                            ' Choosing PNG resets transparency to 100 and the background to
                            ' Transparent. For example, with folder 1 at JPEG and 0, picking PNG
                            ' gives 100, so the test below then disables the colour button.
                            nudTrn.Value = 100
                            If (Not lblBak.BackColor.Equals(Color.Transparent)) Then lblBak.BackColor = Color.Transparent
                        End If

                        ' At 100 the background colour is disabled. The label colour is cleared
                        ' here only when the transparency control itself changed, so ticking the
                        ' checkbox keeps a chosen colour.
                        If (nudTrn.Value.Equals(100)) Then
                            If (ChangeControl.Equals("nudTrn")) Then
                                If (Not lblBak.BackColor.Equals(Color.Transparent)) Then lblBak.BackColor = Color.Transparent
                            End If
                            ' 透過度が100%の場合は、背景色は設定不要
                            If (btnBak IsNot Nothing) Then btnBak.Enabled = False
                        Else
                            ' 透過度が100%以外の場合は、背景色が設定出来る
                            If (btnBak IsNot Nothing) Then btnBak.Enabled = True
                        End If
                    End If
                Else
                    ' ファイル種類がPNG以外の場合
                    If (nudTrn IsNot Nothing) Then
                        ' Non-PNG extensions get no transparency. Choosing one forces 0 and
                        ' replaces a Transparent label with White. For example, PNG at 100
                        ' switched to another format gives 0 and White, with the colour button
                        ' enabled.
                        nudTrn.Enabled = False

                        ' 拡張子がPNGでないので、不透過にする
                        If (ChangeControl.Equals("cbxExt")) Then
                            nudTrn.Value = 0
                            If (lblBak.BackColor.Equals(Color.Transparent)) Then lblBak.BackColor = Color.White
                        End If
                    End If
                    If (btnBak IsNot Nothing) Then btnBak.Enabled = True
                End If
            Else
                ' ファイル種類の指定が無い場合は、JPEG扱い
                If (nudTrn IsNot Nothing) Then
                    ' Without an extension control (the clipboard), transparency stays editable
                    ' and the same 100 rule applies. No value is reset here, because "cbxExt" is
                    ' passed only with the folder checkboxes, which always have an extension
                    ' control.
                    nudTrn.Enabled = True
                    If (nudTrn.Value.Equals(100)) Then
                        If (ChangeControl.Equals("nudTrn")) Then
                            If (Not lblBak.BackColor.Equals(Color.Transparent)) Then lblBak.BackColor = Color.Transparent
                        End If
                        ' 透過度が100%の場合は、背景色は設定不要
                        If (btnBak IsNot Nothing) Then btnBak.Enabled = False
                    Else
                        ' 透過度が100%以外の場合は、背景色が設定出来る
                        If (btnBak IsNot Nothing) Then btnBak.Enabled = True
                    End If
                End If
            End If
        Else
            ' When the checkbox is cleared, every control of the destination is made read-only or
            ' disabled. Their values are kept, and btnSave_Click still writes them.
            If (txtDir IsNot Nothing) Then txtDir.ReadOnly = True
            If (txtSub IsNot Nothing) Then txtSub.ReadOnly = True
            If (txtFil IsNot Nothing) Then txtFil.ReadOnly = True
            If (btnDir IsNot Nothing) Then btnDir.Enabled = False
            If (cbxExt IsNot Nothing) Then cbxExt.Enabled = False
            If (btnBak IsNot Nothing) Then btnBak.Enabled = False
            If (nudTrn IsNot Nothing) Then nudTrn.Enabled = False
            If (txtCmd IsNot Nothing) Then txtCmd.ReadOnly = True
        End If
    End Sub
    Private Sub cbxSaveToClipboard_CheckedChanged _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cbxSaveToClipboard.CheckedChanged

        ' Each checkbox, extension and transparency handler passes the destination's checkbox
        ' together with a tag naming the kind of control that changed.
        SaveEnabled(cbxSaveToClipboard, "cbxSav")

    End Sub
    Private Sub cbxSaveToDir1_CheckedChanged _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cbxSaveToDir1.CheckedChanged

        SaveEnabled(cbxSaveToDir1, "cbxSav")

    End Sub
    Private Sub cbxSaveToDir2_CheckedChanged _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cbxSaveToDir2.CheckedChanged

        SaveEnabled(cbxSaveToDir2, "cbxSav")

    End Sub
    Private Sub cbxSaveToDir3_CheckedChanged _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cbxSaveToDir3.CheckedChanged

        SaveEnabled(cbxSaveToDir3, "cbxSav")

    End Sub
    Private Sub cbxExtension1_SelectedIndexChanged _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cbxExtension1.SelectedIndexChanged

        ' Extension changes pass the folder checkbox rather than the combo box, because
        ' SaveEnabled finds the control group from the checkbox name.
        SaveEnabled(cbxSaveToDir1, "cbxExt")

    End Sub
    Private Sub cbxExtension2_SelectedIndexChanged _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cbxExtension2.SelectedIndexChanged

        SaveEnabled(cbxSaveToDir2, "cbxExt")

    End Sub
    Private Sub cbxExtension3_SelectedIndexChanged _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles cbxExtension3.SelectedIndexChanged

        SaveEnabled(cbxSaveToDir3, "cbxExt")

    End Sub
    Private Sub nudTransparentClip_Changed _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles nudTransparentClip.ValueChanged, _
              nudTransparentClip.Validated

        ' Handling Validated as well as ValueChanged runs the check again when a typed value is
        ' committed on leaving the control.
        SaveEnabled(cbxSaveToClipboard, "nudTrn")

    End Sub
    Private Sub nudTransparentDir1_Changed _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles nudTransparentDir1.ValueChanged, _
              nudTransparentDir1.Validated

        SaveEnabled(cbxSaveToDir1, "nudTrn")

    End Sub
    Private Sub nudTransparentDir2_Changed _
    ( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles nudTransparentDir2.ValueChanged, _
              nudTransparentDir2.Validated

        SaveEnabled(cbxSaveToDir2, "nudTrn")

    End Sub

End Class
