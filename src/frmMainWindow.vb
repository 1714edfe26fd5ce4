' Runs a small always-on-top bar made of a drag handle label and six pattern labels, which are
' restyled from the active favorite row in g_config and start window captures. A click on a
' pattern label, or a key caught by the keyboard hook, resolves to an InputDevice row and goes
' through CaptureSelect. CaptureSelect hides the bar, the tray icon and the size editor, then
' either hands the request to the message window's timer or calls ExecCapture at once. ExecCapture
' marks rows of g_window.Item using the favorite's filters, copies the favorite's settings into
' g_window.WinCaptureParm and runs the capture. Its Finally block puts the hidden windows back.
' Menu handlers that open dialogs lock the tray menu and hot keys around the dialog and rebuild
' the bar with WindowRefresh afterwards.
Imports System.ComponentModel
Imports System.IO

Public Class frmMainWindow

    ''' <summary>
    ''' True while a left-button drag of the title bar is under way. It is set in MouseDown and
    ''' cleared in MouseUp, and while it is set, MouseMove moves the form.
    ''' </summary>
    Dim m_move_on As Boolean = False
    ''' <summary>
    ''' Cursor offset from the form's top-left corner when the drag started, so the form keeps the
    ''' same offset under the cursor as it moves.
    ''' </summary>
    Dim m_move_point As Point
    ''' <summary>
    ''' Resting opacity taken from MAIN_WINDOW_TRANSPARENT. Hovering over a label raises the form to
    ''' 1.0, and leaving the label brings it back to this value.
    ''' </summary>
    Dim m_opacity As Double
    ''' <summary>
    ''' Re-entry guard for CaptureSelect. It is set when a capture request is accepted and cleared
    ''' only by Application_Idle.
    ''' </summary>
    Dim m_processing As Boolean = False

    ''' <summary>
    ''' One tooltip per pattern label. ShowText receives these fields ByRef, so it can dispose the
    ''' old tooltip and store the new one, or Nothing.
    ''' </summary>
    Dim m_ttPTN0 As ToolTip
    Dim m_ttPTN1 As ToolTip
    Dim m_ttPTN2 As ToolTip
    Dim m_ttPTN3 As ToolTip
    Dim m_ttPTN4 As ToolTip
    Dim m_ttPTN5 As ToolTip

    ''' <summary>
    ''' Puts Title on the label, cut to MAX_SHOW_TEXT_COUNT characters with the full title in a
    ''' tooltip. For example, with a limit of 10, a 15-character title shows its first 7 characters
    ''' plus "...", which is 10 characters in all. Because tt is ByRef, the caller's field ends up
    ''' holding the new tooltip, or Nothing when the title fits.
    ''' </summary>
    Private Sub ShowText(ByRef lbl As Label, ByRef tt As ToolTip, Title As String)
        If Not tt Is Nothing Then
            ' The old tooltip is disposed on every call, so a title that now fits does not keep
            ' the tip from an earlier, longer title.
            tt.Dispose()
            tt = Nothing
        End If

        Dim max_show_text_count As Integer = CInt(g_config.Tables("Startup").Rows(0).Item("MAX_SHOW_TEXT_COUNT"))
        ' A limit of zero or less turns truncation off and shows the whole title.
        If max_show_text_count > 0 Then
            If Title.Length > max_show_text_count Then
                lbl.Text = Title.Substring(0, max_show_text_count - 3) & "..."
                ' The tooltip is created in the form's components container. It appears after 200
                ' ms and stays up for one second.
                tt = New ToolTip(components)
                tt.InitialDelay = 200
                tt.ReshowDelay = 100
                tt.AutoPopDelay = 1000
                tt.ShowAlways = True

                'ツールチップ
                tt.SetToolTip(lbl, Title)
            Else
                lbl.Text = Title
            End If
        Else
            lbl.Text = Title
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the bar and the tray submenus from the current configuration. It is called at
    ''' activation, after favorites or options change, after a screen is chosen or hidden, and after
    ''' a timed capture.
    ''' </summary>
    Private Sub WindowRefresh()

        Dim FavoriteId As String = g_config.Tables("Startup").Rows(0).Item("FavoriteId").ToString
        ' Single quotes are doubled so the id stays a valid string literal in the DataTable.Select
        ' expression. The code below uses drFav(0), so the active favorite id must exist in the
        ' Favorite table.
        Dim drFav() As DataRow = g_config.Tables("Favorite").Select(String.Format("FavoriteId='{0}'", Replace(FavoriteId, "'", "''")))

        ShowText(lblPTN0, m_ttPTN0, drFav(0)("PTN0_TITLE").ToString)
        ShowText(lblPTN1, m_ttPTN1, drFav(0)("PTN1_TITLE").ToString)
        ShowText(lblPTN2, m_ttPTN2, drFav(0)("PTN2_TITLE").ToString)
        ShowText(lblPTN3, m_ttPTN3, drFav(0)("PTN3_TITLE").ToString)
        ShowText(lblPTN4, m_ttPTN4, drFav(0)("PTN4_TITLE").ToString)
        ShowText(lblPTN5, m_ttPTN5, drFav(0)("PTN5_TITLE").ToString)

        lblPTN0.Font = g_window.GetFont(drFav(0), 0)
        lblPTN1.Font = g_window.GetFont(drFav(0), 1)
        lblPTN2.Font = g_window.GetFont(drFav(0), 2)
        lblPTN3.Font = g_window.GetFont(drFav(0), 3)
        lblPTN4.Font = g_window.GetFont(drFav(0), 4)
        lblPTN5.Font = g_window.GetFont(drFav(0), 5)

        lblPTN0.BackColor = Color.FromArgb(CInt(drFav(0)("PTN0_BACK_COLOR")))
        lblPTN1.BackColor = Color.FromArgb(CInt(drFav(0)("PTN1_BACK_COLOR")))
        lblPTN2.BackColor = Color.FromArgb(CInt(drFav(0)("PTN2_BACK_COLOR")))
        lblPTN3.BackColor = Color.FromArgb(CInt(drFav(0)("PTN3_BACK_COLOR")))
        lblPTN4.BackColor = Color.FromArgb(CInt(drFav(0)("PTN4_BACK_COLOR")))
        lblPTN5.BackColor = Color.FromArgb(CInt(drFav(0)("PTN5_BACK_COLOR")))

        lblPTN0.ForeColor = Color.FromArgb(CInt(drFav(0)("PTN0_FORE_COLOR")))
        lblPTN1.ForeColor = Color.FromArgb(CInt(drFav(0)("PTN1_FORE_COLOR")))
        lblPTN2.ForeColor = Color.FromArgb(CInt(drFav(0)("PTN2_FORE_COLOR")))
        lblPTN3.ForeColor = Color.FromArgb(CInt(drFav(0)("PTN3_FORE_COLOR")))
        lblPTN4.ForeColor = Color.FromArgb(CInt(drFav(0)("PTN4_FORE_COLOR")))
        lblPTN5.ForeColor = Color.FromArgb(CInt(drFav(0)("PTN5_FORE_COLOR")))

        ' The title bar takes the height of the tallest pattern label, and that height becomes the
        ' form's height below.
        lblTitlebar.Height = lblPTN0.Height
        If lblTitlebar.Height < lblPTN1.Height Then lblTitlebar.Height = lblPTN1.Height
        If lblTitlebar.Height < lblPTN2.Height Then lblTitlebar.Height = lblPTN2.Height
        If lblTitlebar.Height < lblPTN3.Height Then lblTitlebar.Height = lblPTN3.Height
        If lblTitlebar.Height < lblPTN4.Height Then lblTitlebar.Height = lblPTN4.Height
        If lblTitlebar.Height < lblPTN5.Height Then lblTitlebar.Height = lblPTN5.Height

        ' The labels are laid out left to right, starting at the right edge of the title bar. The
        ' form's width then ends at the right edge of lblPTN5.
        lblPTN0.Left = lblTitlebar.Left + lblTitlebar.Width
        lblPTN1.Left = lblPTN0.Left + lblPTN0.Width
        lblPTN2.Left = lblPTN1.Left + lblPTN1.Width
        lblPTN3.Left = lblPTN2.Left + lblPTN2.Width
        lblPTN4.Left = lblPTN3.Left + lblPTN3.Width
        lblPTN5.Left = lblPTN4.Left + lblPTN4.Width

        Me.Width = lblPTN5.Left + lblPTN5.Width
        Me.Height = lblTitlebar.Height

        ' The setting is a transparency percentage. For example, 25 gives an opacity of (100 - 25)
        ' / 100 = 0.75.
        m_opacity = (100 - CInt(g_config.Tables("Startup").Rows(0).Item("MAIN_WINDOW_TRANSPARENT"))) / 100
        Me.Opacity = m_opacity

        ' The three submenus stay disabled while their items are torn down and rebuilt, and are
        ' enabled again at the end.
        mniCange.Enabled = False
        mniExplorer.Enabled = False
        mniScreen.Enabled = False

        ' Items are removed from the end backwards so the remaining indexes stay valid, and each
        ' Click handler is detached before its item is dropped.
        For ix As Integer = mniCange.MenuItems.Count - 1 To 0 Step -1
            RemoveHandler mniCange.MenuItems(ix).Click, AddressOf mniCangeFavorite_Click
            mniCange.MenuItems.Remove(mniCange.MenuItems(ix))
        Next

        ' An empty filter selects every favorite, sorted by SORT_NO. The item whose text equals
        ' the active FavoriteId gets the check mark.
        With g_config.Tables("Favorite").Select(String.Empty, "SORT_NO ASC")
            For ix As Integer = 0 To .Length - 1
                Dim mi As New MenuItem

                mi.Text = .ElementAt(ix)("FavoriteId").ToString
                mi.Checked = (FavoriteId = mi.Text)
                AddHandler mi.Click, AddressOf mniCangeFavorite_Click

                mniCange.MenuItems.Add(mi)
            Next
        End With


        For ix As Integer = mniExplorer.MenuItems.Count - 1 To 0 Step -1
            RemoveHandler mniExplorer.MenuItems(ix).Click, AddressOf mniExplorer_Click
            mniExplorer.MenuItems.Remove(mniExplorer.MenuItems(ix))
        Next

        '保存先メニュー作成
        For ix As Integer = 1 To 3
            ' Up to three save folders are offered, and blank paths are skipped.
            If g_config.Tables("Startup").Rows(0).Item(String.Format("SAVE_DIR{0}_PATH", ix)).ToString.Length > 0 Then
                Dim mi As New MenuItem
                mi.Text = g_config.Tables("Startup").Rows(0).Item(String.Format("SAVE_DIR{0}_PATH", ix)).ToString
                AddHandler mi.Click, AddressOf mniExplorer_Click
                mniExplorer.MenuItems.Add(mi)
            End If
        Next

        ' The Logs entry appears only if that folder exists. It gets a "-" separator before it
        ' only when save-folder items are already listed.
        If Directory.Exists(g_AppDataPath & "\Logs") Then
            If mniExplorer.MenuItems.Count > 0 Then mniExplorer.MenuItems.Add("-")
            Dim mi As New MenuItem
            mi.Text = ".\Logs"
            AddHandler mi.Click, AddressOf mniExplorer_Click
            mniExplorer.MenuItems.Add(mi)
        End If

        ' The hide item is checked exactly when the stored visibility is not "true".
        If g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Visible").ToString.ToLower.Equals("true") Then
            mniScreenHide.Checked = False
        Else
            mniScreenHide.Checked = True
        End If

        ' The loop stops at index 2, so the first two items of the screen menu are kept and only
        ' the per-screen items after them are rebuilt.
        For ix As Integer = mniScreen.MenuItems.Count - 1 To 2 Step -1
            RemoveHandler mniScreen.MenuItems(ix).Click, AddressOf mniScreen_Click
            mniScreen.MenuItems.Remove(mniScreen.MenuItems(ix))
        Next
        Dim barScreen As String = Screen.FromControl(Me).DeviceName

        For Each sc As Screen In Screen.AllScreens
            Dim mi As New MenuItem
            Dim name As String = sc.DeviceName
            mi.Text = name
            ' A screen is checked only when the bar is shown and the bar currently sits on that
            ' screen.
            mi.Checked = (mniScreenHide.Checked = False And name = barScreen)
            AddHandler mi.Click, AddressOf mniScreen_Click
            mniScreen.MenuItems.Add(mi)
        Next

        mniCange.Enabled = True
        mniExplorer.Enabled = True
        mniScreen.Enabled = True

    End Sub

    ''' <summary>
    ''' Enables or disables the tray menu items whose captions contain one of the listed texts.
    ''' Matching is by caption text, so renaming a menu caption changes what gets locked. Hot keys
    ''' are cleared while the menu is locked, so no capture can start while a dialog is open.
    ''' </summary>
    Private Sub MenuLock(Enabled As Boolean)
        For ix As Integer = NotifyIcon1.ContextMenu.MenuItems.Count - 1 To 0 Step -1
            If NotifyIcon1.ContextMenu.MenuItems(ix).Text.IndexOf("お気に入りの編集") >= 0 OrElse
                NotifyIcon1.ContextMenu.MenuItems(ix).Text.IndexOf("お気に入りの切り替え") >= 0 OrElse
                NotifyIcon1.ContextMenu.MenuItems(ix).Text.IndexOf("オプション") >= 0 OrElse
                NotifyIcon1.ContextMenu.MenuItems(ix).Text.IndexOf("バージョン情報") >= 0 OrElse
                NotifyIcon1.ContextMenu.MenuItems(ix).Text.IndexOf("actCaptureの終了") >= 0 Then
                NotifyIcon1.ContextMenu.MenuItems(ix).Enabled = Enabled
            End If
        Next
        If Enabled Then
            HotKeySet()
        Else
            HotKeyClear()
        End If
    End Sub

    ''' <summary>
    ''' Mode is "PTN0".."PTN5" when a label was clicked, or empty when the request came from a hot
    ''' key. DeviceName is the key or click name that identifies the InputDevice row.
    ''' </summary>
    Private Sub CaptureSelect(Mode As String, DeviceName As String)

        ' Once set, m_processing stays set until the application goes idle. A second trigger that
        ' arrives before then is dropped.
        If m_processing = False Then
            m_processing = True
        Else
            Exit Sub
        End If

        Dim dr() As DataRow = g_config.Tables("InputDevice").Select(String.Format("DeviceName ='{0}'", Replace(DeviceName, "'", "''")))

        ' Nothing happens unless exactly one InputDevice row matches. In that case the guard is
        ' still released at the next idle.
        If dr.Length = 1 Then
            Dim FavoriteId As String
            Dim drInDev As DataRow = dr(0)
            ' The value "ActiveFavorite:" means the currently active favorite is used. Any other
            ' value is itself a favorite id.
            If Not drInDev("ActionFavorite").ToString.Equals("ActiveFavorite:") Then
                FavoriteId = drInDev("ActionFavorite").ToString
            Else
                FavoriteId = g_config.Tables("Startup").Rows(0).Item("FavoriteId").ToString
            End If
            ' Unless the value is "ActiveButton:", the fourth character of ActionButton picks the
            ' pattern. For example, "PTN4" gives "PTN4", and this overrides the label that was
            ' clicked.
            If Not drInDev("ActionButton").ToString.Equals("ActiveButton:") Then
                Mode = "PTN" & drInDev("ActionButton").ToString.Substring(3, 1)
            End If

            ' The bar, the tray icon and the size editor are hidden so they are not part of the
            ' capture. Visible2 remembers the editor's state so ExecCapture's Finally block can
            ' restore it.
            If g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Visible").ToString.ToLower.Equals("true") Then Me.Visible = False
            NotifyIcon1.Visible = False

            g_frmWinSizeEditor.Visible2 = g_frmWinSizeEditor.Visible
            g_frmWinSizeEditor.Visible = False
            If g_frmWinSizeEditor.Visible2 Then g_frmWinSizeEditor.ChangeControlPosition(True)

            ' DoEvents lets the hide requests be processed before the capture or the timer starts.
            Application.DoEvents()

            ' With ActionTimer on, the message window runs a countdown of TIMER_SEC seconds and is
            ' given the favorite, the mode and the device row. Otherwise the capture runs right
            ' away.
            If drInDev("ActionTimer").ToString.Equals("ON") Then
                g_frmMessageWindow.TimerHotKeySet()
                Dim seconds As Integer = CInt(g_config.Tables("Startup").Rows(0).Item("TIMER_SEC"))
                g_frmMessageWindow.StartTimer(seconds, FavoriteId, Mode, drInDev)
            Else
                ExecCapture(FavoriteId, Mode, drInDev)
            End If
        End If

    End Sub

    '2016/10/12 Add -S
    Public Sub ExecCapture(FavoriteId As String, Mode As String, ByRef drInDev As DataRow, Optional Cancel As Boolean = False)

        ' Cancel and a failed WriteStrTraceLog both return early. The Finally block still runs in
        ' those cases and restores the windows hidden by CaptureSelect.
        Try
            WriteDebugLog("ExecCapture-Start")
            If Cancel = True Then
                Exit Sub
            End If
            If g_window.WriteStrTraceLog = False Then
                Exit Sub
            End If

            WriteDebugLog("ShowMessage-Start")
            g_frmMessageWindow.ShowMessage("キャプチャ対象オブジェクトを検索中...", Color.Black)
            WriteDebugLog("ShowMessage-End")

            Dim drFav() As DataRow = g_config.Tables("Favorite").Select(String.Format("FavoriteId='{0}'", Replace(FavoriteId, "'", "''")))

            ' Column names are built from Mode. For example, Mode "PTN2" reads PTN2_TREE_LEVEL.
            ' GetWindows is then called with these parameters, and g_window.Item is read below.
            g_window.GetWindowParm.TreeLevel = CInt(drFav(0).Item(String.Format("{0}_TREE_LEVEL", Mode)))
            g_window.GetWindowParm.GetIcon = False
            g_window.GetWindowParm.MinimizedFilter = g_config.Tables("Startup").Rows(0).Item("MINIMIZED_FILTER").ToString.ToLower.Equals("true")
            g_window.GetWindows()

            ' Slot 0 holds the main filter and slots 1 to 3 hold the sub-queries.
            ' MakeSubQueryFilter returns the combined filter, or the marker "<Loop!>" or
            ' "<NotFound-Columns!>", and either marker stops the capture with a warning.
            Dim strFilter(3) As String
            strFilter(0) = drFav(0).Item(String.Format("{0}_FILTER", Mode)).ToString
            strFilter(1) = drFav(0).Item(String.Format("{0}_FILTER_SQ1", Mode)).ToString
            strFilter(2) = drFav(0).Item(String.Format("{0}_FILTER_SQ2", Mode)).ToString
            strFilter(3) = drFav(0).Item(String.Format("{0}_FILTER_SQ3", Mode)).ToString
            strFilter(0) = g_window.MakeSubQueryFilter(0, strFilter, String.Empty, String.Empty, String.Empty)
            If strFilter(0).Equals("<Loop!>") Then
                MessageBox.Show("サブクエリ指定が循環参照しています。", "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If strFilter(0).Equals("<NotFound-Columns!>") Then
                MessageBox.Show("サブクエリのカラムが正しくありません。", "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Each matching row is marked "This". For a child row (TreeLevel > 0), its root row,
            ' found by CurrentHwnd = RootHwnd, is marked "Child" unless it already has a state
            ' other than "None".
            For Each dr As DataRow In g_window.Item.Select(strFilter(0), "Row ASC")
                dr("Capture") = "This"
                If CInt(dr("TreeLevel")) > 0 Then
                    Dim drRoot As DataRow = g_window.Item.Select(String.Format("CurrentHwnd={0}", dr("RootHwnd")))(0)
                    If drRoot("Capture").ToString = "None" Then
                        drRoot("Capture") = "Child"
                    End If
                End If
            Next

            '拡張フィルタ
            For exf As Integer = 1 To 2
                ' Extended filters EX1 and EX2 run in order. Only rows whose Stretch is still
                ' "None" are tagged, so a row matching both filters keeps "EX1".
                If drFav(0)(String.Format("{0}_ENABLE_EX{1}", Mode, exf)).ToString.ToLower = "true" Then
                    strFilter(0) = drFav(0).Item(String.Format("{0}_FILTER_EX{1}", Mode, exf)).ToString
                    strFilter(1) = drFav(0).Item(String.Format("{0}_FILTER_SQ1", Mode)).ToString
                    strFilter(2) = drFav(0).Item(String.Format("{0}_FILTER_SQ2", Mode)).ToString
                    strFilter(3) = drFav(0).Item(String.Format("{0}_FILTER_SQ3", Mode)).ToString
                    strFilter(0) = g_window.MakeSubQueryFilter(0, strFilter, String.Empty, String.Empty, String.Empty)
                    If strFilter(0).Equals("<Loop!>") Then
                        MessageBox.Show("サブクエリ指定が循環参照しています。", "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    If strFilter(0).Equals("<NotFound-Columns!>") Then
                        MessageBox.Show("サブクエリのカラムが正しくありません。", "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    For Each dr As DataRow In g_window.Item.Select(strFilter(0), "Row ASC")
                        If dr("Stretch").ToString = "None" Then
                            Dim rootHwnd As IntPtr = New IntPtr(CInt(dr("RootHwnd")))
                            Dim captureState As String
                            ' A child row counts when its root window is being captured, and a
                            ' top-level row counts when it is itself captured.
                            If CInt(dr("TreeLevel")) > 0 Then
                                captureState = g_window.Item.Select(String.Format("CurrentHwnd={0}", rootHwnd))(0)("Capture").ToString
                            Else
                                captureState = dr("Capture").ToString
                            End If
                            If captureState <> "None" Then
                                dr("Stretch") = "EX" & exf.ToString
                            End If
                        End If
                    Next
                End If
            Next
            '拡張フィルタここまで

            g_window.WinCaptureParm.FName = FavoriteId
            g_window.WinCaptureParm.PName = drFav(0).Item(String.Format("{0}_TITLE", Mode)).ToString
            ' CR and LF are replaced with the text tokens "<Cr>" and "<Lf>", so the stored filter
            ' text holds no line breaks.
            g_window.WinCaptureParm.Filter0 = drFav(0).Item(String.Format("{0}_FILTER", Mode)).ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
            g_window.WinCaptureParm.Filter1 = drFav(0).Item(String.Format("{0}_FILTER_SQ1", Mode)).ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
            g_window.WinCaptureParm.Filter2 = drFav(0).Item(String.Format("{0}_FILTER_SQ2", Mode)).ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
            g_window.WinCaptureParm.Filter3 = drFav(0).Item(String.Format("{0}_FILTER_SQ3", Mode)).ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")

            ' These arrays have three slots, but only indexes 1 and 2 are filled, matching EX1 and
            ' EX2. Index 0 keeps its default value.
            g_window.WinCaptureParm.EnableEx = New Boolean(2) {}
            g_window.WinCaptureParm.FilterEx = New String(2) {}
            g_window.WinCaptureParm.OrderEx = New Integer(2) {}
            g_window.WinCaptureParm.UnitHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.MaxHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.BarHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.CompModeHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.CompRateHeightEx = New Decimal(2) {}
            g_window.WinCaptureParm.UnitWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.MaxWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.BarWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.CompModeWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.CompRateWidthEx = New Decimal(2) {}
            g_window.WinCaptureParm.EndColorEx = New Integer(2) {}
            g_window.WinCaptureParm.DistanceEx = New Integer(2) {}
            For ix As Integer = 1 To 2
                g_window.WinCaptureParm.FilterEx(ix) = drFav(0).Item(String.Format("{0}_FILTER_EX{1}", Mode, ix)).ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
                g_window.WinCaptureParm.EnableEx(ix) = drFav(0).Item(String.Format("{0}_ENABLE_EX{1}", Mode, ix)).ToString.ToLower.Equals("true")
                g_window.WinCaptureParm.OrderEx(ix) = CInt(drFav(0).Item(String.Format("{0}_ORDER_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.UnitHeightEx(ix) = CInt(drFav(0).Item(String.Format("{0}_UNIT_HEIGHT_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.MaxHeightEx(ix) = CInt(drFav(0).Item(String.Format("{0}_MAX_HEIGHT_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.BarHeightEx(ix) = CInt(drFav(0).Item(String.Format("{0}_BAR_HEIGHT_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.CompModeHeightEx(ix) = CInt(drFav(0).Item(String.Format("{0}_COMP_MODE_HEIGHT_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.CompRateHeightEx(ix) = CDec(drFav(0).Item(String.Format("{0}_COMP_RATE_HEIGHT_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.UnitWidthEx(ix) = CInt(drFav(0).Item(String.Format("{0}_UNIT_WIDTH_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.MaxWidthEx(ix) = CInt(drFav(0).Item(String.Format("{0}_MAX_WIDTH_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.BarWidthEx(ix) = CInt(drFav(0).Item(String.Format("{0}_BAR_WIDTH_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.CompModeWidthEx(ix) = CInt(drFav(0).Item(String.Format("{0}_COMP_MODE_WIDTH_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.CompRateWidthEx(ix) = CDec(drFav(0).Item(String.Format("{0}_COMP_RATE_WIDTH_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.EndColorEx(ix) = CInt(drFav(0).Item(String.Format("{0}_END_COLOR_EX{1}", Mode, ix)))
                g_window.WinCaptureParm.DistanceEx(ix) = CInt(drFav(0).Item(String.Format("{0}_DISTANCE_EX{1}", Mode, ix)))
            Next
            g_window.WinCaptureParm.CapZahyoMode = CInt(drFav(0).Item(String.Format("{0}_CAP_ZAHYO_MODE", Mode)))
            g_window.WinCaptureParm.CapZahyoLeft = CInt(drFav(0).Item(String.Format("{0}_CAP_ZAHYO_LEFT", Mode)))
            g_window.WinCaptureParm.CapZahyoTop = CInt(drFav(0).Item(String.Format("{0}_CAP_ZAHYO_TOP", Mode)))
            g_window.WinCaptureParm.CapZahyoRight = CInt(drFav(0).Item(String.Format("{0}_CAP_ZAHYO_RIGHT", Mode)))
            g_window.WinCaptureParm.CapZahyoBottom = CInt(drFav(0).Item(String.Format("{0}_CAP_ZAHYO_BOTTOM", Mode)))
            ' Capture range, bottom window, alpha screen and clipboard are reset to fixed values
            ' for this kind of capture.
            g_window.WinCaptureParm.MinStatusNormalized = True
            g_window.WinCaptureParm.DrawMouse = drInDev("DrawMouse").ToString.Equals("ON")
            g_window.WinCaptureParm.CaptureRange = New Rectangle
            g_window.WinCaptureParm.BottomHwnd = 0
            g_window.WinCaptureParm.BottomZOrder = 0
            g_window.WinCaptureParm.AlphaScreen = False
            g_window.WinCaptureParm.SaveClipboard = False
            ' Four slots each: index 0 is the clipboard and indexes 1 to 3 are the save folders,
            ' read from the device row's ON/OFF flags.
            g_window.WinCaptureParm.KeyEnableSave = New Boolean(3) {}
            g_window.WinCaptureParm.KeyEnableRun = New Boolean(3) {}
            g_window.WinCaptureParm.SaveFileName = New String(3) {}
            g_window.WinCaptureParm.KeyEnableSave(0) = drInDev("KeyEnableSaveClip").ToString.Equals("ON")
            g_window.WinCaptureParm.KeyEnableSave(1) = drInDev("KeyEnableSaveDir1").ToString.Equals("ON")
            g_window.WinCaptureParm.KeyEnableSave(2) = drInDev("KeyEnableSaveDir2").ToString.Equals("ON")
            g_window.WinCaptureParm.KeyEnableSave(3) = drInDev("KeyEnableSaveDir3").ToString.Equals("ON")
            g_window.WinCaptureParm.KeyEnableRun(0) = drInDev("KeyEnableRunClip").ToString.Equals("ON")
            g_window.WinCaptureParm.KeyEnableRun(1) = drInDev("KeyEnableRunDir1").ToString.Equals("ON")
            g_window.WinCaptureParm.KeyEnableRun(2) = drInDev("KeyEnableRunDir2").ToString.Equals("ON")
            g_window.WinCaptureParm.KeyEnableRun(3) = drInDev("KeyEnableRunDir3").ToString.Equals("ON")

            ' Stretching runs only when at least one extended filter is enabled. RunStretchControl
            ' is true only during StretchControl and is reset to False before WinCapture.
            If g_window.WinCaptureParm.EnableEx(1) OrElse g_window.WinCaptureParm.EnableEx(2) Then
                '幅高フィルタ
                g_frmMessageWindow.ShowMessage("対象オブジェクトを引き伸ばし中...", Color.Black)
                g_window.WinCaptureParm.RunStretchControl = True
                g_window.StretchControl()   '2016/10/12 Update
            End If
            g_window.WinCaptureParm.RunStretchControl = False
            g_frmMessageWindow.HideMessage()
            g_window.WinCapture()
            g_window.WriteEndTraceLog()
        Catch ex As Exception
            ' The exception is rethrown unchanged. The Finally block runs either way.
            Throw
        Finally

            ' This block undoes CaptureSelect's hiding. The bar is refreshed only after a timed
            ' capture, and m_processing is not touched here because Application_Idle clears it.
            g_frmMessageWindow.TimerHotKeyClear()

            g_frmMessageWindow.HideMessage()
            If drInDev("ActionTimer").ToString.Equals("ON") Then
                WindowRefresh()
            End If
            If g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Visible").ToString.ToLower.Equals("true") Then Me.Visible = True
            NotifyIcon1.Visible = True
            g_frmWinSizeEditor.Visible = g_frmWinSizeEditor.Visible2
            If g_frmWinSizeEditor.Visible2 Then g_frmWinSizeEditor.ChangeControlPosition(False)
            WriteDebugLog("ExecCapture-End")

        End Try
    End Sub
    '2016/10/12 Add -E


    Public Sub ActivateBefore()

        ' Shows or hides the bar according to the stored setting, then rebuilds it and registers
        ' the hot keys.
        If g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Visible").ToString.ToLower.Equals("true") Then
            Me.Visible = True
        Else
            Me.Visible = False
        End If
        WindowRefresh()
        HotKeySet()

    End Sub

    Private Sub frmMainWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The opacity is applied only when it differs from fully opaque. The Idle handler is what
        ' releases the capture guard.
        Me.TopMost = True
        m_opacity = (100 - CInt(g_config.Tables("Startup").Rows(0).Item("MAIN_WINDOW_TRANSPARENT"))) / 100
        If m_opacity <> 1.0 Then Me.Opacity = m_opacity
        AddHandler Application.Idle, AddressOf Me.Application_Idle

    End Sub

    Private Sub frmMainWindow_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing

        ' Visibility is stored as a Boolean. Readers compare its text in lower case, and
        ' True.ToString gives "True", which becomes "true".
        g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Left") = Me.Left
        g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Top") = Me.Top
        g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Visible") = Me.Visible
        HotKeyClear()
        NotifyIcon1.Visible = False

    End Sub

    ''' <summary>
    ''' Declared WithEvents so that KeybordHooker_KeyUp can handle its KeyUp event.
    ''' </summary>
    Private WithEvents KeyboardHooker As New clsKeyboardHooker

    Private Sub frmMainWindow_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        ' Environment.Exit ends the process even if other forms are still open.
        CommEnd(0)
        mdlMainModule.Finalize()
        Environment.Exit(0)
    End Sub

    Public Sub KeybordHooker_KeyUp(sender As Object, e As clsKeyBoardHookerEventArgs) _
        Handles KeyboardHooker.KeyUp

        ' The name is built from the virtual key code plus the modifier bits, so the same key with
        ' different modifiers gives different names.
        Dim HotKeyName As String = GetHotKeyName(e.vkCode + CInt(Control.ModifierKeys), Control.ModifierKeys)
        ' The first hot key that matches by name and has a known TargetClass handles the key.
        ' Matches with any other TargetClass are skipped and the search goes on.
        For Each hkey As clsHotKey In g_HotKeyList
            If hkey.DeviceName = HotKeyName Then
                If hkey.TargetClass = "frmMainWindow" Then
                    CaptureSelect(String.Empty, hkey.DeviceName)
                    Exit Sub
                ElseIf hkey.TargetClass = "frmMessageWindow" Then
                    g_frmMessageWindow.KeyboardHookerChain(hkey)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs when the message queue empties, which ends the window in which repeated capture
    ''' requests are ignored.
    ''' </summary>
    Private Sub Application_Idle(ByVal sender As Object, ByVal e As EventArgs)
        m_processing = False
    End Sub

    'マウス移動イベント定義
    Private Sub lblTitlebar_MouseDown(sender As Object, e As MouseEventArgs) Handles lblTitlebar.MouseDown

        ' Only the left button starts a drag, and the cursor offset is recorded once, at the
        ' start.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If m_move_on = False Then
                m_move_on = True
                m_move_point.X = Cursor.Position.X - Me.Left
                m_move_point.Y = Cursor.Position.Y - Me.Top
            End If
        End If

    End Sub

    ''' <summary>
    ''' The new position is clamped to the working area of the form's screen. For example, with a
    ''' right edge of 1920 and a form width of 600, x = 1500 becomes 1320.
    ''' </summary>
    Private Sub lblTitlebar_MouseMove(sender As Object, e As MouseEventArgs) Handles lblTitlebar.MouseMove

        If m_move_on = True Then
            Dim x As Integer = Cursor.Position.X - m_move_point.X
            Dim y As Integer = Cursor.Position.Y - m_move_point.Y
            Dim ScreenLeft As Integer = Screen.GetWorkingArea(Me).Left
            Dim ScreenTop As Integer = Screen.GetWorkingArea(Me).Top
            Dim ScreenBottom As Integer = Screen.GetWorkingArea(Me).Height + ScreenTop
            Dim ScreenRight As Integer = Screen.GetWorkingArea(Me).Width + ScreenLeft
            If x < ScreenLeft Then
                x = ScreenLeft
            End If
            If y < ScreenTop Then
                y = ScreenTop
            End If
            If x + Me.Width > ScreenRight Then
                x = ScreenRight - Me.Width
            End If
            If y + Me.Height > ScreenBottom Then
                y = ScreenBottom - Me.Height
            End If
            If Me.Left <> x OrElse Me.Top <> y Then
                Me.Left = x
                Me.Top = y
            End If
        Else
            If m_opacity <> 1.0 Then Me.Opacity = 1.0
        End If

    End Sub

    Private Sub lblTitlebar_MouseUp(sender As Object, e As MouseEventArgs) Handles lblTitlebar.MouseUp

        ' A right-button release cancels any drag and opens the title bar menu at the cursor. A
        ' left-button release just ends the drag.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            m_move_on = False
            cmnTitlebar.Show(Me, Me.PointToClient(Cursor.Position))
        ElseIf m_move_on = True Then
            m_move_on = False
        End If
    End Sub

    Private Sub lblTitlebar_MouseLeave(sender As Object, e As EventArgs) Handles lblTitlebar.MouseLeave

        ' The opacity is only reassigned when it actually differs, so the form is not repainted
        ' needlessly.
        If m_opacity <> 1.0 AndAlso Me.Opacity <> m_opacity Then Me.Opacity = m_opacity

    End Sub

    ''' <summary>
    ''' The capture starts when the button is let go: the bar is hidden for the capture, and a
    ''' release that came after that would never reach the label.
    ''' </summary>
    Private Sub lblPTNx_MouseUp(sender As Object, e As MouseEventArgs) _
                 Handles lblPTN1.MouseUp, lblPTN2.MouseUp, lblPTN3.MouseUp, _
                         lblPTN0.MouseUp, lblPTN5.MouseUp, lblPTN4.MouseUp

        ' The name is built for PrintScreen, so it contains "PrintScreen". It is rewritten as
        ' "LClick" or "RClick" to look up the InputDevice row for mouse clicks.
        Dim HotKeyName As String = GetHotKeyName(Control.ModifierKeys + Keys.PrintScreen, Control.ModifierKeys)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            HotKeyName = HotKeyName.Replace("PrintScreen", "LClick")
        Else
            HotKeyName = HotKeyName.Replace("PrintScreen", "RClick")
        End If
        ' The label name gives the default pattern. CaptureSelect may replace it with the device
        ' row's ActionButton.
        Select Case CType(sender, Label).Name
            Case "lblPTN0"
                CaptureSelect("PTN0", HotKeyName)
            Case "lblPTN1"
                CaptureSelect("PTN1", HotKeyName)
            Case "lblPTN2"
                CaptureSelect("PTN2", HotKeyName)
            Case "lblPTN3"
                CaptureSelect("PTN3", HotKeyName)
            Case "lblPTN4"
                CaptureSelect("PTN4", HotKeyName)
            Case "lblPTN5"
                CaptureSelect("PTN5", HotKeyName)
        End Select

    End Sub

    Private Sub lblPTNx_MouseMove(sender As Object, e As MouseEventArgs) _
                Handles lblPTN1.MouseMove, lblPTN2.MouseMove, lblPTN3.MouseMove, _
                        lblPTN0.MouseMove, lblPTN5.MouseMove, lblPTN4.MouseMove

        ' Same hover rule as for the title bar: the bar is fully opaque under the cursor.
        If m_opacity <> 1.0 Then Me.Opacity = 1.0

    End Sub

    Private Sub lblPTNx_MouseLeave(sender As Object, e As EventArgs) _
        Handles lblPTN1.MouseLeave, lblPTN2.MouseLeave, lblPTN3.MouseLeave, _
                lblPTN0.MouseLeave, lblPTN5.MouseLeave, lblPTN4.MouseLeave

        If m_opacity <> 1.0 AndAlso Me.Opacity <> m_opacity Then Me.Opacity = m_opacity

    End Sub

    ''' <summary>
    ''' The menu item's text is the FavoriteId. The bar is hidden and the menus are locked while the
    ''' favorite is switched and the bar rebuilt, then the previous visibility is restored.
    ''' </summary>
    Private Sub mniCangeFavorite_Click(sender As Object, e As EventArgs)

        Dim ActiveVisible As Boolean = Me.Visible
        MenuLock(False)
        Me.Visible = False
        g_config.Tables("Startup").Rows(0).Item("FavoriteId") = CType(sender, MenuItem).Text
        WindowRefresh()
        Me.Visible = ActiveVisible
        MenuLock(True)

    End Sub

    ''' <summary>
    ''' The dialog is modal, so WindowRefresh runs only after it closes and picks up any edited
    ''' favorites.
    ''' </summary>
    Private Sub mniFavorite_Click(sender As Object, e As EventArgs) Handles mniFavorite.Click

        Dim ActiveVisible As Boolean = Me.Visible
        MenuLock(False)
        Me.Visible = False
        g_frmFavorite.ActiveBefore = True
        g_frmFavorite.ShowDialog()
        WindowRefresh()
        Me.Visible = ActiveVisible
        MenuLock(True)

    End Sub

    ''' <summary>
    ''' Same lock, hide, dialog and refresh sequence as the favorite editor, for the options dialog.
    ''' </summary>
    Private Sub mniOption_Click(sender As Object, e As EventArgs) Handles mniOption.Click

        Dim ActiveVisible As Boolean = Me.Visible
        MenuLock(False)
        Me.Visible = False
        g_frmOption.ActiveBefore = True
        g_frmOption.ShowDialog()
        WindowRefresh()
        Me.Visible = ActiveVisible
        MenuLock(True)
    End Sub

    Private Sub mniExplorer_Click(sender As Object, e As EventArgs)

        ' GetTruePath turns the menu text into a folder path, so ".\Logs" and the configured save
        ' paths are resolved the same way.
        Dim dir As String = g_window.GetTruePath(CType(sender, MenuItem).Text)
        If Directory.Exists(dir) = False Then
            MessageBox.Show("保存先ディレクトリが見つかりません。", "保存先を開く", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ShellOpen(dir)

    End Sub

    Private Sub mniScreenHide_Click(sender As Object, e As EventArgs) Handles mniScreenHide.Click

        ' The hidden state is saved first, so that WindowRefresh updates the check marks to match
        ' it.
        g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Visible") = False
        Me.Visible = False
        WindowRefresh()

    End Sub

    Private Sub mniScreen_Click(sender As Object, e As EventArgs)
        Dim name As String = CType(sender, MenuItem).Text
        For Each sc As Screen In Screen.AllScreens
            If sc.DeviceName = name Then
                ' The bar moves to the top-left corner of the chosen screen's working area. The
                ' refresh afterwards moves the check mark to that screen.
                Me.Location = sc.WorkingArea.Location
                Exit For
            End If
        Next
        g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Visible") = True
        Me.Visible = True
        WindowRefresh()
    End Sub
    Private Sub mniOnlineHelp_Click(sender As Object, e As EventArgs) Handles mniOnlineHelp.Click

        OpenHelp("index.html")

    End Sub

    Private Sub mniWinSizeEditor_Click(sender As Object, e As EventArgs) Handles mniWinSizeEditor.Click

        ' A closed editor has been disposed, so it is recreated. If it is already visible, turning
        ' TopMost on and then off brings it to the front without keeping it on top.
        If g_frmWinSizeEditor.IsDisposed Then g_frmWinSizeEditor = New frmWinSizeEditor
        g_frmWinSizeEditor.ActiveBefore = True
        If g_frmWinSizeEditor.Visible Then
            g_frmWinSizeEditor.TopMost = True
            g_frmWinSizeEditor.TopMost = False
        Else
            g_frmWinSizeEditor.Show()
        End If

    End Sub
    Private Sub mniVersion_Click(sender As Object, e As EventArgs) Handles mniVersion.Click

        Dim ActiveVisible As Boolean = Me.Visible
        MenuLock(False)
        Me.Visible = False
        ' The version dialog is created for each request and disposed once it closes.
        Dim frmVer As New frmVersionInfo
        frmVer.ShowDialog()
        frmVer.Dispose()
        Me.Visible = ActiveVisible
        MenuLock(True)

    End Sub

    Private Sub mniQuit_Click(sender As Object, e As EventArgs) Handles mniQuit.Click

        ' Closing runs the Closing handler, which saves the bar's state, and then the Closed
        ' handler, which ends the process.
        Me.Close()

    End Sub

End Class
