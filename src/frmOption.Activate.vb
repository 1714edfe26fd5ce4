' Fills the options form from the first row of g_config's "Startup" table and from its
' "InputDevice" table, turns key presses into hotkey names in the key-entry fields, and writes the
' window position back on closing. Loading happens in ActivateBefore, which frmOption_Activated
' runs only while the ActiveBefore flag is set and then clears, so repeated activations do not
' overwrite the user's edits. ActivateBefore detaches the change handlers of the save controls
' before assigning loaded values and reattaches them at the end. ProcessCmdKey handles key-down
' messages and ProcessKeyPreview handles PrintScreen on key-up; both write GetHotKeyName's text
' into whichever of four key fields has focus.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data

Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

#Region " Control "
    ''' <summary>
    ''' Loads every option control from the config tables. Rows.Item(0) requires at least one
    ''' "Startup" row, and each named column must exist or the read throws. Detaching the handlers
    ''' first keeps the value assignments below from running them; they are reattached only after
    ''' the loading and the SaveEnabled calls.
    ''' </summary>
    Public Sub ActivateBefore()
        RemoveHandler cbxSaveToClipboard.CheckedChanged, AddressOf cbxSaveToClipboard_CheckedChanged
        RemoveHandler cbxSaveToDir1.CheckedChanged, AddressOf cbxSaveToDir1_CheckedChanged
        RemoveHandler cbxSaveToDir2.CheckedChanged, AddressOf cbxSaveToDir2_CheckedChanged
        RemoveHandler cbxSaveToDir3.CheckedChanged, AddressOf cbxSaveToDir3_CheckedChanged
        RemoveHandler cbxExtension1.SelectedIndexChanged, AddressOf cbxExtension1_SelectedIndexChanged
        RemoveHandler cbxExtension2.SelectedIndexChanged, AddressOf cbxExtension2_SelectedIndexChanged
        RemoveHandler cbxExtension3.SelectedIndexChanged, AddressOf cbxExtension3_SelectedIndexChanged
        RemoveHandler nudTransparentClip.TextChanged, AddressOf nudTransparentClip_Changed
        RemoveHandler nudTransparentDir1.TextChanged, AddressOf nudTransparentDir1_Changed
        RemoveHandler nudTransparentDir2.TextChanged, AddressOf nudTransparentDir2_Changed
        RemoveHandler nudTransparentDir3.TextChanged, AddressOf nudTransparentDir3_Changed

        '========================
        '機能設定
        '========================
        '------------------------
        '上書
        '------------------------
        '保存
        cbxSaveToClipboard.Checked = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_CLIP_ENABLED").ToString.ToLower.Equals("true")
        ' Flags are stored as text and compared case-insensitively with "true", so "True" checks
        ' the box while "1", an empty value or anything else leaves it unchecked.
        cbxSaveToDir1.Checked = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_ENABLED").ToString.ToLower.Equals("true")
        cbxSaveToDir2.Checked = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_ENABLED").ToString.ToLower.Equals("true")
        cbxSaveToDir3.Checked = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_ENABLED").ToString.ToLower.Equals("true")
        '保存先
        txtSaveToDir1.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_PATH").ToString
        txtSaveToDir2.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_PATH").ToString
        txtSaveToDir3.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_PATH").ToString
        '保存(ファイル名)
        txtSaveToSubDir1.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_SUBDIR").ToString
        txtSaveToSubDir2.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_SUBDIR").ToString
        txtSaveToSubDir3.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_SUBDIR").ToString
        txtSaveToFileName1.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_FILENAME").ToString
        txtSaveToFileName2.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_FILENAME").ToString
        txtSaveToFileName3.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_FILENAME").ToString
        '保存(実行)
        txtCommandLineClip.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_CLIP_CMDLINE").ToString
        txtCommandLineDir1.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_CMDLINE").ToString
        txtCommandLineDir2.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_CMDLINE").ToString
        txtCommandLineDir3.Text = g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_CMDLINE").ToString
        '保存(画像形式)
        cbxExtension1.SelectedIndex = Convert.ToInt32(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_EXTENSION"))
        cbxExtension2.SelectedIndex = Convert.ToInt32(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_EXTENSION"))
        cbxExtension3.SelectedIndex = Convert.ToInt32(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_EXTENSION"))
        '最小化時用
        rbMinFilterOn.Checked = g_config.Tables("Startup").Rows.Item(0).Item("MINIMIZED_FILTER").ToString.ToLower.Equals("true")
        rbMinFilterOff.Checked = Not g_config.Tables("Startup").Rows.Item(0).Item("MINIMIZED_FILTER").ToString.ToLower.Equals("true")
        '保存(透過度)
        nudTransparentClip.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_CLIP_TRANSPARENT").ToString, Integer)
        nudTransparentDir1.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_TRANSPARENT").ToString, Integer)
        nudTransparentDir2.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_TRANSPARENT").ToString, Integer)
        nudTransparentDir3.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_TRANSPARENT").ToString, Integer)
        '保存(背景色)
        lblBackColorClip.BackColor = Color.FromArgb(CInt(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_CLIP_BACK_COLOR")))
        lblBackColorDir1.BackColor = Color.FromArgb(CInt(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR1_BACK_COLOR")))
        lblBackColorDir2.BackColor = Color.FromArgb(CInt(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR2_BACK_COLOR")))
        lblBackColorDir3.BackColor = Color.FromArgb(CInt(g_config.Tables("Startup").Rows.Item(0).Item("SAVE_DIR3_BACK_COLOR")))
        '------------------------
        'ファイル名
        '------------------------
        For intLoopCounter As Integer = 1 To 5
            Dim cbxX As ComboBox = Nothing
            Dim lblX As Label = Nothing
            Dim nudX As NumericUpDown = Nothing
            '----------------
            'ループ対象
            '----------------
            Select Case intLoopCounter
                Case 1
                    nudX = nudCounterSize1
                    cbxX = cbxCounterReset1
                    lblX = lblCounterLastDt1

                Case 2
                    nudX = nudCounterSize2
                    cbxX = cbxCounterReset2
                    lblX = lblCounterLastDt2

                Case 3
                    nudX = nudCounterSize3
                    cbxX = cbxCounterReset3
                    lblX = lblCounterLastDt3

                Case 4
                    nudX = nudCounterSize4
                    cbxX = cbxCounterReset4
                    lblX = lblCounterLastDt4

                Case 5
                    nudX = nudCounterSize5
                    cbxX = cbxCounterReset5
                    lblX = lblCounterLastDt5
            End Select
            '----------------
            '  桁数
            '----------------
            nudX.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER" & intLoopCounter & "_SIZE").ToString, Integer)
            '----------------
            '  リセット
            '----------------
            Select Case g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER" & intLoopCounter & "_RESET").ToString
                Case ""
                    cbxX.SelectedIndex = 0
                Case "YEAR"
                    cbxX.SelectedIndex = 1
                Case "MONTH"
                    cbxX.SelectedIndex = 2
                Case "DAY"
                    cbxX.SelectedIndex = 3
                Case "WEEK-SUN"
                    cbxX.SelectedIndex = 4
                Case "WEEK-MON"
                    cbxX.SelectedIndex = 5
                Case "WEEK-TUE"
                    cbxX.SelectedIndex = 6
                Case "WEEK-WED"
                    cbxX.SelectedIndex = 7
                Case "WEEK-THU"
                    cbxX.SelectedIndex = 8
                Case "WEEK-FRI"
                    cbxX.SelectedIndex = 9
                Case "WEEK-SAT"
                    cbxX.SelectedIndex = 10
            End Select
            '----------------
            '  最終取得日時
            '----------------
            lblX.Text = g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER" & intLoopCounter & "_LAST").ToString
            ' A non-empty stored value is parsed with CDate and the abbreviated weekday in the
            ' current culture is appended in parentheses; text that does not parse as a date makes
            ' CDate throw.
            If lblX.Text.Length > 0 Then
                lblX.Text &= "(" & CDate(lblX.Text).ToString("ddd") & ")"
            End If
        Next
        '----------------
        '  現在値
        '----------------
        nudCounter1.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER1").ToString, Integer)
        nudCounter2.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER2").ToString, Integer)
        nudCounter3.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER3").ToString, Integer)
        nudCounter4.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER4").ToString, Integer)
        nudCounter5.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("FILE_COUNTER5").ToString, Integer)
        '------------------------
        'キー設定
        '------------------------
        Call Me.lvKeys.Items.Clear()

        For Each dataRow As DataRow In g_config.Tables("InputDevice").Select(String.Empty, "SORT_NO ASC")

            ' Column order is device name, favorite, button, timer and draw-mouse, then the
            ' restriction summary, then the four save flags followed by the four run flags.
            Dim lvi As New ListViewItem
            lvi.ImageIndex = 0
            lvi.Text = dataRow.Item("DeviceName").ToString
            lvi.SubItems.Add(dataRow.Item("ActionFavorite").ToString)
            lvi.SubItems.Add(dataRow.Item("ActionButton").ToString)
            lvi.SubItems.Add(dataRow.Item("ActionTimer").ToString)
            lvi.SubItems.Add(dataRow.Item("DrawMouse").ToString)

            ' The summary reads as unrestricted only when all eight flags are exactly "ON". The
            ' comparison is case-sensitive, so "on", "OFF" or an empty value in any flag gives the
            ' partly-restricted label.
            If dataRow.Item("KeyEnableSaveClip").ToString = "ON" AndAlso
                dataRow.Item("KeyEnableRunClip").ToString = "ON" AndAlso
                dataRow.Item("KeyEnableSaveDir1").ToString = "ON" AndAlso
                dataRow.Item("KeyEnableRunDir1").ToString = "ON" AndAlso
                dataRow.Item("KeyEnableSaveDir2").ToString = "ON" AndAlso
                dataRow.Item("KeyEnableRunDir2").ToString = "ON" AndAlso
                dataRow.Item("KeyEnableSaveDir3").ToString = "ON" AndAlso
                dataRow.Item("KeyEnableRunDir3").ToString = "ON" Then

                lvi.SubItems.Add("制限無し")
            Else
                lvi.SubItems.Add("一部制限有り")
            End If

            lvi.SubItems.Add(dataRow.Item("KeyEnableSaveClip").ToString)
            lvi.SubItems.Add(dataRow.Item("KeyEnableSaveDir1").ToString)
            lvi.SubItems.Add(dataRow.Item("KeyEnableSaveDir2").ToString)
            lvi.SubItems.Add(dataRow.Item("KeyEnableSaveDir3").ToString)
            lvi.SubItems.Add(dataRow.Item("KeyEnableRunClip").ToString)
            lvi.SubItems.Add(dataRow.Item("KeyEnableRunDir1").ToString)
            lvi.SubItems.Add(dataRow.Item("KeyEnableRunDir2").ToString)
            lvi.SubItems.Add(dataRow.Item("KeyEnableRunDir3").ToString)

            Call Me.lvKeys.Items.Add(lvi)
        Next
        '------------------------
        '共通キー
        '------------------------
        Me.cbxKeys.Text = String.Empty
        Me.cbxKeys.SelectedIndex = -1
        Me.btnEditKey.Enabled = False
        Me.btnDelKey.Enabled = False
        Me.chkKeyTimer.Checked = False 'タイマーと連動する
        Me.chkKeyDrawMouse.Checked = False 'マウスカーソルを描画する
        Me.chkKeyEnableSaveClip.Checked = True
        Me.chkKeyEnableSaveDir1.Checked = True
        Me.chkKeyEnableSaveDir2.Checked = True
        Me.chkKeyEnableSaveDir3.Checked = True
        Me.chkKeyEnableRunClip.Checked = True
        Me.chkKeyEnableRunDir1.Checked = True
        Me.chkKeyEnableRunDir2.Checked = True
        Me.chkKeyEnableRunDir3.Checked = True
        ' The handler is called directly with Nothing for sender and e, so it must not use its
        ' arguments; this makes controls that depend on cbxKeys reflect the cleared text.
        Call Me.cbxKeys_TextChanged(Nothing, Nothing)
        '------------------------
        '取込開始タイマー
        '------------------------
        nudTimer.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("TIMER_SEC").ToString, Integer)
        chkTimerHotKey.Checked = g_config.Tables("Startup").Rows.Item(0).Item("TIMER_HOTKEY").ToString.ToLower.Equals("true")
        txtKeyTimerReset.Text = g_config.Tables("Startup").Rows.Item(0).Item("TIMER_HOTKEY_RESET").ToString
        txtKeyTimerReady.Text = g_config.Tables("Startup").Rows.Item(0).Item("TIMER_HOTKEY_READY").ToString
        txtKeyTimerCancel.Text = g_config.Tables("Startup").Rows.Item(0).Item("TIMER_HOTKEY_CANCEL").ToString
        ' Called explicitly because CheckedChanged fires only when the value actually changes; if
        ' the loaded flag equals the current state, no event would run and dependent controls
        ' would keep stale state.
        Call Me.chkTimerHotKey_CheckedChanged(Nothing, Nothing)

        '------------------------
        'Trace
        '------------------------
        chkTrace.Checked = g_config.Tables("Startup").Rows.Item(0).Item("TRACE_OUTPUT").ToString.ToLower.Equals("true")

        '------------------------
        'Warning拡張
        '------------------------
        chkWarningStretch.Checked = g_config.Tables("Startup").Rows.Item(0).Item("WARNING_EX").ToString.ToLower.Equals("true")

        '------------------------
        '最大表示文字数
        '------------------------
        nudMaxShowTextCount.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("MAX_SHOW_TEXT_COUNT"), Integer)
        '------------------------
        'メインウインドウ透過度
        '------------------------
        nudMainWindowTransparent.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("MAIN_WINDOW_TRANSPARENT"), Integer)
        '------------------------
        'ウインドウ検索画面透過度
        '------------------------
        nudWindowSearchTransparent.Value = CType(g_config.Tables("Startup").Rows.Item(0).Item("WINDOW_SEARCH_TRANSPARENT"), Integer)
        '------------------------
        '範囲外であればデフォルト位置に
        '------------------------
        If (Me.Left < Screen.GetWorkingArea(Me).Left) Then
            Me.Left = Screen.GetWorkingArea(Me).Left
        End If
        If (Me.Top < Screen.GetWorkingArea(Me).Top) Then
            Me.Top = Screen.GetWorkingArea(Me).Top
        End If

        ' Called once for each of the four save targets with an empty second argument, after all
        ' values are loaded and before the handlers are reattached.
        SaveEnabled(cbxSaveToClipboard, String.Empty)
        SaveEnabled(cbxSaveToDir1, String.Empty)
        SaveEnabled(cbxSaveToDir2, String.Empty)
        SaveEnabled(cbxSaveToDir3, String.Empty)

        ' Because each handler was removed at the start, re-adding it here keeps exactly one
        ' subscription per control, even when ActivateBefore runs many times.
        AddHandler cbxSaveToClipboard.CheckedChanged, AddressOf cbxSaveToClipboard_CheckedChanged
        AddHandler cbxSaveToDir1.CheckedChanged, AddressOf cbxSaveToDir1_CheckedChanged
        AddHandler cbxSaveToDir2.CheckedChanged, AddressOf cbxSaveToDir2_CheckedChanged
        AddHandler cbxSaveToDir3.CheckedChanged, AddressOf cbxSaveToDir3_CheckedChanged
        AddHandler cbxExtension1.SelectedIndexChanged, AddressOf cbxExtension1_SelectedIndexChanged
        AddHandler cbxExtension2.SelectedIndexChanged, AddressOf cbxExtension2_SelectedIndexChanged
        AddHandler cbxExtension3.SelectedIndexChanged, AddressOf cbxExtension3_SelectedIndexChanged
        AddHandler nudTransparentClip.TextChanged, AddressOf nudTransparentClip_Changed
        AddHandler nudTransparentDir1.TextChanged, AddressOf nudTransparentDir1_Changed
        AddHandler nudTransparentDir2.TextChanged, AddressOf nudTransparentDir2_Changed
        AddHandler nudTransparentDir3.TextChanged, AddressOf nudTransparentDir3_Changed
    End Sub
    ''' <summary>
    ''' PropertyName selects whether the back or fore colour is edited; any other value shows no
    ''' dialog. The dialog opens on the label's current colour, and the label changes only when the
    ''' user confirms with OK.
    ''' </summary>
    Private Sub OpenColorDialog(ByRef objLabel As Label, ByVal PropertyName As String)

        Dim col As New ColorDialog

        If PropertyName.Equals("BackColor") Then
            col.Color = objLabel.BackColor
            If col.ShowDialog() = DialogResult.OK Then
                objLabel.BackColor = col.Color
            End If
        End If

        If PropertyName.Equals("ForeColor") Then
            col.Color = objLabel.ForeColor
            If col.ShowDialog() = DialogResult.OK Then
                objLabel.ForeColor = col.Color
            End If
        End If

        col.Dispose()
    End Sub
    ''' <summary>
    ''' Takes the target text box instead of event arguments. The dialog opens on the folder
    ''' GetTruePath derives from the current text; on OK the chosen path replaces the text, which is
    ''' selected and focused, while Cancel leaves the text unchanged.
    ''' </summary>
    Private Sub btnSaveToDirX_Click(ByVal sender As TextBox)
        Dim Dialog As New FolderBrowserDialog()

        '説明
        Dialog.Description = "保存先を指定してください。"
        'ルート
        Dialog.RootFolder = Environment.SpecialFolder.Desktop
        '初期値
        Dialog.SelectedPath = g_window.GetTruePath(sender.Text)
        '新しいフォルダの作成ボタンを表示する
        Dialog.ShowNewFolderButton = True  '既定値 True

        If Dialog.ShowDialog(Me) = DialogResult.OK Then
            sender.Text = Dialog.SelectedPath
            sender.SelectAll()
            sender.Focus()
        End If
        Dialog.Dispose()
    End Sub
    ''' <summary>
    ''' Activated fires each time the form regains focus, so the flag confines reloading to
    ''' activations after ActiveBefore has been set to True; clearing it keeps unsaved edits from
    ''' being overwritten on later activations.
    ''' </summary>
    Private Sub frmOption_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If ActiveBefore Then
            ActivateBefore()
            ActiveBefore = False
        End If
    End Sub
    ''' <summary>
    ''' The position is written into the same "Startup" row the other settings come from;
    ''' ActivateBefore itself does not read these two columns back.
    ''' </summary>
    Private Sub frmOption_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '画面の位置を記憶
        g_config.Tables("Startup").Rows.Item(0).Item("frmOption.Left") = Me.Left
        g_config.Tables("Startup").Rows.Item(0).Item("frmOption.Top") = Me.Top
    End Sub
    ''' <summary>
    ''' Only PrintScreen is handled on key release, since that key usually produces no key-down
    ''' message and so never reaches ProcessCmdKey. Every other key, and PrintScreen outside the
    ''' four key fields, goes to the base implementation.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean

        Const WM_KEYUP As Integer = &H101
        Const WM_SYSKEYUP As Integer = &H105

        'キーが離されたときの処理
        If m.Msg = WM_KEYUP OrElse m.Msg = WM_SYSKEYUP Then
            ' The virtual-key code from WParam is combined with the currently held modifier flags,
            ' which sit in bits above the key code; for example PrintScreen with Ctrl held gives
            ' Keys.PrintScreen Or Keys.Control.
            Dim keyData As Keys = CType(m.WParam.ToInt32 + Control.ModifierKeys, Keys)
            Select Case m.WParam.ToInt32
                Case Keys.PrintScreen
                    ' When the form cannot take focus, this empty branch drops through to the base
                    ' call.
                    If Me.CanFocus = False Then

                    ElseIf Me.cbxKeys.Focused Then
                        cbxKeys.Text = GetHotKeyName(keyData, Control.ModifierKeys)
                        cbxKeys.SelectAll()
                        ' Returning True marks the message as handled, so the focused field does
                        ' not also process the key itself.
                        Return True

                    ElseIf Me.txtKeyTimerReset.Focused Then
                        txtKeyTimerReset.Text = GetHotKeyName(keyData, Control.ModifierKeys)
                        txtKeyTimerReset.SelectAll()
                        Return True

                    ElseIf Me.txtKeyTimerReady.Focused Then
                        txtKeyTimerReady.Text = GetHotKeyName(keyData, Control.ModifierKeys)
                        txtKeyTimerReady.SelectAll()
                        Return True

                    ElseIf Me.txtKeyTimerCancel.Focused Then
                        txtKeyTimerCancel.Text = GetHotKeyName(keyData, Control.ModifierKeys)
                        txtKeyTimerCancel.SelectAll()
                        Return True

                    End If

            End Select
        End If

        Return MyBase.ProcessKeyPreview(m)
    End Function

    ''' <summary>
    ''' Catches key-down and system key-down messages, including Alt combinations, before the
    ''' focused control sees them, and replaces the text of the focused hotkey field with the key's
    ''' name. keyData already carries the modifiers, and Control.ModifierKeys is passed alongside
    ''' for GetHotKeyName.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        Const WM_KEYDOWN As Integer = &H100
        Const WM_SYSKEYDOWN As Integer = &H104

        ' Messages other than key-down, and keys pressed while none of the four hotkey fields has
        ' focus, all reach the base implementation through the single exit label.
        If Me.CanFocus = False Then
            GoTo CallDefault

        ElseIf msg.Msg <> WM_KEYDOWN AndAlso _
            msg.Msg <> WM_SYSKEYDOWN Then
            'wxkeyDataにアクセラレータキーを含くないケース
            GoTo CallDefault

        ElseIf Me.cbxKeys.Focused Then
            cbxKeys.Text = GetHotKeyName(keyData, Control.ModifierKeys)
            cbxKeys.SelectAll()
            Return True

        ElseIf Me.txtKeyTimerReset.Focused Then
            txtKeyTimerReset.Text = GetHotKeyName(keyData, Control.ModifierKeys)
            txtKeyTimerReset.SelectAll()
            Return True

        ElseIf Me.txtKeyTimerReady.Focused Then
            txtKeyTimerReady.Text = GetHotKeyName(keyData, Control.ModifierKeys)
            txtKeyTimerReady.SelectAll()
            Return True

        ElseIf Me.txtKeyTimerCancel.Focused Then
            txtKeyTimerCancel.Text = GetHotKeyName(keyData, Control.ModifierKeys)
            txtKeyTimerCancel.SelectAll()
            Return True

        Else
            GoTo CallDefault
        End If

' Shared exit: whatever this override does not capture keeps its normal command-key handling, such
' as shortcuts and dialog keys.
CallDefault:
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
#End Region

End Class
