' Event handlers for the window-search form's controls. They copy a list row's column value to the
' clipboard, start the end-colour dialog or the screen colour picker, and switch the capture-frame
' mode, while keeping the shared flag g_frmCapZahyo.m_CalcStop raised during updates. The query
' tabs share one filter text box, whose text is stored in each tab page's Tag and restored on
' switching. Those tabs are kept in step with the footer tabs, and the Ex1/Ex2 option controls are
' enabled through a chain of handlers (enable checkbox → order combo → compensation-mode combo).
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class frmWindowSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies one cell of the selected list row as a "column=value" string, where the column is the
    ''' one whose header text equals the clicked menu item's text.
    ''' </summary>
    Private Sub cmnClipboardCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' m_CalcStop stays True for the whole copy and is cleared in Finally, so it is reset
            ' even when the Try block throws.
            g_frmCapZahyo.m_CalcStop = True
            ' SelectedItems(0) throws when nothing is selected; the Catch rethrows it unchanged
            ' after Finally has cleared the flag.
            Dim idx As Integer = lvWindow.SelectedItems(0).Index
            Dim item As ListViewItem = lvWindow.Items(idx)
            ' The data row is found through its Row column matching the list position, so that
            ' column must hold each row's list index.
            Dim curRow As DataRow = g_window.Item.Select(String.Format("Row={0}", idx), String.Empty)(0)
            Dim txt As String = DirectCast(sender, MenuItem).Text

            For Each ch As ColumnHeader In lvWindow.Columns
                If (ch.Text.Equals(txt)) Then
                    ' Right-aligned columns are written bare and all others in single quotes, e.g.
                    ' a right-aligned Width of 300 gives "Width=300" and a Title of abc gives
                    ' "Title='abc'".
                    If (ch.TextAlign = HorizontalAlignment.Right) Then
                        Clipboard.SetDataObject(String.Format("{0}={1}", txt, curRow(txt)))
                    Else
                        Clipboard.SetDataObject(String.Format("{0}='{1}'", txt, curRow(txt)))
                    End If
                    ' Only the first header with matching text is used.
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw
        Finally
            g_frmCapZahyo.m_CalcStop = False
        End Try
    End Sub

