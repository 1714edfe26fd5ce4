' Holds the window-search form's close handling and its button and menu handlers. On close, it
' hides the helper windows that are still open and writes column widths and window placement into
' the "Startup" config row. Test and Commit work the same way: they write the shared filter box
' back into its tab's Tag, check any enabled EX filter for blank text, and expand the main and EX
' filters through MakeSubQueryFilter before running them with g_window.Item.Select. Test then
' captures with both forms transparent, while Commit copies every control into the m_ fields. The
' capture-coordinate handlers find the list row whose Row value equals the list index, refresh it,
' and pass bounds to g_frmCapZahyo with m_CalcStop held True meanwhile.
Imports System.ComponentModel


Partial Public Class frmWindowSearch

    ''' <summary>
    ''' Closing fires on every close path, including btnClose and the Commit success path, so this
    ''' is the one place where helper windows are torn down and layout is persisted. The helpers are
    ''' hidden first, then the settings are written.
    ''' </summary>
    Private Sub frmWindowSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        '座標算出表示中の場合は解除
        If g_frmCapZahyo.Visible = True Then
            ' Paired with Hide in the same order as btnCapZahyoHide_Click, so closing from here
            ' leaves the overlay in the same state as the Hide button does.
            CapZahyoShowing(False)
            g_frmCapZahyo.Hide()
        End If

        '色取得表示中の場合はマウス横の表示を消す
        If m_endColorEx <> 0 Then
            g_frmMessageWindow.Timer1.Stop()
            g_frmMessageWindow.ColorPickerHotKeyClear()
            g_frmMessageWindow.HideMessage()
            m_endColorEx = 0
        End If

        'テスト中の場合は中止
        If g_frmTestViewer.Visible = True Then
            g_frmTestViewer.Hide()
        End If

        'フォームパラメータ保存
        For Each w_column As ColumnHeader In Me.lvWindow.Columns
            g_config.Tables("Startup").Rows(0)(String.Format("frmWindowSearch.{0}.Width", w_column.Text)) = w_column.Width
        Next w_column

        ' Position and size come from the rectangle that GetNormalPos returns for this handle, not
        ' from Me.Bounds, and WindowState is stored beside it as a Short.
        Dim w_rect As Rectangle = g_window.GetNormalPos(Me.Handle)
        g_config.Tables("Startup").Rows(0)("frmWindowSearch.WindowState") = CShort(Me.WindowState)
        g_config.Tables("Startup").Rows(0)("frmWindowSearch.Left") = w_rect.X
        g_config.Tables("Startup").Rows(0)("frmWindowSearch.Top") = w_rect.Y
        g_config.Tables("Startup").Rows(0)("frmWindowSearch.Width") = w_rect.Width
        g_config.Tables("Startup").Rows(0)("frmWindowSearch.Height") = w_rect.Height
        ' The splitter's top is saved so the filter pane height is part of the stored layout.
        g_config.Tables("Startup").Rows(0)("frmWindowSearch.spFilter.Top") = Me.spFilter.Top

    End Sub

    ''' <summary>
    ''' Layout is suspended while RefleshWindow rebuilds the list so the ListView is not relaid for
    ''' every row. DoEvents lets the repaint happen before focus goes back to the filter box.
    ''' </summary>
    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click

        Me.lvWindow.SuspendLayout()
        RefleshWindow()
        Me.lvWindow.ResumeLayout()
        Application.DoEvents()
        Me.txtFilter.Focus()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Validates every filter exactly as Commit does, but only runs a capture preview and stores
    ''' nothing in the m_ fields. Any failure shows a message and returns before the viewer is
    ''' touched.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        Dim w_Opacity As System.Double
        Dim w_OpacityViewer As System.Double
        ' New String(3) {} makes four slots, 0 to 3. Slot 0 holds the filter being expanded and
        ' slots 1 to 3 hold the three sub-query texts, which is the layout MakeSubQueryFilter
        ' receives.
        Dim w_Filter As String() = New String(3) {}

        Try
            '一旦現在のフィルタを保存
            Select Case m_FilterIndexBefore
                Case 0
                    Me.tpMainQuery.Tag = Me.txtFilter.Text
                Case 1
                    Me.tpSubQuery1.Tag = Me.txtFilter.Text
                Case 2
                    Me.tpSubQuery2.Tag = Me.txtFilter.Text
                Case 3
                    Me.tpSubQuery3.Tag = Me.txtFilter.Text
                Case 4
                    Me.tpExQuery1.Tag = Me.txtFilter.Text
                Case 5
                    Me.tpExQuery2.Tag = Me.txtFilter.Text
                Case Else

            End Select

            ' An enabled EX whose filter is blank after Trim stops the test and switches to that
            ' tab so the user lands in the empty editor. A Tag of Nothing makes ToString throw a
            ' NullReferenceException, which the Catch below turns into the generic message.
            If Me.chkEnableEx1.Checked Then
                '有効時：フィルタが空の場合は入力を促す
                If Me.tpExQuery1.Tag.ToString.Trim.Length = 0 Then
                    Me.tbcQuery.SelectedTab = Me.tpExQuery1
                    Me.txtFilter.Focus()
                    MessageBox.Show("引き伸ばし指定を行う場合、必ず{EX1}のフィルタ式が必要です。", "テスト", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            If Me.chkEnableEx2.Checked Then
                '有効時：フィルタが空の場合は入力を促す
                If Me.tpExQuery2.Tag.ToString.Trim.Length = 0 Then
                    Me.tbcQuery.SelectedTab = Me.tpExQuery2
                    Me.txtFilter.Focus()
                    MessageBox.Show("引き伸ばし指定を行う場合、必ず{EX2}のフィルタ式が必要です。", "テスト", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            ' The main filter is expanded with all three sub-queries in place. MakeSubQueryFilter
            ' reports a reference cycle or bad columns by returning the exact strings "<Loop!>" or
            ' "<NotFound-Columns!>" rather than throwing, so each is compared literally.
            w_Filter(0) = Me.tpMainQuery.Tag.ToString
            w_Filter(1) = Me.tpSubQuery1.Tag.ToString
            w_Filter(2) = Me.tpSubQuery2.Tag.ToString
            w_Filter(3) = Me.tpSubQuery3.Tag.ToString

            w_Filter(0) = g_window.MakeSubQueryFilter(0, w_Filter, "", "", "")
            If w_Filter(0).Equals("<Loop!>") Then
                Me.txtFilter.SelectAll()
                Me.txtFilter.Focus()
                MessageBox.Show("サブクエリ指定が循環参照しています。", "テスト", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf w_Filter(0).Equals("<NotFound-Columns!>") Then
                Me.txtFilter.SelectAll()
                Me.txtFilter.Focus()
                MessageBox.Show("サブクエリのカラムが正しくありません。", "テスト", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The rows returned are discarded. The Select call only proves that the expanded
            ' expression is accepted by the DataTable, because a syntax or column error throws
            ' into the Catch.
            g_window.Item.Select(w_Filter(0))

            ' Pass 1 checks EX1 and pass 2 checks EX2, and a disabled EX becomes an empty string
            ' that the Trim check skips. Slots 1 to 3 are reloaded each pass so every expansion
            ' starts from the tab texts, whatever the previous call left in the array.
            For w_TmpIndex As Integer = 1 To 2

                If w_TmpIndex = 1 Then
                    'EX1チェック
                    If Me.chkEnableEx1.Checked Then
                        w_Filter(0) = Me.tpExQuery1.Tag.ToString
                    Else
                        w_Filter(0) = String.Empty
                    End If
                Else
                    'EX2チェック
                    If Me.chkEnableEx2.Checked Then
                        w_Filter(0) = Me.tpExQuery2.Tag.ToString
                    Else
                        w_Filter(0) = String.Empty
                    End If
                End If

                ' The Integer length is used as a condition, so any nonzero length counts as True.
                ' For example, "   " trims to length 0 and skips the expansion.
                If w_Filter(0).Trim.Length Then
                    w_Filter(1) = Me.tpSubQuery1.Tag.ToString
                    w_Filter(2) = Me.tpSubQuery2.Tag.ToString
                    w_Filter(3) = Me.tpSubQuery3.Tag.ToString

                    w_Filter(0) = g_window.MakeSubQueryFilter(0, w_Filter, "", "", "")
                    If w_Filter(0).Equals("<Loop!>") Then
                        Me.txtFilter.SelectAll()
                        Me.txtFilter.Focus()
                        MessageBox.Show("サブクエリ指定が循環参照しています。", "テスト", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    ElseIf w_Filter(0).Equals("<NotFound-Columns!>") Then
                        Me.txtFilter.SelectAll()
                        Me.txtFilter.Focus()
                        MessageBox.Show("サブクエリのカラムが正しくありません。", "テスト", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    g_window.Item.Select(w_Filter(0))
                End If
            Next w_TmpIndex

        Catch ex As Exception
            '例外が発生した時
            Me.txtFilter.SelectAll()
            Me.txtFilter.Focus()
            ' Any exception from the validation above, including DataTable.Select parse errors,
            ' ends here with a generic message and leaves the viewer and the list untouched.
            MessageBox.Show("条件が正しくありません。", "テスト", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        ' On a single-line If, both statements joined by the colon depend on the condition. A
        ' viewer that is still alive is closed and disposed, and a fresh frmTestViewer is built
        ' for each test.
        If g_frmTestViewer.IsDisposed = False Then g_frmTestViewer.Close() : g_frmTestViewer.Dispose()
        g_frmTestViewer = New frmTestViewer()
        ' Both opacities are saved and set to 0 so neither form shows during ActivateBefore and
        ' TestCapture. They are restored afterwards to their earlier values, not to 1.
        w_Opacity = g_frmWindowSearch.Opacity
        w_OpacityViewer = g_frmTestViewer.Opacity

        g_frmWindowSearch.Opacity = 0

        g_frmTestViewer.Opacity = 0
        g_frmTestViewer.ActivateBefore()
        g_frmTestViewer.TestCapture()

        g_frmWindowSearch.Opacity = w_Opacity
        g_frmTestViewer.Opacity = w_OpacityViewer

        ' The test read the window list anew, so the list is rebuilt from it: the list positions
        ' must stay the rows' Row values that the list's menu and buttons look up.
        RefleshWindow()

    End Sub

    ''' <summary>
    ''' Runs the same validation as Test, with "反映" as the message title. Only when every check
    ''' passes are all control values copied into the m_ fields and the dialog closed.
    ''' </summary>
    Private Sub btnCommit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommit.Click

        Dim w_Filter As String() = New String(3) {}
        Try
            '結果格納
            m_TreeLevel = CInt(Me.nudTreeLevel.Value)

            '一旦現在のフィルタを退避
            Select Case m_FilterIndexBefore
                Case 0
                    Me.tpMainQuery.Tag = Me.txtFilter.Text
                Case 1
                    Me.tpSubQuery1.Tag = Me.txtFilter.Text
                Case 2
                    Me.tpSubQuery2.Tag = Me.txtFilter.Text
                Case 3
                    Me.tpSubQuery3.Tag = Me.txtFilter.Text
                Case 4
                    Me.tpExQuery1.Tag = Me.txtFilter.Text
                Case 5
                    Me.tpExQuery2.Tag = Me.txtFilter.Text
                Case Else

            End Select

            ' As in Test, an enabled EX with a blank filter aborts the commit and selects that tab
            ' so the missing expression can be typed.
            If Me.chkEnableEx1.Checked Then
                '有効時：フィルタが空の場合は入力を促す
                If Me.tpExQuery1.Tag.ToString.Trim.Length = 0 Then
                    Me.tbcQuery.SelectedTab = Me.tpExQuery1
                    Me.txtFilter.Focus()
                    MessageBox.Show("引き伸ばし指定を行う場合、必ず{EX1}のフィルタ式が必要です。", "反映", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            If Me.chkEnableEx2.Checked Then
                '有効時：フィルタが空の場合は入力を促す
                If Me.tpExQuery2.Tag.ToString.Trim.Length = 0 Then
                    Me.tbcQuery.SelectedTab = Me.tpExQuery2
                    Me.txtFilter.Focus()
                    MessageBox.Show("引き伸ばし指定を行う場合、必ず{EX2}のフィルタ式が必要です。", "反映", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            w_Filter(0) = Me.tpMainQuery.Tag.ToString
            w_Filter(1) = Me.tpSubQuery1.Tag.ToString
            w_Filter(2) = Me.tpSubQuery2.Tag.ToString
            w_Filter(3) = Me.tpSubQuery3.Tag.ToString

            ' Same expansion and sentinel checks as Test. Committing a filter that cannot expand
            ' or parse is refused here, before any m_Filter field changes.
            w_Filter(0) = g_window.MakeSubQueryFilter(0, w_Filter, "", "", "")
            If w_Filter(0).Equals("<Loop!>") Then
                Me.txtFilter.SelectAll()
                Me.txtFilter.Focus()
                MessageBox.Show("サブクエリ指定が循環参照しています。", "反映", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf w_Filter(0).Equals("<NotFound-Columns!>") Then
                Me.txtFilter.SelectAll()
                Me.txtFilter.Focus()
                MessageBox.Show("サブクエリのカラムが正しくありません。", "反映", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            g_window.Item.Select(w_Filter(0))

            ' The EX1 and EX2 filters are checked against the same sub-queries. A disabled EX is
            ' still stored below, but it is not validated here.
            For w_TmpIndex As Integer = 1 To 2

                If w_TmpIndex = 1 Then
                    'EX1チェック
                    If Me.chkEnableEx1.Checked Then
                        w_Filter(0) = Me.tpExQuery1.Tag.ToString
                    Else
                        w_Filter(0) = String.Empty
                    End If
                Else
                    'EX2チェック
                    If Me.chkEnableEx2.Checked Then
                        w_Filter(0) = Me.tpExQuery2.Tag.ToString
                    Else
                        w_Filter(0) = String.Empty
                    End If
                End If

                ' A nonzero trimmed length acts as True, so only non-blank EX filters are expanded
                ' and run through Select.
                If w_Filter(0).Trim.Length Then
                    w_Filter(1) = Me.tpSubQuery1.Tag.ToString
                    w_Filter(2) = Me.tpSubQuery2.Tag.ToString
                    w_Filter(3) = Me.tpSubQuery3.Tag.ToString

                    w_Filter(0) = g_window.MakeSubQueryFilter(0, w_Filter, "", "", "")
                    If w_Filter(0).Equals("<Loop!>") Then
                        Me.txtFilter.SelectAll()
                        Me.txtFilter.Focus()
                        MessageBox.Show("サブクエリ指定が循環参照しています。", "反映", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    ElseIf w_Filter(0).Equals("<NotFound-Columns!>") Then
                        Me.txtFilter.SelectAll()
                        Me.txtFilter.Focus()
                        MessageBox.Show("サブクエリのカラムが正しくありません。", "反映", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    g_window.Item.Select(w_Filter(0))
                End If
            Next w_TmpIndex

            ' The raw, unexpanded tab texts are stored, not the output of MakeSubQueryFilter.
            ' SelectedIndex is -1 when a combo has no selection. CInt rounds the Decimal spinner
            ' values to the nearest whole number, with halves going to the even neighbour. The
            ' compression rates stay Decimal.
            m_Filter = Me.tpMainQuery.Tag.ToString
            m_Filter_sq1 = Me.tpSubQuery1.Tag.ToString
            m_Filter_sq2 = Me.tpSubQuery2.Tag.ToString
            m_Filter_sq3 = Me.tpSubQuery3.Tag.ToString
            m_Filter_ex1 = Me.tpExQuery1.Tag.ToString
            m_Filter_ex2 = Me.tpExQuery2.Tag.ToString
            m_Enable_ex1 = Me.chkEnableEx1.Checked
            m_Enable_ex2 = Me.chkEnableEx2.Checked
            m_OrderEx1 = Me.cbxOrderEx1.SelectedIndex
            m_OrderEx2 = Me.cbxOrderEx2.SelectedIndex
            m_UnitHeightEx1 = CInt(Me.nudUnitHeightEx1.Value)
            m_UnitHeightEx2 = CInt(Me.nudUnitHeightEx2.Value)
            m_MaxHeightEx1 = CInt(Me.nudMaxHeightEx1.Value)
            m_MaxHeightEx2 = CInt(Me.nudMaxHeightEx2.Value)
            m_BarHeightEx1 = CInt(Me.nudBarHeightEx1.Value)
            m_BarHeightEx2 = CInt(Me.nudBarHeightEx2.Value)
            m_CompModeHeightEx1 = Me.cbxCompModeHeightEx1.SelectedIndex
            m_CompModeHeightEx2 = Me.cbxCompModeHeightEx2.SelectedIndex
            m_CompRateHeightEx1 = Me.nudCompRateHeightEx1.Value
            m_CompRateHeightEx2 = Me.nudCompRateHeightEx2.Value
            m_UnitWidthEx1 = CInt(Me.nudUnitWidthEx1.Value)
            m_UnitWidthEx2 = CInt(Me.nudUnitWidthEx2.Value)
            m_MaxWidthEx1 = CInt(Me.nudMaxWidthEx1.Value)
            m_MaxWidthEx2 = CInt(Me.nudMaxWidthEx2.Value)
            m_BarWidthEx1 = CInt(Me.nudBarWidthEx1.Value)
            m_BarWidthEx2 = CInt(Me.nudBarWidthEx2.Value)
            m_CompModeWidthEx1 = Me.cbxCompModeWidthEx1.SelectedIndex
            m_CompModeWidthEx2 = Me.cbxCompModeWidthEx2.SelectedIndex
            m_CompRateWidthEx1 = Me.nudCompRateWidthEx1.Value
            m_CompRateWidthEx2 = Me.nudCompRateWidthEx2.Value
            ' Colours are kept as ARGB integers read from the labels' back colours.
            m_EndColorEx1 = Me.lblEndColorEx1.BackColor.ToArgb
            m_EndColorEx2 = Me.lblEndColorEx2.BackColor.ToArgb
            m_DistanceEx1 = CInt(Me.nudDistanceEx1.Value)
            m_DistanceEx2 = CInt(Me.nudDistanceEx2.Value)
            m_CapZahyoMode = Me.cbxCapZahyoMode.SelectedIndex
            m_CapZahyoLeft = CInt(Me.nudCapZahyoLeft.Value)
            m_CapZahyoTop = CInt(Me.nudCapZahyoTop.Value)
            m_CapZahyoRight = CInt(Me.nudCapZahyoRight.Value)
            m_CapZahyoBottom = CInt(Me.nudCapZahyoBottom.Value)

            '結果格納後終了
            ' OK only now, after every filter has validated, so a failed commit leaves Cancel.
            m_Result = Windows.Forms.DialogResult.OK
            ' Close raises the Closing handler, so the layout is also saved on the commit path.
            Me.Close()

        Catch ex As Exception
            '例外が発生した時
            Me.txtFilter.SelectAll()
            Me.txtFilter.Focus()
            ' Like Test, a thrown error leaves m_Result as it was and keeps the dialog open.
            MessageBox.Show("条件が正しくありません。", "反映", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Shows the coordinate overlay. In SOT mode the bounds are first computed as the union of the
    ''' White list rows plus the four offset spinners. Other modes show the overlay with the bounds
    ''' it already holds.
    ''' </summary>
    Private Sub btnCapZahyoShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapZahyoShow.Click

        If Me.cbxCapZahyoMode.SelectedIndex = CAP_ZAHYO_MODE_SOT Then
            Try
                ' m_CalcStop stays True while the base fields and bounds are rewritten. Finally
                ' resets it even when an exception escapes, and the Catch only rethrows, so errors
                ' still reach the caller.
                g_frmCapZahyo.m_CalcStop = True

                ' These start values are beaten by any real coordinate. Left and Top begin high so
                ' that any smaller value replaces them, and Right and Bottom begin low so that any
                ' larger value does.
                g_frmCapZahyo.m_BaseZahyoLeft = 999999
                g_frmCapZahyo.m_BaseZahyoTop = 999999
                g_frmCapZahyo.m_BaseZahyoRight = -999999
                g_frmCapZahyo.m_BaseZahyoBottom = -999999

                For Each w_item As ListViewItem In Me.lvWindow.Items

                    ' Only rows whose list item is painted White take part, and other background
                    ' colours are passed over.
                    If w_item.BackColor.Equals(System.Drawing.Color.White) Then

                        ' The list index is matched to the DataRow whose Row column holds that
                        ' index. If no row matches, indexing (0) into the empty result throws
                        ' IndexOutOfRangeException, which is rethrown.
                        Dim w_row As DataRow = g_window.Item.Select(String.Format("Row={0}", w_item.Index), "")(0)

                        Dim w_wClassName As String = w_row.Item("ClassName").ToString
                        ' The shell's taskbar and desktop window classes and plain Button windows
                        ' are left out so they don't stretch the union.
                        If w_wClassName.Equals("Shell_TrayWnd") Then Continue For
                        If w_wClassName.Equals("Progman") Then Continue For
                        If w_wClassName.Equals("WorkerW") Then Continue For
                        If w_wClassName.Equals("Button") Then Continue For

                        '2015/08/22 WindowState直前情報を再取得
                        g_window.RegetWindowPoints(w_row)

                        '対象枠の値を再取得
                        For w_TmpIndex As Integer = 0 To Me.lvWindow.Columns.Count - 1
                            ' Select Case True runs the first case whose test is True, so each
                            ' cell whose header is one of these five names gets the refreshed
                            ' value. Other columns are left alone.
                            Select Case True
                                Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("WindowState")
                                    w_item.SubItems(w_TmpIndex).Text = w_row.Item("WindowState").ToString
                                Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Left")
                                    w_item.SubItems(w_TmpIndex).Text = w_row.Item("Left").ToString
                                Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Top")
                                    w_item.SubItems(w_TmpIndex).Text = w_row.Item("Top").ToString
                                Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Right")
                                    w_item.SubItems(w_TmpIndex).Text = w_row.Item("Right").ToString
                                Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Bottom")
                                    w_item.SubItems(w_TmpIndex).Text = w_row.Item("Bottom").ToString
                            End Select
                        Next w_TmpIndex

                        ' Worked example: windows at (10,20,300,400) and (50,5,500,350) give a
                        ' union with Left 10, Top 5, Right 500 and Bottom 400.
                        If g_frmCapZahyo.m_BaseZahyoLeft > CInt(w_row.Item("Left")) Then
                            '左上の点であれば座標として採用する
                            g_frmCapZahyo.m_BaseZahyoLeft = CInt(w_row.Item("Left"))
                        End If

                        If g_frmCapZahyo.m_BaseZahyoTop > CInt(w_row.Item("Top")) Then
                            '左上の点であれば座標として採用する
                            g_frmCapZahyo.m_BaseZahyoTop = CInt(w_row.Item("Top"))
                        End If

                        If g_frmCapZahyo.m_BaseZahyoRight < CInt(w_row.Item("Right")) Then
                            '右下の点であれば座標として採用する
                            g_frmCapZahyo.m_BaseZahyoRight = CInt(w_row.Item("Right"))
                        End If

                        If g_frmCapZahyo.m_BaseZahyoBottom < CInt(w_row.Item("Bottom")) Then
                            '右下の点であれば座標として採用する
                            g_frmCapZahyo.m_BaseZahyoBottom = CInt(w_row.Item("Bottom"))
                        End If

                    End If

                Next w_item

                ' Left stays 999999 only when no row took part, so the overlay is not shown. The
                ' Finally still clears m_CalcStop on this early exit.
                If g_frmCapZahyo.m_BaseZahyoLeft = 999999 Then
                    '座標が拾えなかった場合、表示させない
                    Exit Sub
                End If

                ' The spinners shift each edge. With the union (10,5,500,400) and offsets -2, -2,
                ' 2, 2, the bounds become (8,3,502,402).
                g_frmCapZahyo.g_SetBoundsPoint(g_frmCapZahyo.m_BaseZahyoLeft + CInt(Me.nudCapZahyoLeft.Value), _
                                     g_frmCapZahyo.m_BaseZahyoTop + CInt(Me.nudCapZahyoTop.Value), _
                                     g_frmCapZahyo.m_BaseZahyoRight + CInt(Me.nudCapZahyoRight.Value), _
                                     g_frmCapZahyo.m_BaseZahyoBottom + CInt(Me.nudCapZahyoBottom.Value))

            Catch ex As Exception
                Throw
            Finally
                g_frmCapZahyo.m_CalcStop = False

            End Try

        End If

        ' Reached in every mode, so the non-SOT modes show the overlay without recomputing its
        ' bounds.
        CapZahyoShowing(True)
        g_frmCapZahyo.Show()
        g_frmCapZahyo.Focus()

    End Sub

    ''' <summary>
    ''' Same hide sequence that the Closing handler uses.
    ''' </summary>
    Private Sub btnCapZahyoHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapZahyoHide.Click

        CapZahyoShowing(False)
        g_frmCapZahyo.Hide()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        OpenHelp("index_frm_windowsearch.html")

    End Sub

    Private Sub btnEndColorExX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndColorEx1.Click, btnEndColorEx2.Click

        ' One handler serves both buttons. The button is kept in m_endColorBtn, which records
        ' which of the two opened the menu.
        m_endColorBtn = DirectCast(sender, Button)
        ' IndexOf("Ex1") > 0 needs "Ex1" after the first character of the name. A name with no
        ' "Ex1" chooses the EX2 options tab.
        Dim tp As TabPage = CType(IIf(m_endColorBtn.Name.IndexOf("Ex1") > 0, Me.tpEx1Option, Me.tpEx2Option), TabPage)
        Dim pos As Point = Nothing
        pos.X = m_endColorBtn.Left
        ' The menu is placed just under the button, using the button's Left and Top as coordinates
        ' inside the tab page passed to Show.
        pos.Y = m_endColorBtn.Top + m_endColorBtn.Height
        Me.cmnEndColor.Show(tp, pos)

    End Sub

    Private Sub lvWindow_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvWindow.MouseUp

        ' Menu items are enabled by mode. NOT disables both overlay items, SOT enables both, and
        ' ZET enables only the first. Any other index leaves the states from the previous
        ' right-click.
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Select Case Me.cbxCapZahyoMode.SelectedIndex

                Case CAP_ZAHYO_MODE_NOT
                    Me.cmnOpenCapZahyo.Enabled = False
                    Me.cmnOpenCapZahyo2.Enabled = False
                    Me.cmnClipboardCopy.Enabled = True
                Case CAP_ZAHYO_MODE_SOT
                    Me.cmnOpenCapZahyo.Enabled = True
                    Me.cmnOpenCapZahyo2.Enabled = True
                    Me.cmnClipboardCopy.Enabled = True
                Case CAP_ZAHYO_MODE_ZET
                    Me.cmnOpenCapZahyo.Enabled = True
                    Me.cmnOpenCapZahyo2.Enabled = False
                    Me.cmnClipboardCopy.Enabled = True
                Case Else

            End Select

            ' Applied after the mode switch, so anything other than exactly one selected row
            ' disables all three items whatever the mode.
            If Me.lvWindow.SelectedItems.Count <> 1 Then
                Me.cmnOpenCapZahyo.Enabled = False
                Me.cmnOpenCapZahyo2.Enabled = False
                Me.cmnClipboardCopy.Enabled = False
            End If

            ' The cursor's screen position is converted to form client coordinates because the
            ' menu is shown relative to Me.
            Me.cmnListMenu.Show(Me, Me.PointToClient(Windows.Forms.Cursor.Position))
        End If

    End Sub

    ''' <summary>
    ''' Opens the overlay exactly on the selected window's refreshed bounds. SOT zeroes the offsets
    ''' and makes the window the base, while ZET writes the absolute coordinates into the spinners.
    ''' Either way the overlay equals the window rectangle.
    ''' </summary>
    Private Sub cmnOpenCapZahyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnOpenCapZahyo.Click

        Try
            g_frmCapZahyo.m_CalcStop = True
            ' Index 0 holds because MouseUp enables this item only when exactly one row is
            ' selected.
            Dim rowIndex As Integer = Me.lvWindow.SelectedItems.Item(0).Index
            Dim item As ListViewItem = Me.lvWindow.Items.Item(rowIndex)
            Dim row As DataRow = g_window.Item.Select(String.Format("Row={0}", rowIndex), "")(0)

            '2015/08/22 WindowState直前情報を再取得
            g_window.RegetWindowPoints(row)

            ' The coordinates are read after RegetWindowPoints, so the list cells and the overlay
            ' below use the window's current position and size.
            Dim w_left As Integer = CInt(row.Item("Left"))
            Dim w_right As Integer = CInt(row.Item("Right"))
            Dim w_top As Integer = CInt(row.Item("Top"))
            Dim w_bottom As Integer = CInt(row.Item("Bottom"))

            '対象枠の値を再取得
            For w_TmpIndex As Integer = 0 To Me.lvWindow.Columns.Count - 1
                Select Case True
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("WindowState")
                        item.SubItems(w_TmpIndex).Text = row.Item("WindowState").ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Left")
                        item.SubItems(w_TmpIndex).Text = w_left.ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Top")
                        item.SubItems(w_TmpIndex).Text = w_top.ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Right")
                        item.SubItems(w_TmpIndex).Text = w_right.ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Bottom")
                        item.SubItems(w_TmpIndex).Text = w_bottom.ToString
                End Select
            Next w_TmpIndex

            Select Case Me.cbxCapZahyoMode.SelectedIndex

                Case CAP_ZAHYO_MODE_SOT
                    ' Setting a NumericUpDown value outside its Minimum or Maximum throws
                    ' ArgumentOutOfRangeException. That error is rethrown after Finally clears
                    ' m_CalcStop.
                    Me.nudCapZahyoLeft.Value = 0
                    Me.nudCapZahyoTop.Value = 0
                    Me.nudCapZahyoRight.Value = 0
                    Me.nudCapZahyoBottom.Value = 0
                    g_frmCapZahyo.m_BaseZahyoLeft = w_left
                    g_frmCapZahyo.m_BaseZahyoTop = w_top
                    g_frmCapZahyo.m_BaseZahyoRight = w_right
                    g_frmCapZahyo.m_BaseZahyoBottom = w_bottom

                Case CAP_ZAHYO_MODE_ZET
                    ' In ZET the spinners hold absolute screen coordinates rather than offsets. A
                    ' window at (100,50,900,650) puts those four numbers straight into the boxes.
                    Me.nudCapZahyoLeft.Value = w_left
                    Me.nudCapZahyoTop.Value = w_top
                    Me.nudCapZahyoRight.Value = w_right
                    Me.nudCapZahyoBottom.Value = w_bottom

                Case Else

            End Select

            g_frmCapZahyo.g_SetBoundsPoint(w_left, w_top, w_right, w_bottom)

            CapZahyoShowing(True)
            g_frmCapZahyo.Show()
            g_frmCapZahyo.Focus()

        Catch ex As Exception
            Throw
        Finally
            g_frmCapZahyo.m_CalcStop = False

        End Try

    End Sub

    ''' <summary>
    ''' Takes the refreshed window rectangle as the base but keeps the current offsets, so the
    ''' overlay is the window plus the spinner values. MouseUp enables this item only in SOT mode.
    ''' </summary>
    Private Sub cmnOpenCapZahyo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnOpenCapZahyo2.Click

        Try
            g_frmCapZahyo.m_CalcStop = True
            Dim rowIndex As Integer = Me.lvWindow.SelectedItems.Item(0).Index
            Dim item As ListViewItem = Me.lvWindow.Items.Item(rowIndex)
            Dim row As DataRow = g_window.Item.Select(String.Format("Row={0}", rowIndex), "")(0)

            '2015/08/22 WindowState直前情報を再取得
            g_window.RegetWindowPoints(row)

            '対象枠の値を再取得
            For w_TmpIndex As Integer = 0 To Me.lvWindow.Columns.Count - 1
                Select Case True
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("WindowState")
                        item.SubItems(w_TmpIndex).Text = row.Item("WindowState").ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Left")
                        item.SubItems(w_TmpIndex).Text = row.Item("Left").ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Top")
                        item.SubItems(w_TmpIndex).Text = row.Item("Top").ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Right")
                        item.SubItems(w_TmpIndex).Text = row.Item("Right").ToString
                    Case Me.lvWindow.Columns.Item(w_TmpIndex).Text.Equals("Bottom")
                        item.SubItems(w_TmpIndex).Text = row.Item("Bottom").ToString
                End Select
            Next w_TmpIndex

            ' The base fields come from the row after RegetWindowPoints, the same values just
            ' written into the list cells.
            g_frmCapZahyo.m_BaseZahyoLeft = CInt(row.Item("Left"))
            g_frmCapZahyo.m_BaseZahyoTop = CInt(row.Item("Top"))
            g_frmCapZahyo.m_BaseZahyoRight = CInt(row.Item("Right"))
            g_frmCapZahyo.m_BaseZahyoBottom = CInt(row.Item("Bottom"))

            ' With the window at (100,50,900,650) and offsets -5, -5, 5, 5, the overlay becomes
            ' (95,45,905,655).
            g_frmCapZahyo.g_SetBoundsPoint(g_frmCapZahyo.m_BaseZahyoLeft + CInt(Me.nudCapZahyoLeft.Value), _
                                           g_frmCapZahyo.m_BaseZahyoTop + CInt(Me.nudCapZahyoTop.Value), _
                                           g_frmCapZahyo.m_BaseZahyoRight + CInt(Me.nudCapZahyoRight.Value), _
                                           g_frmCapZahyo.m_BaseZahyoBottom + CInt(Me.nudCapZahyoBottom.Value))

            CapZahyoShowing(True)
            g_frmCapZahyo.Show()
            g_frmCapZahyo.Focus()

        Catch ex As Exception
            Throw
        Finally
            g_frmCapZahyo.m_CalcStop = False

        End Try

    End Sub

End Class
