' Rebuilds and filters the window search form's list of windows, and handles the form's control
' locking, capture-coordinate editing, color picking and reactivation reset. RefleshWindow locks
' the controls and asks g_window for a fresh window table. RefleshWindowSub then fills lvWindow as
' an indented tree, and the main query and two stretch queries run over g_window.Item, setting its
' Capture and Stretch columns and recoloring matching list items. Each query's text is kept in the
' Tag of its tab page, and txtFilter edits whichever page is selected. ActivateBefore reloads
' every control from the form's m_ fields once per showing, with g_frmCapZahyo.m_CalcStop set to
' block coordinate updates while values are loaded.
Imports System.Windows.Forms

Partial Public Class frmWindowSearch
    Inherits System.Windows.Forms.Form

#Region "[メソッド]ロック・再検索処理"
    ''' <summary>
    ''' Saves each control's current Enabled value in its Tag and then disables it, so LockedFree
    ''' can restore the exact previous state. Calling this twice without LockedFree in between would
    ''' overwrite the saved values with False.
    ''' </summary>
    Private Sub AllLocked()
        cbxCapZahyoMode.Tag = cbxCapZahyoMode.Enabled
        btnCheck.Tag = btnCheck.Enabled
        nudTreeLevel.Tag = nudTreeLevel.Enabled
        btnCommit.Tag = btnCommit.Enabled
        btnClose.Tag = btnClose.Enabled
        txtFilter.Tag = txtFilter.Enabled

        cbxCapZahyoMode.Enabled = False
        btnCheck.Enabled = False
        nudTreeLevel.Enabled = False
        btnCommit.Enabled = False
        btnClose.Enabled = False
        txtFilter.Enabled = False
    End Sub

    ''' <summary>
    ''' Restores Enabled from the values AllLocked stored in each Tag, so it must only run after
    ''' AllLocked.
    ''' </summary>
    Private Sub LockedFree()
        cbxCapZahyoMode.Enabled = cbxCapZahyoMode.Tag
        btnCheck.Enabled = btnCheck.Tag
        nudTreeLevel.Enabled = nudTreeLevel.Tag
        btnCommit.Enabled = btnCommit.Tag
        btnClose.Enabled = btnClose.Tag
        txtFilter.Enabled = txtFilter.Tag
    End Sub

    ''' <summary>
    ''' Rebuilds the whole window list and reapplies every filter. Early exits inside the Try still
    ''' pass through Finally, which resumes layout, resets the status text and unlocks the controls.
    ''' </summary>
    Public Sub RefleshWindow()
        Dim myAllCount As Integer = 0
        Dim myCapCount As Integer = 0
        Dim myStrCount As Integer = 0
        Dim query(3) As String

        Try
            Me.sbpAllCount.Text = ""
            Me.sbpCapCount.Text = ""
            Me.sbpStrCount.Text = ""
            Me.sbpStatus.Text = "Searching for objects, Please wait ..."
            AllLocked()
            Me.lvWindow.SuspendLayout()
            Me.SuspendLayout()
            ' txtFilter only shows the query of the selected tab, so its text is written back into
            ' the Tag of the tab that was last selected before any Tag is read. The indexes 0 to 5
            ' follow the tab order built in frmWindowSearch_Load.
            Select Case m_FilterIndexBefore
                Case 0 : Me.tpMainQuery.Tag = txtFilter.Text
                Case 1 : Me.tpSubQuery1.Tag = txtFilter.Text
                Case 2 : Me.tpSubQuery2.Tag = txtFilter.Text
                Case 3 : Me.tpSubQuery3.Tag = txtFilter.Text
                Case 4 : Me.tpExQuery1.Tag = txtFilter.Text
                Case 5 : Me.tpExQuery2.Tag = txtFilter.Text
            End Select

            ' An enabled stretch option with a blank filter is rejected before any window
            ' enumeration. The matching tab is selected so the user lands on the empty query.
            If chkEnableEx1.Checked AndAlso tpExQuery1.Tag.ToString.Trim.Length = 0 Then
                Me.lvWindow.ResumeLayout()
                Me.ResumeLayout()
                Me.sbpAllCount.Text = ""
                Me.sbpCapCount.Text = ""
                Me.sbpStrCount.Text = ""
                Me.tbcQuery.SelectedTab = tpExQuery1
                txtFilter.Focus()

                MessageBox.Show(
                    "引き伸ばし指定を行う場合、必ず{EX1}のフィルタ式が必要です。",
                    "再検索",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)

                Exit Sub
            ElseIf chkEnableEx2.Checked AndAlso tpExQuery2.Tag.ToString.Trim.Length = 0 Then
                Me.lvWindow.ResumeLayout()
                Me.ResumeLayout()
                Me.sbpAllCount.Text = ""
                Me.sbpCapCount.Text = ""
                Me.sbpStrCount.Text = ""
                Me.tbcQuery.SelectedTab = tpExQuery2
                txtFilter.Focus()

                MessageBox.Show(
                    "引き伸ばし指定を行う場合、必ず{EX2}のフィルタ式が必要です。",
                    "再検索",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)

                Exit Sub
            End If

            ' Window enumeration settings are set before GetWindows. The minimized filter is on
            ' only when the Startup config value reads "true" in any letter case.
            g_window.GetWindowParm.GetIcon = True
            g_window.GetWindowParm.TreeLevel = Me.nudTreeLevel.Value
            g_window.GetWindowParm.MinimizedFilter = g_config.Tables("Startup").Rows(0)("MINIMIZED_FILTER").ToString.ToLower.Equals("true")

            g_window.GetWindows()

            ' The list is cleared and rebuilt from row zero, because later steps index
            ' lvWindow.Items by each row's Row value.
            Me.lvWindow.Items.Clear()
            Me.lvWindow.SmallImageList = g_window.GetIconList()
            RefleshWindowSub(0, 0, String.Empty)

#Region "[メソッド]再検索処理・通常オブジェクトクエリ判定処理"
            '  通常オブジェクトクエリ判定処理
            query(0) = Me.tpMainQuery.Tag.ToString
            ' Slots 1 to 3 carry the three sub-queries. MakeSubQueryFilter returns the combined
            ' main filter in slot 0, or one of the two sentinel strings tested below.
            query(1) = Me.tpSubQuery1.Tag.ToString
            query(2) = Me.tpSubQuery2.Tag.ToString
            query(3) = Me.tpSubQuery3.Tag.ToString
            query(0) = g_window.MakeSubQueryFilter(0, query, String.Empty, String.Empty, String.Empty)

            ' A "<Loop!>" result means the sub-queries refer to each other in a cycle. The search
            ' stops with a warning and the list stays as just built.
            If query(0).Equals("<Loop!>") Then
                Me.lvWindow.ResumeLayout()
                Me.ResumeLayout()
                Me.sbpAllCount.Text = ""
                Me.sbpCapCount.Text = ""
                Me.sbpStrCount.Text = ""
                MessageBox.Show(
                    "サブクエリ指定が循環参照しています。",
                    "再検索",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
                Exit Sub
            End If

            If query(0).Equals("<NotFound-Columns!>") Then
                Me.lvWindow.ResumeLayout()
                Me.ResumeLayout()
                Me.sbpAllCount.Text = ""
                Me.sbpCapCount.Text = ""
                Me.sbpStrCount.Text = ""
                MessageBox.Show(
                    "サブクエリのカラムが正しくありません。",
                    "再検索",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Every item is first painted gray, so only rows matched by the main query end up
            ' white with black text.
            Dim i As Integer = 0
            For i = 0 To Me.lvWindow.Items.Count - 1
                Me.lvWindow.Items(i).BackColor = Color.FromArgb(&HC8, &HC8, &HC8)
                Me.lvWindow.Items(i).ForeColor = Color.FromArgb(&H7D, &H7D, &H7D)
            Next
            ' myAllCount counts every enumerated window, and myCapCount counts the rows the main
            ' query matches.
            myAllCount = g_window.Item.Rows.Count
            myCapCount = g_window.Item.Select(query(0), String.Empty).Length

            For Each itm As DataRow In g_window.Item.Select(query(0), String.Empty)
                Dim row As Integer = itm.Item("Row")

                ' The row's Row column is used directly as the list index. It must equal the
                ' position that RefleshWindowSub's depth-first order gave that window.
                Me.lvWindow.Items(row).BackColor = Color.White
                Me.lvWindow.Items(row).ForeColor = Color.Black
                itm.Item("Capture") = "This"
                ' A matched child window also marks its top-level root as "Child" unless the root
                ' already holds a state. A root matched itself as "This" keeps that value,
                ' whatever order the rows arrive in.
                If CInt(itm.Item("TreeLevel")) > 0 Then
                    Dim rootparent As DataRow = g_window.Item.Select(String.Format("CurrentHwnd={0}", itm.Item("RootHwnd")))(0)
                    If rootparent.Item("Capture").ToString = "None" Then
                        rootparent.Item("Capture") = "Child"
                    End If
                End If
            Next
#End Region

#Region "[メソッド]再検索処理・引き伸ばしオブジェクトクエリ判定処理"
            '  引き伸ばしオブジェクトクエリ判定処理
            For stretchcallId As Integer = 1 To 2
                ' Pass 1 uses the EX1 query and pass 2 the EX2 query. An unchecked option gives an
                ' empty query, and the pass is skipped.
                If stretchcallId = 1 Then
                    If chkEnableEx1.Checked = True Then
                        query(0) = Me.tpExQuery1.Tag.ToString
                    Else
                        query(0) = String.Empty
                    End If
                Else
                    If chkEnableEx2.Checked = True Then
                        query(0) = Me.tpExQuery2.Tag.ToString
                    Else
                        query(0) = String.Empty
                    End If
                End If

                If query(0).Trim.Length = 0 Then
                    Continue For
                End If

                ' The stretch query takes slot 0 and is expanded with the same sub-queries as the
                ' main query.
                query(1) = Me.tpSubQuery1.Tag.ToString
                query(2) = Me.tpSubQuery2.Tag.ToString
                query(3) = Me.tpSubQuery3.Tag.ToString
                query(0) = g_window.MakeSubQueryFilter(0, query, String.Empty, String.Empty, String.Empty)

                If query(0).Equals("<Loop!>") Then
                    Me.lvWindow.ResumeLayout()
                    Me.ResumeLayout()
                    Me.sbpAllCount.Text = ""
                    Me.sbpCapCount.Text = ""
                    Me.sbpStrCount.Text = ""
                    MessageBox.Show(
                        "サブクエリ指定が循環参照しています。",
                        "再検索",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
                    Exit Sub
                End If

                If query(0).Equals("<NotFound-Columns!>") Then
                    Me.lvWindow.ResumeLayout()
                    Me.ResumeLayout()
                    Me.sbpAllCount.Text = ""
                    Me.sbpCapCount.Text = ""
                    Me.sbpStrCount.Text = ""
                    MessageBox.Show(
                        "サブクエリのカラムが正しくありません。",
                        "再検索",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
                    Exit Sub
                End If

                For Each itm As DataRow In g_window.Item.Select(query(0), String.Empty)
                    ' Only rows not yet stretched are considered, so a window matched by EX1 is
                    ' never relabelled by EX2.
                    If itm.Item("Stretch").ToString = "None" Then
                        Dim rootHwnd As IntPtr = New IntPtr(CInt(itm.Item("RootHwnd")))
                        Dim captureState As String
                        ' A child row takes its root window's Capture state, and a top-level row
                        ' takes its own. A window is stretched only if it, or its root's tree, was
                        ' hit by the main query. Example: a child whose root is marked "Child"
                        ' qualifies, and one whose root is still "None" does not.
                        If CInt(itm.Item("TreeLevel")) > 0 Then
                            captureState = g_window.Item.Select(String.Format("CurrentHwnd={0}", rootHwnd))(0).Item("Capture").ToString
                        Else
                            captureState = itm.Item("Capture").ToString
                        End If
                        If captureState <> "None" Then
                            ' The Stretch column records which pass claimed the row ("EX1" or
                            ' "EX2"), and the text color shows the same thing in the list.
                            itm.Item("Stretch") = "EX" & stretchcallId.ToString
                            Dim row As Integer = itm.Item("Row")
                            If stretchcallId = 1 Then
                                Me.lvWindow.Items(row).ForeColor = Color.PaleVioletRed
                            Else
                                Me.lvWindow.Items(row).ForeColor = Color.MediumSeaGreen
                            End If
                            myStrCount += 1
                        End If
                    End If
                Next
            Next
#End Region

            Me.sbpAllCount.Text = String.Format("オブジェクト検出数:{0}件", myAllCount)
            Me.sbpCapCount.Text = String.Format("内キャプチャ対象:{0}件", myCapCount)
            Me.sbpStrCount.Text = String.Format("内引き伸ばし対象:{0}件", myStrCount)
            ' In the coordinate mode CAP_ZAHYO_MODE_SOT, the show button is enabled only when at
            ' least one window was captured.
            If cbxCapZahyoMode.SelectedIndex = CAP_ZAHYO_MODE_SOT Then btnCapZahyoShow.Enabled = myCapCount > 0
        Catch ex As Exception
            ' Any exception while filtering, for example from a malformed filter expression passed
            ' to DataTable.Select, lands here. The four query slots are logged as they stood at
            ' the failure.
            Me.lvWindow.ResumeLayout()
            Me.ResumeLayout()
            Me.sbpAllCount.Text = ""
            Me.sbpCapCount.Text = ""
            Me.sbpStrCount.Text = ""
            MessageBox.Show(
                "条件が正しくありません。",
                "再検索",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
            WriteDebugLog("0:{0}", query(0))
            WriteDebugLog("1:{0}", query(1))
            WriteDebugLog("2:{0}", query(2))
            WriteDebugLog("3:{0}", query(3))
        Finally
            ' Runs on success, on every early Exit Sub and after the Catch, so the controls are
            ' always unlocked again.
            Me.lvWindow.ResumeLayout()
            Me.ResumeLayout()
            Me.sbpStatus.Text = "Ready."
            LockedFree()
        End Try

    End Sub
#End Region

#Region "[メソッド]再検索後処理"
    ''' <summary>
    ''' Adds one ListViewItem per child of hWnd in ZOrder, recursing into each child right after
    ''' adding it. Items therefore appear in depth-first pre-order. TreeLevel is the caller's depth
    ''' and is incremented on entry, so the first call with 0 works at level 1.
    ''' </summary>
    Public Sub RefleshWindowSub(ByVal hWnd As Int32, ByVal TreeLevel As Integer, ByVal TreeString As String)
        Dim item As System.Windows.Forms.ListViewItem
        Dim currentTree As String = String.Empty
        Dim nextTree As String = String.Empty
        Dim childitems() As DataRow

        TreeLevel += 1

        ' Level 1 lists top-level windows, which have no ParentHwnd, and ignores hWnd.
        If TreeLevel = 1 Then
            '   親から検索
            childitems = g_window.Item.Select("ParentHwnd IS NULL", "ZOrder ASC")
        Else
            '   子から検索
            childitems = g_window.Item.Select("ParentHwnd=" & hWnd, "ZOrder ASC")
        End If

        For i As Integer = 0 To childitems.Length - 1
            '   呼び出し毎にListViewへアイテムを追加
            item = New System.Windows.Forms.ListViewItem
            If TreeLevel > 1 Then
                ' Tree 親子関連
                If i < childitems.Length - 1 Then
                    '   中間ノード
                    currentTree = TreeString & "┣"
                    nextTree = TreeString & "┃"
                Else
                    '   終端ノード
                    currentTree = TreeString & "┗"
                    nextTree = TreeString & "　"
                End If
            End If

            ' A window with an empty title is shown as two double quotes, so the line still has
            ' visible text.
            If childitems(i).Item("Title").ToString.Length = 0 Then
                item.Text = currentTree & Chr(34) & Chr(34)
            Else
                item.Text = currentTree & childitems(i).Item("Title").ToString
            End If

            If IsDBNull(childitems(i).Item("IconIndex")) Then
                item.ImageIndex = -1
            Else
                item.ImageIndex = childitems(i).Item("IconIndex")
            End If

            ' Each list column's header text is used as the name of the DataRow column, so every
            ' header must match a column of g_window.Item. Title is skipped because it already
            ' forms the item text with the tree prefix.
            For Each column As System.Windows.Forms.ColumnHeader In Me.lvWindow.Columns
                If column.Text.Equals("Title") Then
                    '   Tree表示で追加済み
                Else
                    If IsDBNull(childitems(i).Item(column.Text)) Then
                        item.SubItems.Add(String.Empty)
                    Else
                        item.SubItems.Add(childitems(i).Item(column.Text).ToString)
                    End If
                End If
            Next
            Me.lvWindow.Items.Add(item)

            '   再帰処理
            RefleshWindowSub(childitems(i).Item("CurrentHwnd"), TreeLevel, nextTree)
        Next
        childitems = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Moves one edge of the capture rectangle on g_frmCapZahyo from the matching numeric field.
    ''' Pos is "Left", "Top", "Right" or "Bottom", and the other three edges keep their current
    ''' values.
    ''' </summary>
    Private Sub nupCapZahyoChanged(ByVal Pos As String)
        If g_frmCapZahyo Is Nothing Then Exit Sub
        ' m_CalcStop works as a re-entrancy guard. It is set before the bounds are applied and
        ' cleared afterwards, so any call that arrives while it is set does nothing.
        If g_frmCapZahyo.m_CalcStop Then Exit Sub

        g_frmCapZahyo.m_CalcStop = True

        Dim cur_left As Int32 = g_frmCapZahyo.g_Left
        Dim cur_top As Int32 = g_frmCapZahyo.g_Top
        Dim cur_right As Int32 = g_frmCapZahyo.g_Right
        Dim cur_bottom As Int32 = g_frmCapZahyo.g_Bottom

        Select Case Pos
            Case "Left"
                ' In CAP_ZAHYO_MODE_SOT the field is an offset from the base coordinate, and in
                ' CAP_ZAHYO_MODE_ZET it is an absolute position. Example: base left 100 and field
                ' value -5 give 95 in SOT mode and -5 in ZET mode. Any other mode leaves the edge
                ' unchanged.
                Select Case Me.cbxCapZahyoMode.SelectedIndex
                    Case CAP_ZAHYO_MODE_SOT : cur_left = g_frmCapZahyo.m_BaseZahyoLeft + Convert.ToInt32(Me.nudCapZahyoLeft.Value)
                    Case CAP_ZAHYO_MODE_ZET : cur_left = Convert.ToInt32(Me.nudCapZahyoLeft.Value)
                End Select
            Case "Top"
                Select Case Me.cbxCapZahyoMode.SelectedIndex
                    Case CAP_ZAHYO_MODE_SOT : cur_top = g_frmCapZahyo.m_BaseZahyoTop + Convert.ToInt32(Me.nudCapZahyoTop.Value)
                    Case CAP_ZAHYO_MODE_ZET : cur_top = Convert.ToInt32(Me.nudCapZahyoTop.Value)
                End Select
            Case "Right"
                Select Case Me.cbxCapZahyoMode.SelectedIndex
                    Case CAP_ZAHYO_MODE_SOT : cur_right = g_frmCapZahyo.m_BaseZahyoRight + Convert.ToInt32(Me.nudCapZahyoRight.Value)
                    Case CAP_ZAHYO_MODE_ZET : cur_right = Convert.ToInt32(Me.nudCapZahyoRight.Value)
                End Select
            Case "Bottom"
                Select Case Me.cbxCapZahyoMode.SelectedIndex
                    Case CAP_ZAHYO_MODE_SOT : cur_bottom = g_frmCapZahyo.m_BaseZahyoBottom + Convert.ToInt32(Me.nudCapZahyoBottom.Value)
                    Case CAP_ZAHYO_MODE_ZET : cur_bottom = Convert.ToInt32(Me.nudCapZahyoBottom.Value)
                End Select
        End Select

        g_frmCapZahyo.g_SetBoundsPoint(cur_left, cur_top, cur_right, cur_bottom)
        g_frmCapZahyo.m_CalcStop = False
    End Sub

#Region "[メソッド]Activateイベントハンドル後の処理"
    ''' <summary>
    ''' Resets the form from its stored m_ settings whenever it is shown again. The result defaults
    ''' to Cancel until something else sets it.
    ''' </summary>
    Public Sub ActivateBefore()
        Me.m_Result = Windows.Forms.DialogResult.Cancel

        ' Blocks nupCapZahyoChanged while the coordinate fields and mode are loaded, and is
        ' released near the end of the method.
        g_frmCapZahyo.m_CalcStop = True

        ' Set AutoCloseMessage Warning Hide
        m_warning_ex_flg = False

        ' Capture Object TreeLevel
        Me.nudTreeLevel.Value = m_TreeLevel

        ' Clear ListView Object
        Me.lvWindow.Items.Clear()

        ' CapZahyoMode
        m_ModeBefore = m_CapZahyoMode
        ' m_ModeBefore is set to the same mode that is selected, so the remembered previous mode
        ' matches the current one.
        Me.cbxCapZahyoMode.SelectedIndex = m_CapZahyoMode

        ' Reset TabPage Index
        Me.tbcQuery.SelectedIndex = 0
        Me.tbcFooter.SelectedIndex = 0

        ' Reset Window Search TabPage Text
        m_FilterIndexBefore = 0
        m_FooterIndexBefore = 0

        '  Query Text
        Me.txtFilter.Text = m_Filter
        ' Each tab's Tag is loaded with its stored query. m_FilterIndexBefore is 0 and txtFilter
        ' holds the main query, which is the state RefleshWindow expects when it writes txtFilter
        ' back.
        Me.tpMainQuery.Tag = m_Filter
        Me.tpSubQuery1.Tag = m_Filter_sq1
        Me.tpSubQuery2.Tag = m_Filter_sq2
        Me.tpSubQuery3.Tag = m_Filter_sq3
        Me.tpExQuery1.Tag = m_Filter_ex1
        Me.tpExQuery2.Tag = m_Filter_ex2

        '  ORDER
        Me.chkEnableEx1.Checked = m_Enable_ex1
        Me.chkEnableEx2.Checked = m_Enable_ex2
        Me.cbxOrderEx1.SelectedIndex = m_OrderEx1
        Me.cbxOrderEx2.SelectedIndex = m_OrderEx2

        ' Height Value
        Me.nudUnitHeightEx1.Value = m_UnitHeightEx1
        Me.nudUnitHeightEx2.Value = m_UnitHeightEx2
        Me.nudMaxHeightEx1.Value = m_MaxHeightEx1
        Me.nudMaxHeightEx2.Value = m_MaxHeightEx2
        Me.nudBarHeightEx1.Value = m_BarHeightEx1
        Me.nudBarHeightEx2.Value = m_BarHeightEx2
        Me.cbxCompModeHeightEx1.SelectedIndex = m_CompModeHeightEx1
        Me.cbxCompModeHeightEx2.SelectedIndex = m_CompModeHeightEx2
        Me.nudCompRateHeightEx1.Value = m_CompRateHeightEx1
        Me.nudCompRateHeightEx2.Value = m_CompRateHeightEx2

        ' Width Value
        Me.nudUnitWidthEx1.Value = m_UnitWidthEx1
        Me.nudUnitWidthEx2.Value = m_UnitWidthEx2
        Me.nudMaxWidthEx1.Value = m_MaxWidthEx1
        Me.nudMaxWidthEx2.Value = m_MaxWidthEx2
        Me.nudBarWidthEx1.Value = m_BarWidthEx1
        Me.nudBarWidthEx2.Value = m_BarWidthEx2
        Me.cbxCompModeWidthEx1.SelectedIndex = m_CompModeWidthEx1
        Me.cbxCompModeWidthEx2.SelectedIndex = m_CompModeWidthEx2
        Me.nudCompRateWidthEx1.Value = m_CompRateWidthEx1
        Me.nudCompRateWidthEx2.Value = m_CompRateWidthEx2

        ' End Color
        Me.lblEndColorEx1.BackColor = Color.FromArgb(m_EndColorEx1)
        Me.lblEndColorEx2.BackColor = Color.FromArgb(m_EndColorEx2)

        ' Distance
        Me.nudDistanceEx1.Value = m_DistanceEx1
        Me.nudDistanceEx2.Value = m_DistanceEx2

        ' Capturer Tab Format
        Me.tbcQuery.SizeMode = TabSizeMode.Fixed
        Me.tbcQuery.ItemSize = New Size(50, 20)
        Me.tbcQuery.DrawMode = TabDrawMode.OwnerDrawFixed

        ' Capture Point
        Me.nudCapZahyoLeft.Value = m_CapZahyoLeft
        Me.nudCapZahyoTop.Value = m_CapZahyoTop
        Me.nudCapZahyoRight.Value = m_CapZahyoRight
        Me.nudCapZahyoBottom.Value = m_CapZahyoBottom
        ' Only the absolute mode pushes the stored coordinates straight to g_frmCapZahyo. The
        ' other two modes leave its bounds alone here.
        Select Case Me.cbxCapZahyoMode.SelectedIndex
            Case CAP_ZAHYO_MODE_ZET
                g_frmCapZahyo.g_SetBoundsPoint(m_CapZahyoLeft, m_CapZahyoTop, m_CapZahyoRight, m_CapZahyoBottom)
            Case CAP_ZAHYO_MODE_NOT, CAP_ZAHYO_MODE_SOT
        End Select

        ' ListView Clipboard Copy
        Me.cmnClipboardCopy.Enabled = False
        ' Removes the old menu items from last to first so that removal does not shift the indexes
        ' still to visit. Each handler is detached first, then one copy item per current list
        ' column is added.
        For i As Integer = Me.cmnClipboardCopy.MenuItems.Count - 1 To 0 Step -1
            RemoveHandler cmnClipboardCopy.MenuItems(i).Click, AddressOf cmnClipboardCopy_Click
            cmnClipboardCopy.MenuItems.Remove(cmnClipboardCopy.MenuItems(i))
        Next
        For Each col As ColumnHeader In Me.lvWindow.Columns
            Dim itm As New MenuItem
            itm.Text = col.Text
            AddHandler itm.Click, AddressOf cmnClipboardCopy_Click
            Me.cmnClipboardCopy.MenuItems.Add(itm)
        Next
        Me.cmnClipboardCopy.Enabled = True

        ' Window Init Status
        Me.sbpAllCount.Text = ""
        Me.sbpCapCount.Text = ""
        Me.sbpStrCount.Text = ""
        Me.sbpStatus.Text = "Ready."
        g_frmCapZahyo.m_CalcStop = False

        ' Restore Window Pos & Size
        Me.WindowState = g_config.Tables("Startup").Rows(0)("frmWindowSearch.WindowState")
        ' Starts from the window's current normal-position rectangle and replaces its position and
        ' size with the saved Startup values.
        Dim normalSize As Rectangle = g_window.GetNormalPos(Me.Handle)
        normalSize.X = g_config.Tables("Startup").Rows(0)("frmWindowSearch.Left")
        normalSize.Y = g_config.Tables("Startup").Rows(0)("frmWindowSearch.Top")
        normalSize.Width = g_config.Tables("Startup").Rows(0)("frmWindowSearch.Width")
        normalSize.Height = g_config.Tables("Startup").Rows(0)("frmWindowSearch.Height")
        ' In normal state the saved rectangle is applied and the live position is then kept inside
        ' the screen's working area. Otherwise the rectangle is clamped before it is stored, so
        ' restoring from minimized or maximized lands on screen.
        If Me.WindowState = FormWindowState.Normal Then
            g_window.SetNormalPos(Me.Handle, normalSize)
            If Me.Left < Screen.GetWorkingArea(Me).Left Then Me.Left = Screen.GetWorkingArea(Me).Left
            If Me.Top < Screen.GetWorkingArea(Me).Top Then Me.Top = Screen.GetWorkingArea(Me).Top
        Else
            If normalSize.X < Screen.GetWorkingArea(Me).Left Then normalSize.X = Screen.GetWorkingArea(Me).Left
            If normalSize.Y < Screen.GetWorkingArea(Me).Top Then normalSize.Y = Screen.GetWorkingArea(Me).Top
            g_window.SetNormalPos(Me.Handle, normalSize)

        End If
        ' The saved splitter top is converted to a panel height by subtracting the panel's own
        ' top.
        Me.pnlTop.Height = CInt(g_config.Tables("Startup").Rows(0)("frmWindowSearch.spFilter.Top")) - Me.pnlTop.Top


        ' Calls the check handler directly so the controls tied to each stretch option follow the
        ' checkbox values just loaded.
        chkEnableExX_CheckedChanged(Me.chkEnableEx1, Nothing)
        chkEnableExX_CheckedChanged(Me.chkEnableEx2, Nothing)

        Me.btnCheck.Focus()
    End Sub
#End Region

    ''' <summary>
    ''' Showing makes the form translucent while the capture frame is displayed. Hiding makes it
    ''' opaque again and resets the hide button and group box colors.
    ''' </summary>
    Public Sub CapZahyoShowing(ByVal Showing As Boolean)
        If Showing Then
            ' WINDOW_SEARCH_TRANSPARENT is a percentage of transparency. Example: 30 gives an
            ' opacity of 0.7, and 0 gives 1, in which case the timer is not started.
            Me.Opacity = (100 - CInt(g_config.Tables("Startup").Rows(0)("WINDOW_SEARCH_TRANSPARENT"))) / 100
            If Opacity <> 1 Then
                ' Start Alpha
                Me.Timer1.Interval = 1000
                Me.Timer1.Start()
            End If

        Else
            Me.Opacity = 1
            Me.Timer1.Stop()
            Me.btnCapZahyoHide.BackColor = SystemColors.Control
            Me.btnCapZahyoHide.ForeColor = Color.Black
            ' The group box color is picked by mode, one color for CAP_ZAHYO_MODE_SOT and another
            ' for every other mode.
            If Me.cbxCapZahyoMode.SelectedIndex = CAP_ZAHYO_MODE_SOT Then
                Me.gbxCapZahyo.BackColor = Color.FromArgb(&HC0, &HC0, &HFF)
            Else
                Me.gbxCapZahyo.BackColor = Color.FromArgb(&HFF, &HC0, &HC0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a color dialog on either the label's BackColor or its ForeColor, chosen by
    ''' PropertyName, and writes the new color back only on OK. Any other name shows nothing. The
    ''' dialog is disposed in every case.
    ''' </summary>
    Private Sub OpenColorDialog(ByRef lbl As Label, ByVal PropertyName As String)
        Dim dlgColor As New System.Windows.Forms.ColorDialog
        If PropertyName.Equals("BackColor") Then
            dlgColor.Color = lbl.BackColor
            If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                lbl.BackColor = dlgColor.Color
            End If
        End If
        If PropertyName.Equals("ForeColor") Then
            dlgColor.Color = lbl.ForeColor
            If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                lbl.ForeColor = dlgColor.Color
            End If
        End If
        dlgColor.Dispose()
    End Sub