#Region "ターゲットとなる色の選択"

    ''' <summary>
    ''' Chooses the Ex1 or Ex2 end-colour label by whether "Ex1" appears after the first character
    ''' of m_endColorBtn's name; any other name falls to Ex2.
    ''' </summary>
    Private Sub cmnEndColorDialog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnEndColorDialog.Click
        Dim lb As Label = DirectCast(IIf(m_endColorBtn.Name.IndexOf("Ex1") > 0, lblEndColorEx1, lblEndColorEx2), Label)
        OpenColorDialog(lb, "BackColor")
    End Sub

    ''' <summary>
    ''' Starts picking a colour from the screen, using g_frmMessageWindow's timer at 100 ms.
    ''' </summary>
    Private Sub cmnEndColorPicker_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnEndColorPicker.Click
        '色の選択を開始する
        m_endColorEx = CInt(IIf(m_endColorBtn.Name.IndexOf("Ex1") > 0, 1, 2))
        ' The picker state is reset to the origin and Transparent before the timer starts, so a
        ' colour left from an earlier pick is not reused.
        m_curPoint = New Point(0, 0)
        m_curColor = Color.Transparent
        g_frmMessageWindow.ColorPickerHotKeySet()
        g_frmMessageWindow.Timer1.Interval = 100
        g_frmMessageWindow.Timer1.Start()
        'フォームを非表示にする
        Opacity = 0
    End Sub
#End Region

    ''' <summary>
    ''' Applies one of the three capture-frame modes: off, display coordinates, or a user-set
    ''' region.
    ''' </summary>
    Private Sub cbxMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxCapZahyoMode.SelectedIndexChanged
        ' The flag stays raised while the numeric boxes below are rewritten; each assignment fires
        ' nudCapZahyoX_Changed.
        g_frmCapZahyo.m_CalcStop = True

        With DirectCast(sender, ComboBox)
            Select Case .SelectedIndex
                ' Off: the frame is hidden, both buttons are disabled and all four coordinates are
                ' zeroed and locked.
                Case CAP_ZAHYO_MODE_NOT
                    CapZahyoShowing(False)                              'キャプチャ座標枠を非表示にする
                    g_frmCapZahyo.Hide()                                'キャプチャ座標枠を非表示にする
                    btnCapZahyoShow.Enabled = False
                    btnCapZahyoHide.Enabled = False

                    '無効
                    gbxCapZahyo.BackColor = SystemColors.Control
                    ' Assigning Value throws ArgumentOutOfRangeException if 0 lies outside the
                    ' box's Minimum..Maximum range, so each range must include 0.
                    nudCapZahyoLeft.Value = 0
                    nudCapZahyoLeft.Enabled = False
                    nudCapZahyoTop.Value = 0
                    nudCapZahyoTop.Enabled = False
                    nudCapZahyoRight.Value = 0
                    nudCapZahyoRight.Enabled = False
                    nudCapZahyoBottom.Value = 0
                    nudCapZahyoBottom.Enabled = False
                Case CAP_ZAHYO_MODE_SOT
                    CapZahyoShowing(False)          'キャプチャ座標枠を非表示にする
                    g_frmCapZahyo.Hide()            'キャプチャ座標枠を非表示にする
                    btnCapZahyoShow.Enabled = False
                    ' Show is enabled only if at least one list item has a white background; with
                    ' an empty list it stays disabled.
                    For Each item As ListViewItem In lvWindow.Items
                        If (item.BackColor.Equals(Color.White)) Then
                            btnCapZahyoShow.Enabled = True
                            Exit For
                        End If
                    Next
                    btnCapZahyoHide.Enabled = True

                    'ディスプレイ座標
                    g_frmCapZahyo.m_BaseZahyoLeft = 0
                    g_frmCapZahyo.m_BaseZahyoTop = 0
                    g_frmCapZahyo.m_BaseZahyoRight = 0
                    g_frmCapZahyo.m_BaseZahyoBottom = 0

                    g_frmCapZahyo.Panel1.BackColor = Color.MediumBlue
                    gbxCapZahyo.BackColor = Color.FromArgb(&HC0, &HC0, &HFF)

                    nudCapZahyoLeft.Value = 0
                    nudCapZahyoLeft.Enabled = True
                    nudCapZahyoTop.Value = 0
                    nudCapZahyoTop.Enabled = True
                    nudCapZahyoRight.Value = 0
                    nudCapZahyoRight.Enabled = True
                    nudCapZahyoBottom.Value = 0
                    nudCapZahyoBottom.Enabled = True
                Case CAP_ZAHYO_MODE_ZET
                    '領域座標
                    If (m_ModeBefore <> .SelectedIndex) Then
                        g_frmCapZahyo.g_SetBoundsPoint(50, 50, 150, 150)
                    End If
                    btnCapZahyoShow.Enabled = True
                    btnCapZahyoHide.Enabled = True

                    g_frmCapZahyo.Panel1.BackColor = Color.Brown
                    gbxCapZahyo.BackColor = Color.FromArgb(&HFF, &HC0, &HC0)
                    ' The boxes are filled from the frame's current edges, which the frame may
                    ' have just moved to the default region.
                    nudCapZahyoLeft.Value = g_frmCapZahyo.g_Left()
                    nudCapZahyoLeft.Enabled = True
                    nudCapZahyoTop.Value = g_frmCapZahyo.g_Top()
                    nudCapZahyoTop.Enabled = True
                    nudCapZahyoRight.Value = g_frmCapZahyo.g_Right()
                    nudCapZahyoRight.Enabled = True
                    nudCapZahyoBottom.Value = g_frmCapZahyo.g_Bottom()
                    nudCapZahyoBottom.Enabled = True
            End Select
        End With

        ' The mode is recorded after the switch so the next change can tell whether it is a real
        ' change.
        m_ModeBefore = DirectCast(sender, ComboBox).SelectedIndex
        g_frmCapZahyo.m_CalcStop = False
    End Sub

    '座標の制約
    Private Sub nudCapZahyoX_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        nudCapZahyoTop.ValueChanged, nudCapZahyoBottom.ValueChanged _
        , nudCapZahyoLeft.ValueChanged, nudCapZahyoRight.ValueChanged _
        , nudCapZahyoTop.Validated, nudCapZahyoBottom.Validated _
        , nudCapZahyoLeft.Validated, nudCapZahyoRight.Validated

        ' Every value change, and every validation when focus leaves, is routed by control name to
        ' one side name. Renaming a box without changing its Case here leaves its edits unhandled.
        Select Case DirectCast(sender, NumericUpDown).Name
            Case "nudCapZahyoTop"
                nupCapZahyoChanged("Top")
            Case "nudCapZahyoLeft"
                nupCapZahyoChanged("Left")
            Case "nudCapZahyoBottom"
                nupCapZahyoChanged("Bottom")
            Case "nudCapZahyoRight"
                nupCapZahyoChanged("Right")
        End Select
    End Sub

    Private Sub tbcQuery_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcQuery.SelectedIndexChanged
        ' The guard skips the handler when a nested call has already brought the stored index up
        ' to date.
        If (m_FilterIndexBefore = tbcQuery.SelectedIndex) Then Exit Sub
        ' The single filter text box is saved into the Tag of the tab being left, so each tab
        ' keeps its own filter text.
        Select Case m_FilterIndexBefore
            Case 0
                tpMainQuery.Tag = txtFilter.Text
            Case 1
                tpSubQuery1.Tag = txtFilter.Text
            Case 2
                tpSubQuery2.Tag = txtFilter.Text
            Case 3
                tpSubQuery3.Tag = txtFilter.Text
            Case 4
                tpExQuery1.Tag = txtFilter.Text
            Case 5
                tpExQuery2.Tag = txtFilter.Text
        End Select
        ' The strip is redrawn after saving, because tbcQuery_DrawItem colours a tab by whether
        ' its Tag is empty.
        tbcQuery.Refresh()
        Select Case tbcQuery.SelectedIndex
            Case 0
                ' Tag.ToString throws on a tab whose Tag is Nothing, so every query tab's Tag must
                ' hold a string before the first switch.
                txtFilter.Text = tpMainQuery.Tag.ToString()
            Case 1
                txtFilter.Text = tpSubQuery1.Tag.ToString()
            Case 2
                txtFilter.Text = tpSubQuery2.Tag.ToString()
            Case 3
                txtFilter.Text = tpSubQuery3.Tag.ToString()
            Case 4
                txtFilter.Text = tpExQuery1.Tag.ToString()
            Case 5
                txtFilter.Text = tpExQuery2.Tag.ToString()
        End Select

        ' Query tabs 0–3 pair with footer tab 0, tab 4 with footer 1 and tab 5 with footer 2. For
        ' example, going from tab 5 to tab 2 while the footer shows 2 moves the footer to 0.
        If (m_FilterIndexBefore > 3 AndAlso tbcQuery.SelectedIndex <= 3 AndAlso tbcFooter.SelectedIndex <> 0) Then
            tbcFooter.SelectedIndex = 0
            tbcQuery.Focus()
        ElseIf (m_FilterIndexBefore <> 4 AndAlso tbcQuery.SelectedIndex = 4 AndAlso tbcFooter.SelectedIndex <> 1) Then
            ' Setting the footer index runs tbcFooter_SelectedIndexChanged, which finds the query
            ' index already paired and so does not switch back.
            tbcFooter.SelectedIndex = 1
            tbcQuery.Focus()
        ElseIf (m_FilterIndexBefore <> 5 AndAlso tbcQuery.SelectedIndex = 5 AndAlso tbcFooter.SelectedIndex <> 2) Then
            tbcFooter.SelectedIndex = 2
            tbcQuery.Focus()
        End If

        ' The previous index is updated only at the end, after the nested footer handler has run.
        m_FilterIndexBefore = tbcQuery.SelectedIndex
    End Sub

    Private Sub tbcFooter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcFooter.SelectedIndexChanged
        If (m_FooterIndexBefore = tbcFooter.SelectedIndex) Then Exit Sub
        ' Footer 0 moves the query to tab 0 only when it is on an Ex tab; a sub-query tab 1–3 is
        ' left selected.
        If (m_FooterIndexBefore <> 0 AndAlso tbcFooter.SelectedIndex = 0 AndAlso tbcQuery.SelectedIndex > 3) Then
            tbcQuery.SelectedIndex = 0
            tbcFooter.Focus()
        ElseIf (m_FooterIndexBefore <> 1 AndAlso tbcFooter.SelectedIndex = 1 AndAlso tbcQuery.SelectedIndex <> 4) Then
            ' This nested query change saves and loads the filter text through
            ' tbcQuery_SelectedIndexChanged like a user click.
            tbcQuery.SelectedIndex = 4
            tbcFooter.Focus()
        ElseIf (m_FooterIndexBefore <> 2 AndAlso tbcFooter.SelectedIndex = 2 AndAlso tbcQuery.SelectedIndex <> 5) Then
            tbcQuery.SelectedIndex = 5
            tbcFooter.Focus()
        End If
        m_FooterIndexBefore = tbcFooter.SelectedIndex
    End Sub

    Private Sub tbcQuery_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tbcQuery.DrawItem
        ' Tag.ToString throws on a page whose Tag is Nothing, so every page must carry a string
        ' Tag before it is drawn.
        Dim tagStr As String = DirectCast(sender, TabControl).TabPages(e.Index).Tag.ToString()
        Dim msg As String = DirectCast(sender, TabControl).TabPages(e.Index).Text
        Dim col As Brush
        Dim bak As Brush

        '描画するためのブラシを作成する
        Dim sf As New StringFormat()
        ' The Ex pages are recognised by their TabIndex property, so that property must equal each
        ' page's position in the strip.
        If (e.Index = tpExQuery1.TabIndex) Then      'Ex1
            If (chkEnableEx1.Checked) Then
                bak = Brushes.PaleVioletRed
                col = Brushes.Black
            Else
                bak = Brushes.LightGray
                col = Brushes.Gray
            End If
        ElseIf (e.Index = tpExQuery2.TabIndex) Then  'Ex2
            If (chkEnableEx2.Checked) Then
                bak = Brushes.MediumSeaGreen
                col = Brushes.Black
            Else
                bak = Brushes.LightGray
                col = Brushes.Gray
            End If
        ElseIf (tagStr.Length <> 0) Then             'フェース
            bak = Brushes.PeachPuff
            col = Brushes.Black
        Else                                         'Main
            bak = Brushes.LightGray
            col = Brushes.Black
        End If
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        '背景を描く
        e.Graphics.FillRectangle(bak, e.Bounds)
        '文字を描く
        e.Graphics.DrawString(msg, e.Font, col, e.Bounds, sf)
        ' The StringFormat is created on every draw and disposed here; the Brushes members are
        ' shared and are not disposed.
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Runs only while the capture frame is visible.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If (g_frmCapZahyo.Visible) Then
            ' Each tick swaps the Hide button and group box between the plain and the highlighted
            ' colours, so they blink while the frame is shown.
            If (btnCapZahyoHide.BackColor.Equals(SystemColors.Control)) Then
                '非表示→表示
                btnCapZahyoHide.BackColor = g_frmCapZahyo.Panel1.BackColor
                btnCapZahyoHide.ForeColor = Color.White
                ' The darker tint differs by mode: blue for display coordinates and red for region
                ' mode, matching the colours set in cbxMode_SelectedIndexChanged.
                If (cbxCapZahyoMode.SelectedIndex = CAP_ZAHYO_MODE_SOT) Then
                    '既定設定の場合
                    gbxCapZahyo.BackColor = Color.FromArgb(&H81, &H81, &HC0)
                Else
                    '領域指定の場合
                    gbxCapZahyo.BackColor = Color.FromArgb(&HC0, &H81, &H81)
                End If
            Else
                '表示→非表示
                btnCapZahyoHide.BackColor = SystemColors.Control
                btnCapZahyoHide.ForeColor = Color.Black
                If (cbxCapZahyoMode.SelectedIndex = CAP_ZAHYO_MODE_SOT) Then
                    '既定設定の場合
                    gbxCapZahyo.BackColor = Color.FromArgb(&HC0, &HC0, &HFF)
                Else
                    '領域指定の場合
                    gbxCapZahyo.BackColor = Color.FromArgb(&HFF, &HC0, &HC0)
                End If
            End If
        End If
    End Sub

    Private Sub chkEnableExX_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkEnableEx1.CheckedChanged _
                                                                                                , chkEnableEx2.CheckedChanged
        ' Handles both Ex checkboxes; the order combo is chosen by comparing the sender's name
        ' with chkEnableEx1's.
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        Dim ord As ComboBox = DirectCast(IIf(chk.Name.Equals(chkEnableEx1.Name), cbxOrderEx1, cbxOrderEx2), ComboBox)

        If (chk.Checked) Then
            ' The warning appears only on checking, only while ActiveBefore is False, at most once
            ' while m_warning_ex_flg stays True, and only if the Startup WARNING_EX setting reads
            ' "true" in any letter case.
            If Not (ActiveBefore) Then
                If Not (m_warning_ex_flg) Then
                    If (g_config.Tables("Startup").Rows(0)("WARNING_EX").ToString().ToLower().Equals("true")) Then
                        ' The flag is set before the dialog opens, so it is not shown again even
                        ' after Cancel.
                        m_warning_ex_flg = True
                        If (MessageBox.Show(String.Empty _
                                            & "【重要】(注意)" + Environment.NewLine + Environment.NewLine _
                                            & "画面上部のフィルタ指定({EX1},{EX2})でターゲットとなったコントロールに対して、" _
                                            & "終端到達と判断できるまでコントロールの引き伸ばしを行います。" _
                                            & "ターゲット・ウィンドウが持つ制御を無視してactCaptureから強制的にサイズの拡張を試みるため、" _
                                            & "キャプチャ後のターゲット・ウィンドウの挙動が著しく変化する可能性があります。" _
                                            & "この機能を使用する場合は、前もって編集中のドキュメントを保存しておく等の措置を講じて下さい。" _
                                            & Environment.NewLine & Environment.NewLine _
                                            & "これらのリスクを覚悟の上で使用される場合は「OK」を、使用しない場合は「キャンセル」を選択して下さい。" _
                                            & Environment.NewLine & Environment.NewLine _
                                            & "※以後、このメッセージを省略したい場合はオプション画面で警告表示を解除して下さい。" _
                                            , chk.Text _
                                            , MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel) Then
                            ' Unchecking raises CheckedChanged again with Checked False, and that
                            ' nested call disables the order combo and its dependants before this
                            ' call exits.
                            chk.Checked = False
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If
        ' The strip is redrawn so the Ex tab's colour follows the checkbox.
        tbcQuery.Refresh()

        ord.Enabled = chk.Checked
        ' Called directly with no event args so the enabled state cascades down to the height and
        ' width controls.
        cbxOrderExX_SelectedIndexChanged(ord, Nothing)
    End Sub

    Private Sub cbxOrderExX_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxOrderEx1.SelectedIndexChanged _
                                                                                                        , cbxOrderEx2.SelectedIndexChanged
        Dim ord As ComboBox = DirectCast(sender, ComboBox)
        ' Ex1 or Ex2 is decided by exact name match with cbxOrderEx1; any other sender is treated
        ' as Ex2.
        Dim idx As Integer = CInt(IIf(ord.Name.Equals(cbxOrderEx1.Name), 1, 2))
        Dim uh As NumericUpDown = DirectCast(IIf(idx = 1, nudUnitHeightEx1, nudUnitHeightEx2), NumericUpDown)
        Dim mh As NumericUpDown = DirectCast(IIf(idx = 1, nudMaxHeightEx1, nudMaxHeightEx2), NumericUpDown)
        Dim bh As NumericUpDown = DirectCast(IIf(idx = 1, nudBarHeightEx1, nudBarHeightEx2), NumericUpDown)
        Dim ch As ComboBox = DirectCast(IIf(idx = 1, cbxCompModeHeightEx1, cbxCompModeHeightEx2), ComboBox)
        Dim rh As NumericUpDown = DirectCast(IIf(idx = 1, nudCompRateHeightEx1, nudCompRateHeightEx2), NumericUpDown)
        Dim uw As NumericUpDown = DirectCast(IIf(idx = 1, nudUnitWidthEx1, nudUnitWidthEx2), NumericUpDown)
        Dim mw As NumericUpDown = DirectCast(IIf(idx = 1, nudMaxWidthEx1, nudMaxWidthEx2), NumericUpDown)
        Dim bw As NumericUpDown = DirectCast(IIf(idx = 1, nudBarWidthEx1, nudBarWidthEx2), NumericUpDown)
        Dim cw As ComboBox = DirectCast(IIf(idx = 1, cbxCompModeWidthEx1, cbxCompModeWidthEx2), ComboBox)
        Dim rw As NumericUpDown = DirectCast(IIf(idx = 1, nudCompRateWidthEx1, nudCompRateWidthEx2), NumericUpDown)

        ' All ten controls first follow the order combo's enabled state, which the checkbox has
        ' just set.
        uh.Enabled = ord.Enabled
        mh.Enabled = ord.Enabled
        bh.Enabled = ord.Enabled
        ch.Enabled = ord.Enabled
        rh.Enabled = ord.Enabled

        uw.Enabled = ord.Enabled
        mw.Enabled = ord.Enabled
        bw.Enabled = ord.Enabled
        cw.Enabled = ord.Enabled
        rw.Enabled = ord.Enabled

        ' Order 0 turns off the width unit, max, mode and rate, and order 1 turns off the height
        ' ones; the bar sizes stay as set above, and any other order leaves all ten enabled.
        If (ord.SelectedIndex = 0) Then             'HtoW
            uw.Enabled = False
            mw.Enabled = False
            cw.Enabled = False
            rw.Enabled = False
        ElseIf (ord.SelectedIndex = 1) Then         'WtoH
            uh.Enabled = False
            mh.Enabled = False
            ch.Enabled = False
            rh.Enabled = False
        End If

        ' Passing the height combo is enough, since the next handler reads both combos of the same
        ' Ex set.
        cbxCompModeExX_SelectedIndexChanged(ch, Nothing)
    End Sub

    Private Sub cbxCompModeExX_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxCompModeHeightEx1.SelectedIndexChanged, cbxCompModeWidthEx1.SelectedIndexChanged _
                                         , cbxCompModeWidthEx2.SelectedIndexChanged, cbxCompModeHeightEx2.SelectedIndexChanged
        ' The Ex set is taken from "Ex1" appearing after the first character of the sender's name;
        ' otherwise Ex2.
        Dim idx As Integer = CInt(IIf(DirectCast(sender, ComboBox).Name.IndexOf("Ex1") > 0, 1, 2))
        Dim mh As ComboBox = DirectCast(IIf(idx = 1, cbxCompModeHeightEx1, cbxCompModeHeightEx2), ComboBox)
        Dim mw As ComboBox = DirectCast(IIf(idx = 1, cbxCompModeWidthEx1, cbxCompModeWidthEx2), ComboBox)
        ' A direction counts only if its combo is enabled and its index is above 0. For example,
        ' with order 0 the width combo is disabled, so only the height combo's choice matters.
        Dim hh As Boolean = mh.Enabled And (mh.SelectedIndex > 0)
        Dim hw As Boolean = mw.Enabled And (mw.SelectedIndex > 0)

        Dim ez As Label = DirectCast(IIf(idx = 1, lblEndColorEx1, lblEndColorEx2), Label)
        Dim ed As NumericUpDown = DirectCast(IIf(idx = 1, nudDistanceEx1, nudDistanceEx2), NumericUpDown)
        Dim eb As Button = DirectCast(IIf(idx = 1, btnEndColorEx1, btnEndColorEx2), Button)

        ' The end-colour label, distance and button are usable only when either direction has an
        ' active compensation mode.
        ez.Enabled = hh OrElse hw
        ed.Enabled = hh OrElse hw
        eb.Enabled = hh OrElse hw
    End Sub
End Class
