''' <summary>
''' Manages named presets in the Favorite table of g_config, each holding six patterns (PTN0 to
''' PTN5) of title text, font, colors and capture settings. Selecting a preset in cboFavorite runs
''' SetDetailItem, which fills the title boxes from the row and loads each pattern's capture
''' settings into the parallel field arrays. The window-search buttons hand one pattern's slice of
''' those arrays to g_frmWindowSearch and take it back on OK. Add and Edit switch the form into edit
''' mode through ModeChange, and lblAdd's visibility tells btnSave_Click whether to create a row or
''' update the selected one, while Cancel reloads from the row. The one-shot ActiveBefore flag makes
''' the Activated handler bind and load the list once, and Closing stores the selection and the
''' window position in the Startup table.
''' </summary>
Public Class frmFavorite
    ''' <summary>
    ''' Set to True before the form is shown; frmFavorite_Activated then runs ActivateBefore once
    ''' and clears it, so later activations, such as the Me.Show after the window-search dialog,
    ''' keep unsaved edits instead of rebinding and reloading.
    ''' </summary>
    Public ActiveBefore As Boolean = False
    ''' <summary>
    ''' Each array below has upper bound 5, giving six slots indexed by pattern number 0 to 5 to
    ''' match PTN0 to PTN5. Together they hold the capture settings of the preset being shown or
    ''' edited, and changes live only here until btnSave_Click writes them to the row.
    ''' </summary>
    Private m_TreeLevel(5) As Integer
    Private m_Filter(5) As String
    Private m_Filter_sq1(5) As String
    Private m_Filter_sq2(5) As String
    Private m_Filter_sq3(5) As String
    Private m_Filter_ex1(5) As String
    Private m_Filter_ex2(5) As String
    ''' <summary>
    ''' The enable flags are Booleans here but are stored in the row as the text True or False.
    ''' </summary>
    Private m_Enable_ex1(5) As Boolean
    Private m_Enable_ex2(5) As Boolean
    Private m_OrderEx1(5) As Integer
    Private m_OrderEx2(5) As Integer
    Private m_UnitHeightEx1(5) As Integer
    Private m_UnitHeightEx2(5) As Integer
    Private m_MaxHeightEx1(5) As Integer
    Private m_MaxHeightEx2(5) As Integer
    Private m_BarHeightEx1(5) As Integer
    Private m_BarHeightEx2(5) As Integer
    Private m_CompModeHeightEx1(5) As Integer
    Private m_CompModeHeightEx2(5) As Integer
    ''' <summary>
    ''' Rates are Decimal, unlike the Integer settings around them; btnAdd_Click resets them to
    ''' 97.5.
    ''' </summary>
    Private m_CompRateHeightEx1(5) As Decimal
    Private m_CompRateHeightEx2(5) As Decimal
    Private m_UnitWidthEx1(5) As Integer
    Private m_UnitWidthEx2(5) As Integer
    Private m_MaxWidthEx1(5) As Integer
    Private m_MaxWidthEx2(5) As Integer
    Private m_BarWidthEx1(5) As Integer
    Private m_BarWidthEx2(5) As Integer
    Private m_CompModeWidthEx1(5) As Integer
    Private m_CompModeWidthEx2(5) As Integer
    Private m_CompRateWidthEx1(5) As Decimal
    Private m_CompRateWidthEx2(5) As Decimal
    ''' <summary>
    ''' End colors are held as ARGB integers, the same form the title colors take in the row.
    ''' </summary>
    Private m_EndColorEx1(5) As Integer
    Private m_EndColorEx2(5) As Integer
    Private m_DistanceEx1(5) As Integer
    Private m_DistanceEx2(5) As Integer
    Private m_CapZahyoMode(5) As Integer
    Private m_CapZahyoLeft(5) As Integer
    Private m_CapZahyoTop(5) As Integer
    Private m_CapZahyoRight(5) As Integer
    Private m_CapZahyoBottom(5) As Integer

    ''' <summary>
    ''' Switches between browse mode (EditMode False) and edit mode. In edit mode the preset list,
    ''' Add, Edit, Delete, Close and the title-bar control box are disabled, so the selection can't
    ''' change and the form can't be closed from its buttons or title bar while edits are pending.
    ''' Only Save or Cancel leave that mode, and in browse mode the detail controls are disabled
    ''' instead.
    ''' </summary>
    Private Sub ModeChange(ByVal EditMode As Boolean)
        Me.ControlBox = Not (EditMode)

        btnClose.Enabled = Not (EditMode)
        cboFavorite.Enabled = Not (EditMode)
        txtName.Enabled = EditMode
        btnAdd.Enabled = Not (EditMode)
        btnEdit.Enabled = Not (EditMode)
        btnDel.Enabled = Not (EditMode)
        btnSave.Enabled = EditMode
        btnCancel.Enabled = EditMode

        '描画設定のタイトル
        txtName.Enabled = EditMode

        txtTitlePTN0.Enabled = EditMode
        txtTitlePTN1.Enabled = EditMode
        txtTitlePTN2.Enabled = EditMode
        txtTitlePTN3.Enabled = EditMode
        txtTitlePTN4.Enabled = EditMode
        txtTitlePTN5.Enabled = EditMode

        btnFontPTN0.Enabled = EditMode
        btnFontPTN1.Enabled = EditMode
        btnFontPTN2.Enabled = EditMode
        btnFontPTN3.Enabled = EditMode
        btnFontPTN4.Enabled = EditMode
        btnFontPTN5.Enabled = EditMode

        btnForeColorPTN0.Enabled = EditMode
        btnForeColorPTN1.Enabled = EditMode
        btnForeColorPTN2.Enabled = EditMode
        btnForeColorPTN3.Enabled = EditMode
        btnForeColorPTN4.Enabled = EditMode
        btnForeColorPTN5.Enabled = EditMode

        btnBackColorPTN0.Enabled = EditMode
        btnBackColorPTN1.Enabled = EditMode
        btnBackColorPTN2.Enabled = EditMode
        btnBackColorPTN3.Enabled = EditMode
        btnBackColorPTN4.Enabled = EditMode
        btnBackColorPTN5.Enabled = EditMode

        'キャプチャ範囲
        btnWindowSearchPTN0.Enabled = EditMode
        btnWindowSearchPTN1.Enabled = EditMode
        btnWindowSearchPTN2.Enabled = EditMode
        btnWindowSearchPTN3.Enabled = EditMode
        btnWindowSearchPTN4.Enabled = EditMode
        btnWindowSearchPTN5.Enabled = EditMode
    End Sub

    ''' <summary>
    ''' Edits either the BackColor or the ForeColor of txt, chosen by PropertyName, which must be
    ''' exactly "BackColor" or "ForeColor"; any other value shows no dialog. Only OK changes the
    ''' box, so Cancel leaves it as it was, and the box's color is what btnSave_Click later stores
    ''' as ARGB.
    ''' </summary>
    Private Sub OpenColorDialog(ByRef txt As TextBox, ByVal PropertyName As String)
        Dim dialogColor As New ColorDialog()

        ' The dialog opens on the box's current color, so confirming without a change keeps it.
        If PropertyName.Equals("BackColor") Then
            dialogColor.Color = txt.BackColor
            If dialogColor.ShowDialog() = DialogResult.OK Then
                txt.BackColor = dialogColor.Color
            End If
        End If

        If PropertyName.Equals("ForeColor") Then
            dialogColor.Color = txt.ForeColor
            If dialogColor.ShowDialog() = DialogResult.OK Then
                txt.ForeColor = dialogColor.Color
            End If
        End If

        ' Disposed once at the end, covering whichever branch ran.
        dialogColor.Dispose()
    End Sub

    ''' <summary>
    ''' Lets the user pick the title font for txt, starting from its current font; only OK replaces
    ''' it. Sizes are limited to 8 through 16 points. Because effects are shown, underline and
    ''' strikeout become part of Font.Style, which btnSave_Click stores along with the name and
    ''' size.
    ''' </summary>
    Private Sub OpenFontDialog(ByRef txt As TextBox)
        Dim dialogFont As New FontDialog()

        '現在の設定を表示
        dialogFont.Font = txt.Font
        dialogFont.Color = txt.ForeColor

        'フォントサイズ
        dialogFont.MaxSize = 16
        dialogFont.MinSize = 8

        '存在しないフォントやスタイルを選択した場合、警告
        dialogFont.FontMustExist = True

        dialogFont.AllowVerticalFonts = False  '縦書きフォントを非表示
        dialogFont.ShowColor = False   '色は色ダイアログがあるので非表示
        dialogFont.ShowEffects = True  '取り消し線、下線、文字色を有効にする

        dialogFont.FixedPitchOnly = False   '等幅フォントのみ表示するか
        dialogFont.AllowVectorFonts = True '固定済みベクトルの表示

        If dialogFont.ShowDialog() = DialogResult.OK Then
            txt.Font = dialogFont.Font
        End If

        dialogFont.Dispose()
    End Sub

    ''' <summary>
    ''' Edits the capture settings of pattern i (0 to 5) in g_frmWindowSearch. Every field for that
    ''' index is copied into the search form, this form is hidden while the search form runs
    ''' modally, and the values are copied back only when its m_Result is OK, so any other result
    ''' leaves the arrays untouched. Results stay in the arrays until Save writes them to the row,
    ''' and Cancel discards them by reloading.
    ''' </summary>
    Private Sub OpenWindowSearch(ByVal i As Integer)
        'ウィンドウ検索の値を退避
        g_frmWindowSearch.m_TreeLevel = m_TreeLevel(i)
        g_frmWindowSearch.m_Filter = m_Filter(i)
        g_frmWindowSearch.m_Filter_sq1 = m_Filter_sq1(i)
        g_frmWindowSearch.m_Filter_sq2 = m_Filter_sq2(i)
        g_frmWindowSearch.m_Filter_sq3 = m_Filter_sq3(i)
        g_frmWindowSearch.m_Filter_ex1 = m_Filter_ex1(i)
        g_frmWindowSearch.m_Filter_ex2 = m_Filter_ex2(i)
        g_frmWindowSearch.m_Enable_ex1 = m_Enable_ex1(i)
        g_frmWindowSearch.m_Enable_ex2 = m_Enable_ex2(i)
        g_frmWindowSearch.m_OrderEx1 = m_OrderEx1(i)
        g_frmWindowSearch.m_OrderEx2 = m_OrderEx2(i)
        g_frmWindowSearch.m_UnitHeightEx1 = m_UnitHeightEx1(i)
        g_frmWindowSearch.m_UnitHeightEx2 = m_UnitHeightEx2(i)
        g_frmWindowSearch.m_MaxHeightEx1 = m_MaxHeightEx1(i)
        g_frmWindowSearch.m_MaxHeightEx2 = m_MaxHeightEx2(i)
        g_frmWindowSearch.m_BarHeightEx1 = m_BarHeightEx1(i)
        g_frmWindowSearch.m_BarHeightEx2 = m_BarHeightEx2(i)
        g_frmWindowSearch.m_CompModeHeightEx1 = m_CompModeHeightEx1(i)
        g_frmWindowSearch.m_CompModeHeightEx2 = m_CompModeHeightEx2(i)
        g_frmWindowSearch.m_CompRateHeightEx1 = m_CompRateHeightEx1(i)
        g_frmWindowSearch.m_CompRateHeightEx2 = m_CompRateHeightEx2(i)
        g_frmWindowSearch.m_UnitWidthEx1 = m_UnitWidthEx1(i)
        g_frmWindowSearch.m_UnitWidthEx2 = m_UnitWidthEx2(i)
        g_frmWindowSearch.m_MaxWidthEx1 = m_MaxWidthEx1(i)
        g_frmWindowSearch.m_MaxWidthEx2 = m_MaxWidthEx2(i)
        g_frmWindowSearch.m_BarWidthEx1 = m_BarWidthEx1(i)
        g_frmWindowSearch.m_BarWidthEx2 = m_BarWidthEx2(i)
        g_frmWindowSearch.m_CompModeWidthEx1 = m_CompModeWidthEx1(i)
        g_frmWindowSearch.m_CompModeWidthEx2 = m_CompModeWidthEx2(i)
        g_frmWindowSearch.m_CompRateWidthEx1 = m_CompRateWidthEx1(i)
        g_frmWindowSearch.m_CompRateWidthEx2 = m_CompRateWidthEx2(i)
        g_frmWindowSearch.m_EndColorEx1 = m_EndColorEx1(i)
        g_frmWindowSearch.m_EndColorEx2 = m_EndColorEx2(i)
        g_frmWindowSearch.m_DistanceEx1 = m_DistanceEx1(i)
        g_frmWindowSearch.m_DistanceEx2 = m_DistanceEx2(i)
        g_frmWindowSearch.m_CapZahyoMode = m_CapZahyoMode(i)
        g_frmWindowSearch.m_CapZahyoLeft = m_CapZahyoLeft(i)
        g_frmWindowSearch.m_CapZahyoTop = m_CapZahyoTop(i)
        g_frmWindowSearch.m_CapZahyoRight = m_CapZahyoRight(i)
        g_frmWindowSearch.m_CapZahyoBottom = m_CapZahyoBottom(i)
        g_frmWindowSearch.ActiveBefore = True

        ' Hidden rather than closed, so the Closing handler doesn't run and this same instance,
        ' with its pending edits, is shown again by Me.Show below whatever the dialog returned.
        Me.Hide()
        g_frmWindowSearch.ShowDialog()
        ' The outcome is taken from the search form's m_Result field; ShowDialog's own return
        ' value is not used.
        If g_frmWindowSearch.m_Result = DialogResult.OK Then
            'ウィンドウ検索の値を反映
            m_TreeLevel(i) = g_frmWindowSearch.m_TreeLevel
            m_Filter(i) = g_frmWindowSearch.m_Filter
            m_Filter_sq1(i) = g_frmWindowSearch.m_Filter_sq1
            m_Filter_sq2(i) = g_frmWindowSearch.m_Filter_sq2
            m_Filter_sq3(i) = g_frmWindowSearch.m_Filter_sq3
            m_Filter_ex1(i) = g_frmWindowSearch.m_Filter_ex1
            m_Filter_ex2(i) = g_frmWindowSearch.m_Filter_ex2
            m_Enable_ex1(i) = g_frmWindowSearch.m_Enable_ex1
            m_Enable_ex2(i) = g_frmWindowSearch.m_Enable_ex2
            m_OrderEx1(i) = g_frmWindowSearch.m_OrderEx1
            m_OrderEx2(i) = g_frmWindowSearch.m_OrderEx2
            m_UnitHeightEx1(i) = g_frmWindowSearch.m_UnitHeightEx1
            m_UnitHeightEx2(i) = g_frmWindowSearch.m_UnitHeightEx2
            m_MaxHeightEx1(i) = g_frmWindowSearch.m_MaxHeightEx1
            m_MaxHeightEx2(i) = g_frmWindowSearch.m_MaxHeightEx2
            m_BarHeightEx1(i) = g_frmWindowSearch.m_BarHeightEx1
            m_BarHeightEx2(i) = g_frmWindowSearch.m_BarHeightEx2
            m_CompModeHeightEx1(i) = g_frmWindowSearch.m_CompModeHeightEx1
            m_CompModeHeightEx2(i) = g_frmWindowSearch.m_CompModeHeightEx2
            m_CompRateHeightEx1(i) = g_frmWindowSearch.m_CompRateHeightEx1
            m_CompRateHeightEx2(i) = g_frmWindowSearch.m_CompRateHeightEx2
            m_UnitWidthEx1(i) = g_frmWindowSearch.m_UnitWidthEx1
            m_UnitWidthEx2(i) = g_frmWindowSearch.m_UnitWidthEx2
            m_MaxWidthEx1(i) = g_frmWindowSearch.m_MaxWidthEx1
            m_MaxWidthEx2(i) = g_frmWindowSearch.m_MaxWidthEx2
            m_BarWidthEx1(i) = g_frmWindowSearch.m_BarWidthEx1
            m_BarWidthEx2(i) = g_frmWindowSearch.m_BarWidthEx2
            m_CompModeWidthEx1(i) = g_frmWindowSearch.m_CompModeWidthEx1
            m_CompModeWidthEx2(i) = g_frmWindowSearch.m_CompModeWidthEx2
            m_CompRateWidthEx1(i) = g_frmWindowSearch.m_CompRateWidthEx1
            m_CompRateWidthEx2(i) = g_frmWindowSearch.m_CompRateWidthEx2
            m_EndColorEx1(i) = g_frmWindowSearch.m_EndColorEx1
            m_EndColorEx2(i) = g_frmWindowSearch.m_EndColorEx2
            m_DistanceEx1(i) = g_frmWindowSearch.m_DistanceEx1
            m_DistanceEx2(i) = g_frmWindowSearch.m_DistanceEx2
            m_CapZahyoMode(i) = g_frmWindowSearch.m_CapZahyoMode
            m_CapZahyoLeft(i) = g_frmWindowSearch.m_CapZahyoLeft
            m_CapZahyoTop(i) = g_frmWindowSearch.m_CapZahyoTop
            m_CapZahyoRight(i) = g_frmWindowSearch.m_CapZahyoRight
            m_CapZahyoBottom(i) = g_frmWindowSearch.m_CapZahyoBottom
        End If
        Me.Show()
    End Sub

    ''' <summary>
    ''' Loads the preset whose FavoriteId equals the combo's text into the title boxes and the
    ''' capture arrays. Single quotes are doubled so the name fits inside the quoted filter
    ''' expression: for a name it's, the filter becomes FavoriteId='it''s'.
    ''' </summary>
    Private Sub SetDetailItem()
        Dim foundRows As DataRow() = g_config.Tables("Favorite").Select(String.Format("FavoriteId='{0}'", _
                                                                            Me.cboFavorite.Text.Replace("'", "''")))

        ' If the text matches no row, or more than one, the method returns and the controls and
        ' arrays keep their previous contents.
        If foundRows.Length <> 1 Then
            Exit Sub
        End If
        Dim favoriteRow As DataRow = foundRows(0)

        '描画設定
        Me.txtName.Text = favoriteRow("FavoriteId").ToString

        Me.txtTitlePTN0.Text = favoriteRow("PTN0_TITLE").ToString
        Me.txtTitlePTN1.Text = favoriteRow("PTN1_TITLE").ToString
        Me.txtTitlePTN2.Text = favoriteRow("PTN2_TITLE").ToString
        Me.txtTitlePTN3.Text = favoriteRow("PTN3_TITLE").ToString
        Me.txtTitlePTN4.Text = favoriteRow("PTN4_TITLE").ToString
        Me.txtTitlePTN5.Text = favoriteRow("PTN5_TITLE").ToString

        Me.txtTitlePTN0.Font = g_window.GetFont(favoriteRow, 0)
        Me.txtTitlePTN1.Font = g_window.GetFont(favoriteRow, 1)
        Me.txtTitlePTN2.Font = g_window.GetFont(favoriteRow, 2)
        Me.txtTitlePTN3.Font = g_window.GetFont(favoriteRow, 3)
        Me.txtTitlePTN4.Font = g_window.GetFont(favoriteRow, 4)
        Me.txtTitlePTN5.Font = g_window.GetFont(favoriteRow, 5)

        ' Colors are stored as ARGB integers written by ToArgb in btnSave_Click, and FromArgb
        ' turns each back into the same color, alpha included.
        Me.txtTitlePTN0.BackColor = Color.FromArgb(CInt(favoriteRow("PTN0_BACK_COLOR")))
        Me.txtTitlePTN1.BackColor = Color.FromArgb(CInt(favoriteRow("PTN1_BACK_COLOR")))
        Me.txtTitlePTN2.BackColor = Color.FromArgb(CInt(favoriteRow("PTN2_BACK_COLOR")))
        Me.txtTitlePTN3.BackColor = Color.FromArgb(CInt(favoriteRow("PTN3_BACK_COLOR")))
        Me.txtTitlePTN4.BackColor = Color.FromArgb(CInt(favoriteRow("PTN4_BACK_COLOR")))
        Me.txtTitlePTN5.BackColor = Color.FromArgb(CInt(favoriteRow("PTN5_BACK_COLOR")))

        Me.txtTitlePTN0.ForeColor = Color.FromArgb(CInt(favoriteRow("PTN0_FORE_COLOR")))
        Me.txtTitlePTN1.ForeColor = Color.FromArgb(CInt(favoriteRow("PTN1_FORE_COLOR")))
        Me.txtTitlePTN2.ForeColor = Color.FromArgb(CInt(favoriteRow("PTN2_FORE_COLOR")))
        Me.txtTitlePTN3.ForeColor = Color.FromArgb(CInt(favoriteRow("PTN3_FORE_COLOR")))
        Me.txtTitlePTN4.ForeColor = Color.FromArgb(CInt(favoriteRow("PTN4_FORE_COLOR")))
        Me.txtTitlePTN5.ForeColor = Color.FromArgb(CInt(favoriteRow("PTN5_FORE_COLOR")))

        'キャプチャ範囲
        For i As Integer = 0 To 5
            ' Column names are built from the pattern number, so for i = 3 this reads
            ' PTN3_TREE_LEVEL. Every one of these columns must exist for all six patterns, and the
            ' numeric ones are converted implicitly to the array element types, so they need
            ' non-null values.
            m_TreeLevel(i) = favoriteRow(String.Format("PTN{0}_TREE_LEVEL", i))
            m_Filter(i) = favoriteRow(String.Format("PTN{0}_FILTER", i)).ToString
            m_Filter_sq1(i) = favoriteRow(String.Format("PTN{0}_FILTER_SQ1", i)).ToString
            m_Filter_sq2(i) = favoriteRow(String.Format("PTN{0}_FILTER_SQ2", i)).ToString
            m_Filter_sq3(i) = favoriteRow(String.Format("PTN{0}_FILTER_SQ3", i)).ToString
            m_Filter_ex1(i) = favoriteRow(String.Format("PTN{0}_FILTER_EX1", i)).ToString
            m_Filter_ex2(i) = favoriteRow(String.Format("PTN{0}_FILTER_EX2", i)).ToString
            ' Lower-casing before comparing with "true" accepts True, TRUE or true; any other
            ' text, including an empty value, reads as False.
            m_Enable_ex1(i) = (favoriteRow(String.Format("PTN{0}_ENABLE_EX1", i)).ToString.ToLower = "true")
            m_Enable_ex2(i) = (favoriteRow(String.Format("PTN{0}_ENABLE_EX2", i)).ToString.ToLower = "true")
            m_OrderEx1(i) = favoriteRow(String.Format("PTN{0}_ORDER_EX1", i))
            m_OrderEx2(i) = favoriteRow(String.Format("PTN{0}_ORDER_EX2", i))
            m_UnitHeightEx1(i) = favoriteRow(String.Format("PTN{0}_UNIT_HEIGHT_EX1", i))
            m_UnitHeightEx2(i) = favoriteRow(String.Format("PTN{0}_UNIT_HEIGHT_EX2", i))
            m_MaxHeightEx1(i) = favoriteRow(String.Format("PTN{0}_MAX_HEIGHT_EX1", i))
            m_MaxHeightEx2(i) = favoriteRow(String.Format("PTN{0}_MAX_HEIGHT_EX2", i))
            m_BarHeightEx1(i) = favoriteRow(String.Format("PTN{0}_BAR_HEIGHT_EX1", i))
            m_BarHeightEx2(i) = favoriteRow(String.Format("PTN{0}_BAR_HEIGHT_EX2", i))
            m_CompModeHeightEx1(i) = favoriteRow(String.Format("PTN{0}_COMP_MODE_HEIGHT_EX1", i))
            m_CompModeHeightEx2(i) = favoriteRow(String.Format("PTN{0}_COMP_MODE_HEIGHT_EX2", i))
            m_CompRateHeightEx1(i) = favoriteRow(String.Format("PTN{0}_COMP_RATE_HEIGHT_EX1", i))
            m_CompRateHeightEx2(i) = favoriteRow(String.Format("PTN{0}_COMP_RATE_HEIGHT_EX2", i))
            m_UnitWidthEx1(i) = favoriteRow(String.Format("PTN{0}_UNIT_WIDTH_EX1", i))
            m_UnitWidthEx2(i) = favoriteRow(String.Format("PTN{0}_UNIT_WIDTH_EX2", i))
            m_MaxWidthEx1(i) = favoriteRow(String.Format("PTN{0}_MAX_WIDTH_EX1", i))
            m_MaxWidthEx2(i) = favoriteRow(String.Format("PTN{0}_MAX_WIDTH_EX2", i))
            m_BarWidthEx1(i) = favoriteRow(String.Format("PTN{0}_BAR_WIDTH_EX1", i))
            m_BarWidthEx2(i) = favoriteRow(String.Format("PTN{0}_BAR_WIDTH_EX2", i))
            m_CompModeWidthEx1(i) = favoriteRow(String.Format("PTN{0}_COMP_MODE_WIDTH_EX1", i))
            m_CompModeWidthEx2(i) = favoriteRow(String.Format("PTN{0}_COMP_MODE_WIDTH_EX2", i))
            m_CompRateWidthEx1(i) = favoriteRow(String.Format("PTN{0}_COMP_RATE_WIDTH_EX1", i))
            m_CompRateWidthEx2(i) = favoriteRow(String.Format("PTN{0}_COMP_RATE_WIDTH_EX2", i))
            m_EndColorEx1(i) = favoriteRow(String.Format("PTN{0}_END_COLOR_EX1", i))
            m_EndColorEx2(i) = favoriteRow(String.Format("PTN{0}_END_COLOR_EX2", i))
            m_DistanceEx1(i) = favoriteRow(String.Format("PTN{0}_DISTANCE_EX1", i))
            m_DistanceEx2(i) = favoriteRow(String.Format("PTN{0}_DISTANCE_EX2", i))
            m_CapZahyoMode(i) = favoriteRow(String.Format("PTN{0}_CAP_ZAHYO_MODE", i))
            m_CapZahyoLeft(i) = favoriteRow(String.Format("PTN{0}_CAP_ZAHYO_LEFT", i))
            m_CapZahyoTop(i) = favoriteRow(String.Format("PTN{0}_CAP_ZAHYO_TOP", i))
            m_CapZahyoRight(i) = favoriteRow(String.Format("PTN{0}_CAP_ZAHYO_RIGHT", i))
            m_CapZahyoBottom(i) = favoriteRow(String.Format("PTN{0}_CAP_ZAHYO_BOTTOM", i))
        Next
    End Sub

    ''' <summary>
    ''' Binds the preset list and loads the saved selection; through the ActiveBefore flag it runs
    ''' once per showing.
    ''' </summary>
    Public Sub ActivateBefore()
        ' The list is a DataView ordered by SORT_NO over current rows only, so deleted rows drop
        ' out and the order follows the renumbering in btnDel_Click and the MAX+1 rule in
        ' btnSave_Click.
        Me.cboFavorite.DataSource = New DataView( _
            g_config.Tables("Favorite"), _
            String.Empty, "SORT_NO ASC", DataViewRowState.CurrentRows)
        ' FavoriteId is both the shown text and the value, which is why cboFavorite.Text is used
        ' throughout to find rows.
        Me.cboFavorite.DisplayMember = "FavoriteId"
        Me.cboFavorite.ValueMember = "FavoriteId"
        ' Selects the preset saved by the Closing handler and loads it, since SelectedIndexChanged
        ' is not raised when the selection stays on the first item. If that name no longer exists,
        ' no preset is selected.
        Me.cboFavorite.Text = g_config.Tables("Startup").Rows(0)("FavoriteId").ToString
        Me.SetDetailItem()

        ' Starts in browse mode with lblAdd hidden, since lblAdd's visibility is what
        ' btnSave_Click reads to choose between adding and updating.
        Me.ModeChange(False)

        lblAdd.Visible = False

        ' Pulls the form back inside the working area of its screen when its left or top edge lies
        ' outside; for a working area starting at 0, a Left of -40 becomes 0. The right and bottom
        ' edges aren't checked.
        If Me.Left < Screen.GetWorkingArea(Me).Left Then
            Me.Left = Screen.GetWorkingArea(Me).Left
        End If
        If Me.Top < Screen.GetWorkingArea(Me).Top Then
            Me.Top = Screen.GetWorkingArea(Me).Top
        End If
    End Sub

    ''' <summary>
    ''' Runs ActivateBefore only on the first activation after ActiveBefore is set, then clears the
    ''' flag so that returning from dialogs neither rebinds nor reloads.
    ''' </summary>
    Private Sub frmFavorite_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If ActiveBefore Then
            ActivateBefore()
            ActiveBefore = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the selected preset name and the form position in the first Startup row, which must
    ''' exist; ActivateBefore reads the name back on the next showing.
    ''' </summary>
    Private Sub frmFavorite_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        g_config.Tables("Startup").Rows(0)("FavoriteId") = Me.cboFavorite.Text
        g_config.Tables("Startup").Rows(0)("frmFavorite.Left") = Me.Left
        g_config.Tables("Startup").Rows(0)("frmFavorite.Top") = Me.Top
    End Sub

    ''' <summary>
    ''' Edits the selected preset in place; lblAdd stays hidden, so Save updates that row instead of
    ''' adding one.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ModeChange(True)
    End Sub

    ''' <summary>
    ''' Starts a new preset. Yes resets every title box and capture setting to built-in defaults,
    ''' while No keeps the values on screen as a template. Both paths enter edit mode and show
    ''' lblAdd, which makes Save create a row; with No, the name box still holds the current
    ''' preset's name, so Save rejects it as a duplicate until it is changed.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim result As DialogResult = MessageBox.Show("画面の内容を初期化してから登録しますか？", _
                                        "お気に入りの追加", _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question)
        If result = DialogResult.Yes Then
            '描画設定
            Me.txtName.Text = String.Empty

            Me.txtTitlePTN0.Text = String.Empty
            Me.txtTitlePTN1.Text = String.Empty
            Me.txtTitlePTN2.Text = String.Empty
            Me.txtTitlePTN3.Text = String.Empty
            Me.txtTitlePTN4.Text = String.Empty
            Me.txtTitlePTN5.Text = String.Empty

            ' Title fonts are reset to whatever font txtName uses.
            Me.txtTitlePTN0.Font = Me.txtName.Font
            Me.txtTitlePTN1.Font = Me.txtName.Font
            Me.txtTitlePTN2.Font = Me.txtName.Font
            Me.txtTitlePTN3.Font = Me.txtName.Font
            Me.txtTitlePTN4.Font = Me.txtName.Font
            Me.txtTitlePTN5.Font = Me.txtName.Font

            Me.txtTitlePTN0.BackColor = Color.White
            Me.txtTitlePTN1.BackColor = Color.White
            Me.txtTitlePTN2.BackColor = Color.White
            Me.txtTitlePTN3.BackColor = Color.White
            Me.txtTitlePTN4.BackColor = Color.White
            Me.txtTitlePTN5.BackColor = Color.White

            Me.txtTitlePTN0.ForeColor = Color.Black
            Me.txtTitlePTN1.ForeColor = Color.Black
            Me.txtTitlePTN2.ForeColor = Color.Black
            Me.txtTitlePTN3.ForeColor = Color.Black
            Me.txtTitlePTN4.ForeColor = Color.Black
            Me.txtTitlePTN5.ForeColor = Color.Black

            'キャプチャ範囲
            For i As Integer = 0 To 5
                ' Defaults for each of the six patterns: zero or empty for the tree level,
                ' filters, order and coordinates, both extra options disabled, and fixed starting
                ' sizes, rates and distances. The end color is the system control color, held as
                ' ARGB like the other colors.
                m_TreeLevel(i) = 0
                m_Filter(i) = String.Empty
                m_Filter_sq1(i) = String.Empty
                m_Filter_sq2(i) = String.Empty
                m_Filter_sq3(i) = String.Empty
                m_Filter_ex1(i) = String.Empty
                m_Filter_ex2(i) = String.Empty
                m_Enable_ex1(i) = False
                m_Enable_ex2(i) = False
                m_OrderEx1(i) = 0
                m_OrderEx2(i) = 0
                m_UnitHeightEx1(i) = 500
                m_UnitHeightEx2(i) = 500
                m_MaxHeightEx1(i) = 5000
                m_MaxHeightEx2(i) = 5000
                m_BarHeightEx1(i) = 20
                m_BarHeightEx2(i) = 20
                m_CompModeHeightEx1(i) = 0
                m_CompModeHeightEx2(i) = 0
                m_CompRateHeightEx1(i) = 97.5D
                m_CompRateHeightEx2(i) = 97.5D
                m_UnitWidthEx1(i) = 500
                m_UnitWidthEx2(i) = 500
                m_MaxWidthEx1(i) = 2000
                m_MaxWidthEx2(i) = 2000
                m_BarWidthEx1(i) = 20
                m_BarWidthEx2(i) = 20
                m_CompModeWidthEx1(i) = 0
                m_CompModeWidthEx2(i) = 0
                m_CompRateWidthEx1(i) = 97.5D
                m_CompRateWidthEx2(i) = 97.5D
                m_EndColorEx1(i) = SystemColors.Control.ToArgb
                m_EndColorEx2(i) = SystemColors.Control.ToArgb
                m_DistanceEx1(i) = 60
                m_DistanceEx2(i) = 60
                m_CapZahyoMode(i) = 0
                m_CapZahyoLeft(i) = 0
                m_CapZahyoTop(i) = 0
                m_CapZahyoRight(i) = 0
                m_CapZahyoBottom(i) = 0
            Next
        End If

        ModeChange(True)

        ' Marks the pending save as an addition; btnSave_Click, btnCancel_Click and ActivateBefore
        ' hide it again.
        lblAdd.Visible = True
    End Sub

    ''' <summary>
    ''' Deletes the selected preset only after three checks: at least one other preset must exist,
    ''' no InputDevice row may name it in ActionFavorite, and the user must confirm.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        'お気に入りが１個の場合はエラー
        If g_config.Tables("Favorite").Select().Length <= 1 Then
            MessageBox.Show("最後のお気に入りは削除できません。", "お気に入りの削除", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
            MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        '入力デバイスとの関連があればエラー
        Dim FavoriteIsRelated As Boolean = False
        Dim foundRows As DataRow() = Nothing
        ' The selected row's FavoriteId is compared with each device's ActionFavorite text; one
        ' match is enough to block deletion, and the rest of the loop changes nothing further.
        For Each row_InputDevice As DataRow In g_config.Tables("InputDevice").Rows
            If row_InputDevice("ActionFavorite").ToString.Equals( _
                    CType(Me.cboFavorite.SelectedItem, DataRowView)("FavoriteId")) Then
                FavoriteIsRelated = True
            End If
        Next
        If FavoriteIsRelated Then
            MessageBox.Show("入力デバイスに関連付けされているため、削除できません。先に関連付けを解除して下さい。", "お気に入りの削除", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                            MessageBoxDefaultButton.Button1)
        Else
            '問題なければ削除して良いか念のため確認
            Dim result As DialogResult = MessageBox.Show(String.Format("お気に入り""{0}""を削除します。よろしいですか？", Me.txtName.Text), _
                                            "お気に入りの削除", _
                                            MessageBoxButtons.OKCancel, _
                                            MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button2)
            ' The confirmation defaults to Cancel (Button2), so the row is removed only when the
            ' user actively chooses OK.
            If result <> Windows.Forms.DialogResult.Cancel Then
                '削除してソートNOを再採番
                CType(Me.cboFavorite.SelectedItem, DataRowView).Row.Delete()

                ' Remaining rows are renumbered 1 to n in their current order to keep SORT_NO free
                ' of gaps: after deleting SORT_NO 3 from 1, 2, 3, 4, the rows 1, 2, 4 become 1, 2,
                ' 3.
                foundRows = g_config.Tables("Favorite").Select(String.Empty, "SORT_NO ASC")
                For i As Integer = 0 To foundRows.Length - 1
                    foundRows(i)("SORT_NO") = (i + 1)
                Next
                ' The first preset in the new order becomes the selection.
                Me.cboFavorite.Text = foundRows(0)("FavoriteId").ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the name and titles, picks the target row, updates linked InputDevice rows when
    ''' editing, writes every control and array value into the row, adds the row when lblAdd is
    ''' visible, and calls EncryptXml. Each validation failure exits before the combo's handler is
    ''' detached or any row is changed, leaving the form in edit mode.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' An empty name is caught first, and focus goes back to the name box.
        If Me.txtName.Text.Length = 0 Then
            MessageBox.Show("「お気に入り名」を入力して下さい。", "お気に入り名の入力", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtName.Focus()
            Exit Sub
        End If
        ' CheckInvalidText is applied with "File" to the name and to each of the six titles; the
        ' first one that returns False stops the save.
        If CheckInvalidText(Me.txtName, "お気に入り名", "File") = False Then Exit Sub
        If CheckInvalidText(Me.txtTitlePTN0, "タイトル0", "File") = False Then Exit Sub
        If CheckInvalidText(Me.txtTitlePTN1, "タイトル1", "File") = False Then Exit Sub
        If CheckInvalidText(Me.txtTitlePTN2, "タイトル2", "File") = False Then Exit Sub
        If CheckInvalidText(Me.txtTitlePTN3, "タイトル3", "File") = False Then Exit Sub
        If CheckInvalidText(Me.txtTitlePTN4, "タイトル4", "File") = False Then Exit Sub
        If CheckInvalidText(Me.txtTitlePTN5, "タイトル5", "File") = False Then Exit Sub

        Dim tgtRow As DataRow
        ' In add mode the name must be new. NewRow creates a detached row that joins the table
        ' only at the end, after its SORT_NO is set.
        If Me.lblAdd.Visible = True Then
            '追加の場合、お気に入り名の重複チェック、行の作成
            Dim foundRows As DataRow() = g_config.Tables("Favorite").Select( _
                    String.Format("FavoriteId='{0}'", Me.txtName.Text.Replace("'", "''")))
            If foundRows.Length > 0 Then
                MessageBox.Show("「お気に入り名」が重複します。別の名前を指定して下さい。", "お気に入りの追加", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtName.Focus()
                Exit Sub
            Else
                tgtRow = g_config.Tables("Favorite").NewRow
            End If
        Else
            ' When editing, the duplicate check is needed only if the name differs from the
            ' selected preset's, because an unchanged name would match its own row.
            If Me.cboFavorite.Text <> Me.txtName.Text Then
                '名前が変わったら重複チェック
                Dim foundRows As DataRow() = g_config.Tables("Favorite").Select( _
                        String.Format("FavoriteId='{0}'", Me.txtName.Text.Replace("'", "''")))
                If foundRows.Length > 0 Then
                    MessageBox.Show("「お気に入り名」は既に存在しています。別の名前を指定して下さい。", "お気に入り名の変更", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.txtName.Focus()
                    Exit Sub
                Else
                    tgtRow = CType(Me.cboFavorite.SelectedItem, DataRowView).Row
                End If
            Else
                tgtRow = CType(Me.cboFavorite.SelectedItem, DataRowView).Row
            End If
        End If

        ' Detached until the end: renaming the row, adding a row and assigning cboFavorite.Text
        ' below can change the combo's selection, and the handler would then run SetDetailItem and
        ' overwrite the controls and arrays with row data while they are still being written.
        RemoveHandler cboFavorite.SelectedIndexChanged, AddressOf cboFavorite_SelectedIndexChanged

        ' Runs only when editing, and before FavoriteId is overwritten below, because devices are
        ' matched against the row's old name; a new row has no linked devices.
        If Me.lblAdd.Visible = False Then
            '入力デバイスのファボリット表示名が変わっていたら新名称に更新する
            For Each row_InputDevice As DataRow In g_config.Tables("InputDevice").Rows
                If row_InputDevice("ActionFavorite").ToString.Equals( _
                        tgtRow("FavoriteId")) Then
                    row_InputDevice("ActionFavorite") = Me.txtName.Text

                    ' ActionButton starts with a four-character pattern tag, so BTN2:Old becomes
                    ' BTN2: followed by the current text of txtTitlePTN2. Tags other than BTN0 to
                    ' BTN5 are left alone, and a value shorter than four characters makes
                    ' Substring throw.
                    Select Case row_InputDevice("ActionButton").ToString.Substring(0, 4)
                        Case "BTN0"
                            row_InputDevice("ActionButton") = "BTN0:" & Me.txtTitlePTN0.Text
                        Case "BTN1"
                            row_InputDevice("ActionButton") = "BTN1:" & Me.txtTitlePTN1.Text
                        Case "BTN2"
                            row_InputDevice("ActionButton") = "BTN2:" & Me.txtTitlePTN2.Text
                        Case "BTN3"
                            row_InputDevice("ActionButton") = "BTN3:" & Me.txtTitlePTN3.Text
                        Case "BTN4"
                            row_InputDevice("ActionButton") = "BTN4:" & Me.txtTitlePTN4.Text
                        Case "BTN5"
                            row_InputDevice("ActionButton") = "BTN5:" & Me.txtTitlePTN5.Text
                    End Select
                End If
            Next
        End If

        '描画設定
        tgtRow("FavoriteId") = Me.txtName.Text

        tgtRow("PTN0_TITLE") = Me.txtTitlePTN0.Text
        tgtRow("PTN1_TITLE") = Me.txtTitlePTN1.Text
        tgtRow("PTN2_TITLE") = Me.txtTitlePTN2.Text
        tgtRow("PTN3_TITLE") = Me.txtTitlePTN3.Text
        tgtRow("PTN4_TITLE") = Me.txtTitlePTN4.Text
        tgtRow("PTN5_TITLE") = Me.txtTitlePTN5.Text

        ' Font name, size and style are stored in separate columns for each pattern.
        tgtRow("PTN0_FONT_NAME") = Me.txtTitlePTN0.Font.Name
        tgtRow("PTN1_FONT_NAME") = Me.txtTitlePTN1.Font.Name
        tgtRow("PTN2_FONT_NAME") = Me.txtTitlePTN2.Font.Name
        tgtRow("PTN3_FONT_NAME") = Me.txtTitlePTN3.Font.Name
        tgtRow("PTN4_FONT_NAME") = Me.txtTitlePTN4.Font.Name
        tgtRow("PTN5_FONT_NAME") = Me.txtTitlePTN5.Font.Name

        tgtRow("PTN0_FONT_SIZE") = Me.txtTitlePTN0.Font.Size
        tgtRow("PTN1_FONT_SIZE") = Me.txtTitlePTN1.Font.Size
        tgtRow("PTN2_FONT_SIZE") = Me.txtTitlePTN2.Font.Size
        tgtRow("PTN3_FONT_SIZE") = Me.txtTitlePTN3.Font.Size
        tgtRow("PTN4_FONT_SIZE") = Me.txtTitlePTN4.Font.Size
        tgtRow("PTN5_FONT_SIZE") = Me.txtTitlePTN5.Font.Size

        ' Stored as the FontStyle's names (for example "Bold, Italic"), which SetDetailItem reads
        ' back through g_window.GetFont.
        tgtRow("PTN0_FONT_STYLE") = Me.txtTitlePTN0.Font.Style
        tgtRow("PTN1_FONT_STYLE") = Me.txtTitlePTN1.Font.Style
        tgtRow("PTN2_FONT_STYLE") = Me.txtTitlePTN2.Font.Style
        tgtRow("PTN3_FONT_STYLE") = Me.txtTitlePTN3.Font.Style
        tgtRow("PTN4_FONT_STYLE") = Me.txtTitlePTN4.Font.Style
        tgtRow("PTN5_FONT_STYLE") = Me.txtTitlePTN5.Font.Style

        ' Colors go in as ARGB integers, the form SetDetailItem reads back with Color.FromArgb.
        tgtRow("PTN0_FORE_COLOR") = Me.txtTitlePTN0.ForeColor.ToArgb
        tgtRow("PTN1_FORE_COLOR") = Me.txtTitlePTN1.ForeColor.ToArgb
        tgtRow("PTN2_FORE_COLOR") = Me.txtTitlePTN2.ForeColor.ToArgb
        tgtRow("PTN3_FORE_COLOR") = Me.txtTitlePTN3.ForeColor.ToArgb
        tgtRow("PTN4_FORE_COLOR") = Me.txtTitlePTN4.ForeColor.ToArgb
        tgtRow("PTN5_FORE_COLOR") = Me.txtTitlePTN5.ForeColor.ToArgb

        tgtRow("PTN0_BACK_COLOR") = Me.txtTitlePTN0.BackColor.ToArgb
        tgtRow("PTN1_BACK_COLOR") = Me.txtTitlePTN1.BackColor.ToArgb
        tgtRow("PTN2_BACK_COLOR") = Me.txtTitlePTN2.BackColor.ToArgb
        tgtRow("PTN3_BACK_COLOR") = Me.txtTitlePTN3.BackColor.ToArgb
        tgtRow("PTN4_BACK_COLOR") = Me.txtTitlePTN4.BackColor.ToArgb
        tgtRow("PTN5_BACK_COLOR") = Me.txtTitlePTN5.BackColor.ToArgb

        'キャプチャ範囲
        For i As Integer = 0 To 5
            ' Writes the capture settings under the same PTNn column names SetDetailItem reads, so
            ' the two loops must be kept in step when a setting is added.
            tgtRow(String.Format("PTN{0}_TREE_LEVEL", i)) = m_TreeLevel(i)
            tgtRow(String.Format("PTN{0}_FILTER", i)) = m_Filter(i)
            tgtRow(String.Format("PTN{0}_FILTER_SQ1", i)) = m_Filter_sq1(i)
            tgtRow(String.Format("PTN{0}_FILTER_SQ2", i)) = m_Filter_sq2(i)
            tgtRow(String.Format("PTN{0}_FILTER_SQ3", i)) = m_Filter_sq3(i)
            tgtRow(String.Format("PTN{0}_FILTER_EX1", i)) = m_Filter_ex1(i)
            tgtRow(String.Format("PTN{0}_FILTER_EX2", i)) = m_Filter_ex2(i)
            ' Booleans are written as their text, True or False, which the case-insensitive
            ' comparison in SetDetailItem reads back.
            tgtRow(String.Format("PTN{0}_ENABLE_EX1", i)) = m_Enable_ex1(i).ToString
            tgtRow(String.Format("PTN{0}_ENABLE_EX2", i)) = m_Enable_ex2(i).ToString
            tgtRow(String.Format("PTN{0}_ORDER_EX1", i)) = m_OrderEx1(i)
            tgtRow(String.Format("PTN{0}_ORDER_EX2", i)) = m_OrderEx2(i)
            tgtRow(String.Format("PTN{0}_UNIT_HEIGHT_EX1", i)) = m_UnitHeightEx1(i)
            tgtRow(String.Format("PTN{0}_UNIT_HEIGHT_EX2", i)) = m_UnitHeightEx2(i)
            tgtRow(String.Format("PTN{0}_MAX_HEIGHT_EX1", i)) = m_MaxHeightEx1(i)
            tgtRow(String.Format("PTN{0}_MAX_HEIGHT_EX2", i)) = m_MaxHeightEx2(i)
            tgtRow(String.Format("PTN{0}_BAR_HEIGHT_EX1", i)) = m_BarHeightEx1(i)
            tgtRow(String.Format("PTN{0}_BAR_HEIGHT_EX2", i)) = m_BarHeightEx2(i)
            tgtRow(String.Format("PTN{0}_COMP_MODE_HEIGHT_EX1", i)) = m_CompModeHeightEx1(i)
            tgtRow(String.Format("PTN{0}_COMP_MODE_HEIGHT_EX2", i)) = m_CompModeHeightEx2(i)
            tgtRow(String.Format("PTN{0}_COMP_RATE_HEIGHT_EX1", i)) = m_CompRateHeightEx1(i)
            tgtRow(String.Format("PTN{0}_COMP_RATE_HEIGHT_EX2", i)) = m_CompRateHeightEx2(i)
            tgtRow(String.Format("PTN{0}_UNIT_WIDTH_EX1", i)) = m_UnitWidthEx1(i)
            tgtRow(String.Format("PTN{0}_UNIT_WIDTH_EX2", i)) = m_UnitWidthEx2(i)
            tgtRow(String.Format("PTN{0}_MAX_WIDTH_EX1", i)) = m_MaxWidthEx1(i)
            tgtRow(String.Format("PTN{0}_MAX_WIDTH_EX2", i)) = m_MaxWidthEx2(i)
            tgtRow(String.Format("PTN{0}_BAR_WIDTH_EX1", i)) = m_BarWidthEx1(i)
            tgtRow(String.Format("PTN{0}_BAR_WIDTH_EX2", i)) = m_BarWidthEx2(i)
            tgtRow(String.Format("PTN{0}_COMP_MODE_WIDTH_EX1", i)) = m_CompModeWidthEx1(i)
            tgtRow(String.Format("PTN{0}_COMP_MODE_WIDTH_EX2", i)) = m_CompModeWidthEx2(i)
            tgtRow(String.Format("PTN{0}_COMP_RATE_WIDTH_EX1", i)) = m_CompRateWidthEx1(i)
            tgtRow(String.Format("PTN{0}_COMP_RATE_WIDTH_EX2", i)) = m_CompRateWidthEx2(i)
            tgtRow(String.Format("PTN{0}_END_COLOR_EX1", i)) = m_EndColorEx1(i)
            tgtRow(String.Format("PTN{0}_END_COLOR_EX2", i)) = m_EndColorEx2(i)
            tgtRow(String.Format("PTN{0}_DISTANCE_EX1", i)) = m_DistanceEx1(i)
            tgtRow(String.Format("PTN{0}_DISTANCE_EX2", i)) = m_DistanceEx2(i)
            tgtRow(String.Format("PTN{0}_CAP_ZAHYO_MODE", i)) = m_CapZahyoMode(i)
            tgtRow(String.Format("PTN{0}_CAP_ZAHYO_LEFT", i)) = m_CapZahyoLeft(i)
            tgtRow(String.Format("PTN{0}_CAP_ZAHYO_TOP", i)) = m_CapZahyoTop(i)
            tgtRow(String.Format("PTN{0}_CAP_ZAHYO_RIGHT", i)) = m_CapZahyoRight(i)
            tgtRow(String.Format("PTN{0}_CAP_ZAHYO_BOTTOM", i)) = m_CapZahyoBottom(i)
        Next

        If Me.lblAdd.Visible = True Then
            'SORT_NOを最大に設定し、行追加する
            tgtRow("SORT_NO") = CInt(g_config.Tables("Favorite").Compute("MAX(SORT_NO)", String.Empty)) + 1
            ' Only an added row needs Rows.Add; an edited row already belongs to the table.
            g_config.Tables("Favorite").Rows.Add(tgtRow)
        End If

        ' EncryptXml is called only after every row change, including the add, is in place.
        EncryptXml()

        ' Selects the saved preset by its possibly new name while the handler is still detached,
        ' so the controls keep the values just saved instead of being reloaded.
        Me.cboFavorite.Text = Me.txtName.Text

        Me.ModeChange(False)
        Me.lblAdd.Visible = False

        ' Reattached last, after edit mode is left, so changing the selection reloads the details
        ' again.
        AddHandler cboFavorite.SelectedIndexChanged, AddressOf cboFavorite_SelectedIndexChanged

        cboFavorite.Focus()
    End Sub

    ''' <summary>
    ''' Leaves edit mode and discards unsaved changes by reloading the selected preset into the
    ''' controls and arrays; after an Add, the preset that was selected before Add is the one
    ''' reloaded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.ModeChange(False)
        Me.SetDetailItem()
        Me.lblAdd.Visible = False
        cboFavorite.Focus()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing the form raises the Closing handler, which stores the selection and position.
        Me.Close()
    End Sub

    Private Sub btnForeColorPTNx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForeColorPTN0.Click, _
                                                                                        btnForeColorPTN1.Click, _
                                                                                        btnForeColorPTN2.Click, _
                                                                                        btnForeColorPTN3.Click, _
                                                                                        btnForeColorPTN4.Click, _
                                                                                        btnForeColorPTN5.Click
        ' Shared by the six foreground-color buttons; the sender's Name picks the title box of the
        ' same pattern, so a button whose Name matches none of these strings does nothing.
        Dim ctrl As Button = DirectCast(sender, Button)
        Select Case ctrl.Name
            Case "btnForeColorPTN0"
                OpenColorDialog(txtTitlePTN0, "ForeColor")
            Case "btnForeColorPTN1"
                OpenColorDialog(txtTitlePTN1, "ForeColor")
            Case "btnForeColorPTN2"
                OpenColorDialog(txtTitlePTN2, "ForeColor")
            Case "btnForeColorPTN3"
                OpenColorDialog(txtTitlePTN3, "ForeColor")
            Case "btnForeColorPTN4"
                OpenColorDialog(txtTitlePTN4, "ForeColor")
            Case "btnForeColorPTN5"
                OpenColorDialog(txtTitlePTN5, "ForeColor")
        End Select
    End Sub

    Private Sub btnBackColorPTNx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackColorPTN0.Click, _
                                                                                            btnBackColorPTN1.Click, _
                                                                                            btnBackColorPTN2.Click, _
                                                                                            btnBackColorPTN3.Click, _
                                                                                            btnBackColorPTN4.Click, _
                                                                                            btnBackColorPTN5.Click
        ' Same dispatch by button Name as the foreground handler, but for the background color.
        Dim ctrl As Button = DirectCast(sender, Button)
        Select Case ctrl.Name
            Case "btnBackColorPTN0"
                OpenColorDialog(txtTitlePTN0, "BackColor")
            Case "btnBackColorPTN1"
                OpenColorDialog(txtTitlePTN1, "BackColor")
            Case "btnBackColorPTN2"
                OpenColorDialog(txtTitlePTN2, "BackColor")
            Case "btnBackColorPTN3"
                OpenColorDialog(txtTitlePTN3, "BackColor")
            Case "btnBackColorPTN4"
                OpenColorDialog(txtTitlePTN4, "BackColor")
            Case "btnBackColorPTN5"
                OpenColorDialog(txtTitlePTN5, "BackColor")
        End Select
    End Sub

    Private Sub btnFontPTNx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFontPTN0.Click, _
                                                                                btnFontPTN1.Click, _
                                                                                btnFontPTN2.Click, _
                                                                                btnFontPTN3.Click, _
                                                                                btnFontPTN4.Click, _
                                                                                btnFontPTN5.Click
        ' Dispatches by button Name to the font dialog for the title box of the same pattern.
        Dim ctrl As Button = DirectCast(sender, Button)
        Select Case ctrl.Name
            Case "btnFontPTN0"
                OpenFontDialog(txtTitlePTN0)
            Case "btnFontPTN1"
                OpenFontDialog(txtTitlePTN1)
            Case "btnFontPTN2"
                OpenFontDialog(txtTitlePTN2)
            Case "btnFontPTN3"
                OpenFontDialog(txtTitlePTN3)
            Case "btnFontPTN4"
                OpenFontDialog(txtTitlePTN4)
            Case "btnFontPTN5"
                OpenFontDialog(txtTitlePTN5)
        End Select
    End Sub

    Private Sub btnWindowSearchPTNx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWindowSearchPTN0.Click, _
                                                                                             btnWindowSearchPTN1.Click, _
                                                                                             btnWindowSearchPTN2.Click, _
                                                                                             btnWindowSearchPTN3.Click, _
                                                                                             btnWindowSearchPTN4.Click, _
                                                                                             btnWindowSearchPTN5.Click

        ' Maps each window-search button to its pattern index, which selects the slot in every
        ' capture array that OpenWindowSearch hands over.
        Dim ctrl As Button = DirectCast(sender, Button)
        Select Case ctrl.Name
            Case "btnWindowSearchPTN0"
                OpenWindowSearch(0)
            Case "btnWindowSearchPTN1"
                OpenWindowSearch(1)
            Case "btnWindowSearchPTN2"
                OpenWindowSearch(2)
            Case "btnWindowSearchPTN3"
                OpenWindowSearch(3)
            Case "btnWindowSearchPTN4"
                OpenWindowSearch(4)
            Case "btnWindowSearchPTN5"
                OpenWindowSearch(5)
        End Select
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        OpenHelp("index_frm_favorite.html")
    End Sub


    ''' <summary>
    ''' Reloads the details whenever the selection changes; btnSave_Click detaches this handler for
    ''' the duration of a save.
    ''' </summary>
    Private Sub cboFavorite_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFavorite.SelectedIndexChanged
        Me.SetDetailItem()
    End Sub
End Class