#Region "カラーピッカーモード用イベント"
    ''' <summary>
    ''' Reads the cursor position and the color under it into m_curPoint and m_curColor, and shows
    ''' both in the message window.
    ''' </summary>
    Public Sub btnEndColorExX_CallbackTimer()
        g_window.GetCursorPosColor(m_curPoint, m_curColor)
        Dim message As String = String.Format("カラーピック中...{0}[Esc]キー:ピック処理を終了{0}Position{1}{0}{2}", Environment.NewLine, m_curPoint.ToString, m_curColor.ToString)
        g_frmMessageWindow.ShowMessage(message, m_curColor)
    End Sub

    ''' <summary>
    ''' Ends color picking. It stops the message window's timer, clears the picker hot key, takes a
    ''' final color sample and brings this form back to the front.
    ''' </summary>
    Public Sub btnEndColorExX_CallBackEscape()
        g_frmMessageWindow.Timer1.Stop()
        g_frmMessageWindow.ColorPickerHotKeyClear()
        g_window.GetCursorPosColor(m_curPoint, m_curColor)
        Me.Opacity = 1
        ' Setting TopMost on and then off raises the form above other windows without leaving it
        ' permanently on top.
        Me.TopMost = True
        Me.Show()
        Me.TopMost = False

        If MessageBox.Show(
            "ピック処理を終了します。終端色に反映しますか？",
            "actCapture-ColorPicker",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Information,
            MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

            ' m_endColorEx picks the target label: 1 means EX1, and any other value means EX2.
            CType(IIf(m_endColorEx = 1, Me.lblEndColorEx1, Me.lblEndColorEx2), Label).BackColor = m_curColor
        End If
        g_frmMessageWindow.HideMessage()
        ' The picker state is reset so the next pick starts with no target, point or color.
        m_endColorEx = 0
        m_curPoint = New Point(0, 0)
        m_curColor = Color.Transparent
    End Sub
#End Region

#Region "タブインデックス更新"
    ''' <summary>
    ''' Rebuilds the query tabs in a fixed order, which defines the indexes 0 to 5 used by
    ''' RefleshWindow. The change handler is detached while the pages are cleared and added, so that
    ''' handler does not run during the rebuild.
    ''' </summary>
    Private Sub frmWindowSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RemoveHandler tbcQuery.SelectedIndexChanged, AddressOf tbcQuery_SelectedIndexChanged
        Me.tbcQuery.TabPages.Clear()
        Me.tbcQuery.TabPages.Add(Me.tpMainQuery)
        Me.tbcQuery.TabPages.Add(Me.tpSubQuery1)
        Me.tbcQuery.TabPages.Add(Me.tpSubQuery2)
        Me.tbcQuery.TabPages.Add(Me.tpSubQuery3)
        Me.tbcQuery.TabPages.Add(Me.tpExQuery1)
        Me.tbcQuery.TabPages.Add(Me.tpExQuery2)
        AddHandler tbcQuery.SelectedIndexChanged, AddressOf tbcQuery_SelectedIndexChanged
    End Sub
#End Region

#Region "フォーカス状態のActivateイベント"
    ''' <summary>
    ''' ActiveBefore limits the reset to the first activation after the form is shown. Later focus
    ''' changes do not reload the settings.
    ''' </summary>
    Private Sub frmWindowSearch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' フォーム再表示時の処理
        If Me.ActiveBefore Then
            ActivateBefore()
            Me.ActiveBefore = False
        End If
    End Sub
#End Region

End Class
