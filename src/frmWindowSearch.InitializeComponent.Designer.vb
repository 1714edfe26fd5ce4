Partial Class frmWindowSearch
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWindowSearch))
        Me.lvWindow = New System.Windows.Forms.ListView
        Me.stbDetail = New System.Windows.Forms.StatusBar
        Me.sbpAllCount = New System.Windows.Forms.StatusBarPanel
        Me.sbpCapCount = New System.Windows.Forms.StatusBarPanel
        Me.sbpStrCount = New System.Windows.Forms.StatusBarPanel
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.txtFilter = New System.Windows.Forms.TextBox
        Me.btnCheck = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnCommit = New System.Windows.Forms.Button
        Me.gbxCapZahyo = New System.Windows.Forms.GroupBox
        Me.nudCapZahyoTop = New System.Windows.Forms.NumericUpDown
        Me.nudCapZahyoLeft = New System.Windows.Forms.NumericUpDown
        Me.nudCapZahyoRight = New System.Windows.Forms.NumericUpDown
        Me.nudCapZahyoBottom = New System.Windows.Forms.NumericUpDown
        Me.cmnListMenu = New System.Windows.Forms.ContextMenu
        Me.cmnOpenCapZahyo = New System.Windows.Forms.MenuItem
        Me.cmnOpenCapZahyo2 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.cmnClipboardCopy = New System.Windows.Forms.MenuItem
        Me.btnCapZahyoShow = New System.Windows.Forms.Button
        Me.btnCapZahyoHide = New System.Windows.Forms.Button
        Me.cbxCapZahyoMode = New System.Windows.Forms.ComboBox
        Me.lblFilter = New System.Windows.Forms.Label
        Me.lblTreeLevelComment = New System.Windows.Forms.Label
        Me.nudTreeLevel = New System.Windows.Forms.NumericUpDown
        Me.lblTreeLevel = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.tbcQuery = New System.Windows.Forms.TabControl
        Me.tpMainQuery = New System.Windows.Forms.TabPage
        Me.tpSubQuery2 = New System.Windows.Forms.TabPage
        Me.tpSubQuery1 = New System.Windows.Forms.TabPage
        Me.tpExQuery1 = New System.Windows.Forms.TabPage
        Me.tpExQuery2 = New System.Windows.Forms.TabPage
        Me.tpSubQuery3 = New System.Windows.Forms.TabPage
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnTest = New System.Windows.Forms.Button
        Me.tbcFooter = New System.Windows.Forms.TabControl
        Me.tpZaihyo = New System.Windows.Forms.TabPage
        Me.tpEx1Option = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.nudDistanceEx1 = New System.Windows.Forms.NumericUpDown
        Me.btnEndColorEx1 = New System.Windows.Forms.Button
        Me.lblEndColorEx1 = New System.Windows.Forms.Label
        Me.cbxOrderEx1 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.cbxCompModeWidthEx1 = New System.Windows.Forms.ComboBox
        Me.nudCompRateWidthEx1 = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.nudBarWidthEx1 = New System.Windows.Forms.NumericUpDown
        Me.nudBarHeightEx1 = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cbxCompModeHeightEx1 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.nudCompRateHeightEx1 = New System.Windows.Forms.NumericUpDown
        Me.chkEnableEx1 = New System.Windows.Forms.CheckBox
        Me.nudMaxHeightEx1 = New System.Windows.Forms.NumericUpDown
        Me.nudUnitWidthEx1 = New System.Windows.Forms.NumericUpDown
        Me.nudMaxWidthEx1 = New System.Windows.Forms.NumericUpDown
        Me.nudUnitHeightEx1 = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tpEx2Option = New System.Windows.Forms.TabPage
        Me.nudDistanceEx2 = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.btnEndColorEx2 = New System.Windows.Forms.Button
        Me.lblEndColorEx2 = New System.Windows.Forms.Label
        Me.cbxOrderEx2 = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.cbxCompModeWidthEx2 = New System.Windows.Forms.ComboBox
        Me.nudCompRateWidthEx2 = New System.Windows.Forms.NumericUpDown
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.nudBarWidthEx2 = New System.Windows.Forms.NumericUpDown
        Me.nudBarHeightEx2 = New System.Windows.Forms.NumericUpDown
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.cbxCompModeHeightEx2 = New System.Windows.Forms.ComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.nudCompRateHeightEx2 = New System.Windows.Forms.NumericUpDown
        Me.nudMaxHeightEx2 = New System.Windows.Forms.NumericUpDown
        Me.nudUnitWidthEx2 = New System.Windows.Forms.NumericUpDown
        Me.nudMaxWidthEx2 = New System.Windows.Forms.NumericUpDown
        Me.nudUnitHeightEx2 = New System.Windows.Forms.NumericUpDown
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.chkEnableEx2 = New System.Windows.Forms.CheckBox
        Me.btnHelp = New System.Windows.Forms.Button
        Me.spFilter = New System.Windows.Forms.Splitter
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmnEndColor = New System.Windows.Forms.ContextMenu
        Me.cmnEndColorDialog = New System.Windows.Forms.MenuItem
        Me.cmnEndColorPicker = New System.Windows.Forms.MenuItem
        CType(Me.sbpAllCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpCapCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpStrCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxCapZahyo.SuspendLayout()
        CType(Me.nudCapZahyoTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCapZahyoLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCapZahyoRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCapZahyoBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTreeLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.tbcQuery.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.tbcFooter.SuspendLayout()
        Me.tpZaihyo.SuspendLayout()
        Me.tpEx1Option.SuspendLayout()
        CType(Me.nudDistanceEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCompRateWidthEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBarWidthEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBarHeightEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCompRateHeightEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxHeightEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudUnitWidthEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxWidthEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudUnitHeightEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpEx2Option.SuspendLayout()
        CType(Me.nudDistanceEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCompRateWidthEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBarWidthEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBarHeightEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCompRateHeightEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxHeightEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudUnitWidthEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxWidthEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudUnitHeightEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvWindow
        '
        Me.lvWindow.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvWindow.AutoArrange = False
        Me.lvWindow.FullRowSelect = True
        Me.lvWindow.HideSelection = False
        Me.lvWindow.Location = New System.Drawing.Point(6, 10)
        Me.lvWindow.Name = "lvWindow"
        Me.lvWindow.Size = New System.Drawing.Size(1236, 186)
        Me.lvWindow.TabIndex = 0
        Me.lvWindow.UseCompatibleStateImageBehavior = False
        Me.lvWindow.View = System.Windows.Forms.View.Details
        '
        'stbDetail
        '
        Me.stbDetail.Location = New System.Drawing.Point(0, 347)
        Me.stbDetail.Name = "stbDetail"
        Me.stbDetail.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpAllCount, Me.sbpCapCount, Me.sbpStrCount, Me.sbpStatus})
        Me.stbDetail.ShowPanels = True
        Me.stbDetail.Size = New System.Drawing.Size(1248, 30)
        Me.stbDetail.TabIndex = 2
        Me.stbDetail.Text = "stbDetail"
        '
        'sbpAllCount
        '
        Me.sbpAllCount.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpAllCount.MinWidth = 20
        Me.sbpAllCount.Name = "sbpAllCount"
        Me.sbpAllCount.Text = "..."
        Me.sbpAllCount.Width = 306
        '
        'sbpCapCount
        '
        Me.sbpCapCount.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpCapCount.MinWidth = 20
        Me.sbpCapCount.Name = "sbpCapCount"
        Me.sbpCapCount.Text = "..."
        Me.sbpCapCount.Width = 306
        '
        'sbpStrCount
        '
        Me.sbpStrCount.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpStrCount.MinWidth = 20
        Me.sbpStrCount.Name = "sbpStrCount"
        Me.sbpStrCount.Text = "..."
        Me.sbpStrCount.Width = 306
        '
        'sbpStatus
        '
        Me.sbpStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpStatus.MinWidth = 20
        Me.sbpStatus.Name = "sbpStatus"
        Me.sbpStatus.Text = "Ready"
        Me.sbpStatus.Width = 306
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFilter.Location = New System.Drawing.Point(6, 35)
        Me.txtFilter.Multiline = True
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFilter.Size = New System.Drawing.Size(1236, 165)
        Me.txtFilter.TabIndex = 3
        '
        'btnCheck
        '
        Me.btnCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCheck.Location = New System.Drawing.Point(215, 7)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(99, 25)
        Me.btnCheck.TabIndex = 0
        Me.btnCheck.Text = "検索"
        Me.btnCheck.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(1142, 311)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 35)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "閉じる(&C)"
        '
        'btnCommit
        '
        Me.btnCommit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCommit.Location = New System.Drawing.Point(1142, 241)
        Me.btnCommit.Name = "btnCommit"
        Me.btnCommit.Size = New System.Drawing.Size(100, 65)
        Me.btnCommit.TabIndex = 3
        Me.btnCommit.Text = "反映"
        Me.btnCommit.UseVisualStyleBackColor = False
        '
        'gbxCapZahyo
        '
        Me.gbxCapZahyo.BackColor = System.Drawing.SystemColors.Control
        Me.gbxCapZahyo.Controls.Add(Me.nudCapZahyoTop)
        Me.gbxCapZahyo.Controls.Add(Me.nudCapZahyoLeft)
        Me.gbxCapZahyo.Controls.Add(Me.nudCapZahyoRight)
        Me.gbxCapZahyo.Controls.Add(Me.nudCapZahyoBottom)
        Me.gbxCapZahyo.Location = New System.Drawing.Point(386, -5)
        Me.gbxCapZahyo.Name = "gbxCapZahyo"
        Me.gbxCapZahyo.Size = New System.Drawing.Size(320, 95)
        Me.gbxCapZahyo.TabIndex = 71
        Me.gbxCapZahyo.TabStop = False
        '
        'nudCapZahyoTop
        '
        Me.nudCapZahyoTop.Location = New System.Drawing.Point(112, 20)
        Me.nudCapZahyoTop.Maximum = New Decimal(New Integer() {32000, 0, 0, 0})
        Me.nudCapZahyoTop.Minimum = New Decimal(New Integer() {32000, 0, 0, -2147483648})
        Me.nudCapZahyoTop.Name = "nudCapZahyoTop"
        Me.nudCapZahyoTop.Size = New System.Drawing.Size(90, 22)
        Me.nudCapZahyoTop.TabIndex = 0
        Me.nudCapZahyoTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudCapZahyoLeft
        '
        Me.nudCapZahyoLeft.Location = New System.Drawing.Point(11, 40)
        Me.nudCapZahyoLeft.Maximum = New Decimal(New Integer() {32000, 0, 0, 0})
        Me.nudCapZahyoLeft.Minimum = New Decimal(New Integer() {32000, 0, 0, -2147483648})
        Me.nudCapZahyoLeft.Name = "nudCapZahyoLeft"
        Me.nudCapZahyoLeft.Size = New System.Drawing.Size(90, 22)
        Me.nudCapZahyoLeft.TabIndex = 1
        Me.nudCapZahyoLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudCapZahyoRight
        '
        Me.nudCapZahyoRight.Location = New System.Drawing.Point(213, 40)
        Me.nudCapZahyoRight.Maximum = New Decimal(New Integer() {32000, 0, 0, 0})
        Me.nudCapZahyoRight.Minimum = New Decimal(New Integer() {32000, 0, 0, -2147483648})
        Me.nudCapZahyoRight.Name = "nudCapZahyoRight"
        Me.nudCapZahyoRight.Size = New System.Drawing.Size(89, 22)
        Me.nudCapZahyoRight.TabIndex = 2
        Me.nudCapZahyoRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudCapZahyoBottom
        '
        Me.nudCapZahyoBottom.Location = New System.Drawing.Point(112, 60)
        Me.nudCapZahyoBottom.Maximum = New Decimal(New Integer() {32000, 0, 0, 0})
        Me.nudCapZahyoBottom.Minimum = New Decimal(New Integer() {32000, 0, 0, -2147483648})
        Me.nudCapZahyoBottom.Name = "nudCapZahyoBottom"
        Me.nudCapZahyoBottom.Size = New System.Drawing.Size(90, 22)
        Me.nudCapZahyoBottom.TabIndex = 3
        Me.nudCapZahyoBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmnListMenu
        '
        Me.cmnListMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnOpenCapZahyo, Me.cmnOpenCapZahyo2, Me.MenuItem1, Me.cmnClipboardCopy})
        '
        'cmnOpenCapZahyo
        '
        Me.cmnOpenCapZahyo.Index = 0
        Me.cmnOpenCapZahyo.Text = "オブジェクトの座標位置を補足する..."
        '
        'cmnOpenCapZahyo2
        '
        Me.cmnOpenCapZahyo2.Index = 1
        Me.cmnOpenCapZahyo2.Text = "オブジェクト位置からの相対座標を維持して補足する..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "-"
        '
        'cmnClipboardCopy
        '
        Me.cmnClipboardCopy.Index = 3
        Me.cmnClipboardCopy.Text = "クリップボードにコピー"
        '
        'btnCapZahyoShow
        '
        Me.btnCapZahyoShow.Location = New System.Drawing.Point(0, 30)
        Me.btnCapZahyoShow.Name = "btnCapZahyoShow"
        Me.btnCapZahyoShow.Size = New System.Drawing.Size(381, 30)
        Me.btnCapZahyoShow.TabIndex = 2
        Me.btnCapZahyoShow.Text = "座標調整画面を表示する"
        '
        'btnCapZahyoHide
        '
        Me.btnCapZahyoHide.Location = New System.Drawing.Point(0, 60)
        Me.btnCapZahyoHide.Name = "btnCapZahyoHide"
        Me.btnCapZahyoHide.Size = New System.Drawing.Size(381, 30)
        Me.btnCapZahyoHide.TabIndex = 3
        Me.btnCapZahyoHide.Text = "座標調整画面を閉じる"
        '
        'cbxCapZahyoMode
        '
        Me.cbxCapZahyoMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCapZahyoMode.Items.AddRange(New Object() {"座標は指定しない", "対象オブジェクトから更に相対座標位置を指定する", "対象オブジェクトから更に絶対座標位置を指定する"})
        Me.cbxCapZahyoMode.Location = New System.Drawing.Point(0, 0)
        Me.cbxCapZahyoMode.Name = "cbxCapZahyoMode"
        Me.cbxCapZahyoMode.Size = New System.Drawing.Size(381, 23)
        Me.cbxCapZahyoMode.TabIndex = 1
        '
        'lblFilter
        '
        Me.lblFilter.Location = New System.Drawing.Point(12, 12)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(207, 15)
        Me.lblFilter.TabIndex = 84
        Me.lblFilter.Text = "キャプチャ対象となる条件："
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTreeLevelComment
        '
        Me.lblTreeLevelComment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTreeLevelComment.Location = New System.Drawing.Point(1133, 8)
        Me.lblTreeLevelComment.Name = "lblTreeLevelComment"
        Me.lblTreeLevelComment.Size = New System.Drawing.Size(112, 25)
        Me.lblTreeLevelComment.TabIndex = 86
        Me.lblTreeLevelComment.Text = "(0：速～9:遅)"
        Me.lblTreeLevelComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudTreeLevel
        '
        Me.nudTreeLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudTreeLevel.Location = New System.Drawing.Point(1075, 10)
        Me.nudTreeLevel.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudTreeLevel.Name = "nudTreeLevel"
        Me.nudTreeLevel.Size = New System.Drawing.Size(56, 22)
        Me.nudTreeLevel.TabIndex = 2
        Me.nudTreeLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTreeLevel
        '
        Me.lblTreeLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTreeLevel.Location = New System.Drawing.Point(813, 12)
        Me.lblTreeLevel.Name = "lblTreeLevel"
        Me.lblTreeLevel.Size = New System.Drawing.Size(256, 15)
        Me.lblTreeLevel.TabIndex = 87
        Me.lblTreeLevel.Text = "オブジェクト階層の展開レベル："
        Me.lblTreeLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.tbcQuery)
        Me.pnlTop.Controls.Add(Me.btnCheck)
        Me.pnlTop.Controls.Add(Me.lblFilter)
        Me.pnlTop.Controls.Add(Me.lblTreeLevelComment)
        Me.pnlTop.Controls.Add(Me.nudTreeLevel)
        Me.pnlTop.Controls.Add(Me.lblTreeLevel)
        Me.pnlTop.Controls.Add(Me.txtFilter)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(1248, 200)
        Me.pnlTop.TabIndex = 88
        '
        'tbcQuery
        '
        Me.tbcQuery.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tbcQuery.Controls.Add(Me.tpMainQuery)
        Me.tbcQuery.Controls.Add(Me.tpSubQuery1)
        Me.tbcQuery.Controls.Add(Me.tpSubQuery2)
        Me.tbcQuery.Controls.Add(Me.tpSubQuery3)
        Me.tbcQuery.Controls.Add(Me.tpExQuery1)
        Me.tbcQuery.Controls.Add(Me.tpExQuery2)
        Me.tbcQuery.ItemSize = New System.Drawing.Size(50, 25)
        Me.tbcQuery.Location = New System.Drawing.Point(330, 8)
        Me.tbcQuery.Name = "tbcQuery"
        Me.tbcQuery.Padding = New System.Drawing.Point(12, 4)
        Me.tbcQuery.SelectedIndex = 0
        Me.tbcQuery.Size = New System.Drawing.Size(362, 30)
        Me.tbcQuery.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tbcQuery.TabIndex = 1
        '
        'tpMainQuery
        '
        Me.tpMainQuery.BackColor = System.Drawing.SystemColors.Control
        Me.tpMainQuery.Location = New System.Drawing.Point(4, 29)
        Me.tpMainQuery.Name = "tpMainQuery"
        Me.tpMainQuery.Size = New System.Drawing.Size(354, 0)
        Me.tpMainQuery.TabIndex = 0
        Me.tpMainQuery.Text = "-----"
        '
        'tpSubQuery2
        '
        Me.tpSubQuery2.Location = New System.Drawing.Point(4, 26)
        Me.tpSubQuery2.Name = "tpSubQuery2"
        Me.tpSubQuery2.Size = New System.Drawing.Size(330, 0)
        Me.tpSubQuery2.TabIndex = 2
        Me.tpSubQuery2.Text = "{SQ2}"
        '
        'tpSubQuery1
        '
        Me.tpSubQuery1.Location = New System.Drawing.Point(4, 26)
        Me.tpSubQuery1.Name = "tpSubQuery1"
        Me.tpSubQuery1.Size = New System.Drawing.Size(330, 0)
        Me.tpSubQuery1.TabIndex = 1
        Me.tpSubQuery1.Text = "{SQ1}"
        '
        'tpExQuery1
        '
        Me.tpExQuery1.Location = New System.Drawing.Point(4, 26)
        Me.tpExQuery1.Name = "tpExQuery1"
        Me.tpExQuery1.Size = New System.Drawing.Size(330, 0)
        Me.tpExQuery1.TabIndex = 4
        Me.tpExQuery1.Text = "{EX1}"
        '
        'tpExQuery2
        '
        Me.tpExQuery2.Location = New System.Drawing.Point(4, 26)
        Me.tpExQuery2.Name = "tpExQuery2"
        Me.tpExQuery2.Size = New System.Drawing.Size(330, 0)
        Me.tpExQuery2.TabIndex = 5
        Me.tpExQuery2.Text = "{EX2}"
        '
        'tpSubQuery3
        '
        Me.tpSubQuery3.Location = New System.Drawing.Point(4, 26)
        Me.tpSubQuery3.Name = "tpSubQuery3"
        Me.tpSubQuery3.Size = New System.Drawing.Size(330, 0)
        Me.tpSubQuery3.TabIndex = 3
        Me.tpSubQuery3.Text = "{SQ3}"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnTest)
        Me.pnlBottom.Controls.Add(Me.stbDetail)
        Me.pnlBottom.Controls.Add(Me.tbcFooter)
        Me.pnlBottom.Controls.Add(Me.btnHelp)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Controls.Add(Me.btnCommit)
        Me.pnlBottom.Controls.Add(Me.lvWindow)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 200)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1248, 377)
        Me.pnlBottom.TabIndex = 89
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnTest.Location = New System.Drawing.Point(1041, 241)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(95, 65)
        Me.btnTest.TabIndex = 2
        Me.btnTest.Text = "テスト..."
        Me.btnTest.UseVisualStyleBackColor = False
        '
        'tbcFooter
        '
        Me.tbcFooter.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.tbcFooter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcFooter.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tbcFooter.Controls.Add(Me.tpZaihyo)
        Me.tbcFooter.Controls.Add(Me.tpEx1Option)
        Me.tbcFooter.Controls.Add(Me.tpEx2Option)
        Me.tbcFooter.ItemSize = New System.Drawing.Size(124, 30)
        Me.tbcFooter.Location = New System.Drawing.Point(6, 201)
        Me.tbcFooter.Multiline = True
        Me.tbcFooter.Name = "tbcFooter"
        Me.tbcFooter.SelectedIndex = 0
        Me.tbcFooter.Size = New System.Drawing.Size(1029, 150)
        Me.tbcFooter.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tbcFooter.TabIndex = 1
        '
        'tpZaihyo
        '
        Me.tpZaihyo.AutoScroll = True
        Me.tpZaihyo.Controls.Add(Me.btnCapZahyoShow)
        Me.tpZaihyo.Controls.Add(Me.gbxCapZahyo)
        Me.tpZaihyo.Controls.Add(Me.cbxCapZahyoMode)
        Me.tpZaihyo.Controls.Add(Me.btnCapZahyoHide)
        Me.tpZaihyo.Location = New System.Drawing.Point(128, 4)
        Me.tpZaihyo.Name = "tpZaihyo"
        Me.tpZaihyo.Size = New System.Drawing.Size(793, 142)
        Me.tpZaihyo.TabIndex = 0
        Me.tpZaihyo.Text = "座標指定"
        '
        'tpEx1Option
        '
        Me.tpEx1Option.AutoScrollMargin = New System.Drawing.Size(2, 2)
        Me.tpEx1Option.BackColor = System.Drawing.Color.Silver
        Me.tpEx1Option.Controls.Add(Me.Label8)
        Me.tpEx1Option.Controls.Add(Me.nudDistanceEx1)
        Me.tpEx1Option.Controls.Add(Me.btnEndColorEx1)
        Me.tpEx1Option.Controls.Add(Me.lblEndColorEx1)
        Me.tpEx1Option.Controls.Add(Me.cbxOrderEx1)
        Me.tpEx1Option.Controls.Add(Me.Label7)
        Me.tpEx1Option.Controls.Add(Me.Label15)
        Me.tpEx1Option.Controls.Add(Me.Label16)
        Me.tpEx1Option.Controls.Add(Me.cbxCompModeWidthEx1)
        Me.tpEx1Option.Controls.Add(Me.nudCompRateWidthEx1)
        Me.tpEx1Option.Controls.Add(Me.Label13)
        Me.tpEx1Option.Controls.Add(Me.Label14)
        Me.tpEx1Option.Controls.Add(Me.Label11)
        Me.tpEx1Option.Controls.Add(Me.Label12)
        Me.tpEx1Option.Controls.Add(Me.nudBarWidthEx1)
        Me.tpEx1Option.Controls.Add(Me.nudBarHeightEx1)
        Me.tpEx1Option.Controls.Add(Me.Label10)
        Me.tpEx1Option.Controls.Add(Me.Label9)
        Me.tpEx1Option.Controls.Add(Me.cbxCompModeHeightEx1)
        Me.tpEx1Option.Controls.Add(Me.Label4)
        Me.tpEx1Option.Controls.Add(Me.Label3)
        Me.tpEx1Option.Controls.Add(Me.nudCompRateHeightEx1)
        Me.tpEx1Option.Controls.Add(Me.chkEnableEx1)
        Me.tpEx1Option.Controls.Add(Me.nudMaxHeightEx1)
        Me.tpEx1Option.Controls.Add(Me.nudUnitWidthEx1)
        Me.tpEx1Option.Controls.Add(Me.nudMaxWidthEx1)
        Me.tpEx1Option.Controls.Add(Me.nudUnitHeightEx1)
        Me.tpEx1Option.Controls.Add(Me.Label1)
        Me.tpEx1Option.Controls.Add(Me.Label6)
        Me.tpEx1Option.Controls.Add(Me.Label5)
        Me.tpEx1Option.Controls.Add(Me.Label17)
        Me.tpEx1Option.Controls.Add(Me.Label2)
        Me.tpEx1Option.Location = New System.Drawing.Point(128, 4)
        Me.tpEx1Option.Name = "tpEx1Option"
        Me.tpEx1Option.Size = New System.Drawing.Size(897, 142)
        Me.tpEx1Option.TabIndex = 1
        Me.tpEx1Option.Text = "{EX1}オプション"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(585, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(223, 20)
        Me.Label8.TabIndex = 94
        Me.Label8.Text = "以下を近似色として判断する"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudDistanceEx1
        '
        Me.nudDistanceEx1.Location = New System.Drawing.Point(696, 10)
        Me.nudDistanceEx1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudDistanceEx1.Name = "nudDistanceEx1"
        Me.nudDistanceEx1.Size = New System.Drawing.Size(56, 22)
        Me.nudDistanceEx1.TabIndex = 92
        Me.nudDistanceEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudDistanceEx1.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'btnEndColorEx1
        '
        Me.btnEndColorEx1.Location = New System.Drawing.Point(488, 20)
        Me.btnEndColorEx1.Name = "btnEndColorEx1"
        Me.btnEndColorEx1.Size = New System.Drawing.Size(78, 30)
        Me.btnEndColorEx1.TabIndex = 90
        Me.btnEndColorEx1.TabStop = False
        Me.btnEndColorEx1.Text = "終端色"
        '
        'lblEndColorEx1
        '
        Me.lblEndColorEx1.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndColorEx1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEndColorEx1.Location = New System.Drawing.Point(477, 10)
        Me.lblEndColorEx1.Name = "lblEndColorEx1"
        Me.lblEndColorEx1.Size = New System.Drawing.Size(101, 50)
        Me.lblEndColorEx1.TabIndex = 91
        Me.lblEndColorEx1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbxOrderEx1
        '
        Me.cbxOrderEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrderEx1.Items.AddRange(New Object() {"縦方向のみ", "横方向のみ", "縦⇒横順", "横⇒縦順"})
        Me.cbxOrderEx1.Location = New System.Drawing.Point(146, 20)
        Me.cbxOrderEx1.Name = "cbxOrderEx1"
        Me.cbxOrderEx1.Size = New System.Drawing.Size(134, 23)
        Me.cbxOrderEx1.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(22, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(135, 30)
        Me.Label7.TabIndex = 89
        Me.Label7.Text = "引き伸ばし方向："
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(728, 110)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 20)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "%以上"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(627, 110)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(23, 20)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "が"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxCompModeWidthEx1
        '
        Me.cbxCompModeWidthEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCompModeWidthEx1.Items.AddRange(New Object() {"拡張範囲の分割イメージ合致率", "拡張範囲の終端色近似マッチ率"})
        Me.cbxCompModeWidthEx1.Location = New System.Drawing.Point(370, 110)
        Me.cbxCompModeWidthEx1.Name = "cbxCompModeWidthEx1"
        Me.cbxCompModeWidthEx1.Size = New System.Drawing.Size(257, 23)
        Me.cbxCompModeWidthEx1.TabIndex = 21
        '
        'nudCompRateWidthEx1
        '
        Me.nudCompRateWidthEx1.DecimalPlaces = 2
        Me.nudCompRateWidthEx1.Location = New System.Drawing.Point(650, 110)
        Me.nudCompRateWidthEx1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudCompRateWidthEx1.Name = "nudCompRateWidthEx1"
        Me.nudCompRateWidthEx1.Size = New System.Drawing.Size(78, 22)
        Me.nudCompRateWidthEx1.TabIndex = 23
        Me.nudCompRateWidthEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCompRateWidthEx1.Value = New Decimal(New Integer() {97, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(347, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 30)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "/"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(347, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 30)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "/"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(269, 110)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 30)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "/"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(269, 80)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 30)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "/"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudBarWidthEx1
        '
        Me.nudBarWidthEx1.Location = New System.Drawing.Point(291, 110)
        Me.nudBarWidthEx1.Name = "nudBarWidthEx1"
        Me.nudBarWidthEx1.Size = New System.Drawing.Size(56, 22)
        Me.nudBarWidthEx1.TabIndex = 19
        Me.nudBarWidthEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBarWidthEx1.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudBarHeightEx1
        '
        Me.nudBarHeightEx1.Location = New System.Drawing.Point(291, 80)
        Me.nudBarHeightEx1.Name = "nudBarHeightEx1"
        Me.nudBarHeightEx1.Size = New System.Drawing.Size(56, 22)
        Me.nudBarHeightEx1.TabIndex = 8
        Me.nudBarHeightEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBarHeightEx1.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(728, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 20)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "%以上"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(627, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 20)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "が"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxCompModeHeightEx1
        '
        Me.cbxCompModeHeightEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCompModeHeightEx1.Items.AddRange(New Object() {"拡張範囲の分割イメージ合致率", "拡張範囲の終端色近似マッチ率"})
        Me.cbxCompModeHeightEx1.Location = New System.Drawing.Point(370, 80)
        Me.cbxCompModeHeightEx1.Name = "cbxCompModeHeightEx1"
        Me.cbxCompModeHeightEx1.Size = New System.Drawing.Size(257, 23)
        Me.cbxCompModeHeightEx1.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(168, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(11, 30)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "/"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(168, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 30)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "/"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudCompRateHeightEx1
        '
        Me.nudCompRateHeightEx1.DecimalPlaces = 2
        Me.nudCompRateHeightEx1.Location = New System.Drawing.Point(650, 80)
        Me.nudCompRateHeightEx1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudCompRateHeightEx1.Name = "nudCompRateHeightEx1"
        Me.nudCompRateHeightEx1.Size = New System.Drawing.Size(78, 22)
        Me.nudCompRateHeightEx1.TabIndex = 12
        Me.nudCompRateHeightEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCompRateHeightEx1.Value = New Decimal(New Integer() {96, 0, 0, 0})
        '
        'chkEnableEx1
        '
        Me.chkEnableEx1.Location = New System.Drawing.Point(0, 0)
        Me.chkEnableEx1.Name = "chkEnableEx1"
        Me.chkEnableEx1.Size = New System.Drawing.Size(318, 20)
        Me.chkEnableEx1.TabIndex = 0
        Me.chkEnableEx1.Text = "引き伸ばしオブジェクト指定{EX1}を有効"
        '
        'nudMaxHeightEx1
        '
        Me.nudMaxHeightEx1.Location = New System.Drawing.Point(188, 80)
        Me.nudMaxHeightEx1.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nudMaxHeightEx1.Minimum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudMaxHeightEx1.Name = "nudMaxHeightEx1"
        Me.nudMaxHeightEx1.Size = New System.Drawing.Size(75, 22)
        Me.nudMaxHeightEx1.TabIndex = 6
        Me.nudMaxHeightEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMaxHeightEx1.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'nudUnitWidthEx1
        '
        Me.nudUnitWidthEx1.Location = New System.Drawing.Point(90, 110)
        Me.nudUnitWidthEx1.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudUnitWidthEx1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudUnitWidthEx1.Name = "nudUnitWidthEx1"
        Me.nudUnitWidthEx1.Size = New System.Drawing.Size(72, 22)
        Me.nudUnitWidthEx1.TabIndex = 15
        Me.nudUnitWidthEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudUnitWidthEx1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'nudMaxWidthEx1
        '
        Me.nudMaxWidthEx1.Location = New System.Drawing.Point(188, 110)
        Me.nudMaxWidthEx1.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nudMaxWidthEx1.Minimum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudMaxWidthEx1.Name = "nudMaxWidthEx1"
        Me.nudMaxWidthEx1.Size = New System.Drawing.Size(75, 22)
        Me.nudMaxWidthEx1.TabIndex = 17
        Me.nudMaxWidthEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMaxWidthEx1.Value = New Decimal(New Integer() {2000, 0, 0, 0})
        '
        'nudUnitHeightEx1
        '
        Me.nudUnitHeightEx1.Location = New System.Drawing.Point(90, 80)
        Me.nudUnitHeightEx1.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudUnitHeightEx1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudUnitHeightEx1.Name = "nudUnitHeightEx1"
        Me.nudUnitHeightEx1.Size = New System.Drawing.Size(72, 22)
        Me.nudUnitHeightEx1.TabIndex = 4
        Me.nudUnitHeightEx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudUnitHeightEx1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(594, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "単位)pixel  拡張単位 / 拡張上限 / ScrollbarSize / 拡張停止判定："
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(51, 110)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 20)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "横："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(48, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 30)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "縦："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(317, 10)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(154, 20)
        Me.Label17.TabIndex = 95
        Me.Label17.Text = "近似色オプション："
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(584, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 20)
        Me.Label2.TabIndex = 93
        Me.Label2.Text = "との直線距離が"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tpEx2Option
        '
        Me.tpEx2Option.AutoScrollMargin = New System.Drawing.Size(2, 2)
        Me.tpEx2Option.BackColor = System.Drawing.Color.Silver
        Me.tpEx2Option.Controls.Add(Me.nudDistanceEx2)
        Me.tpEx2Option.Controls.Add(Me.Label18)
        Me.tpEx2Option.Controls.Add(Me.Label19)
        Me.tpEx2Option.Controls.Add(Me.btnEndColorEx2)
        Me.tpEx2Option.Controls.Add(Me.lblEndColorEx2)
        Me.tpEx2Option.Controls.Add(Me.cbxOrderEx2)
        Me.tpEx2Option.Controls.Add(Me.Label21)
        Me.tpEx2Option.Controls.Add(Me.Label22)
        Me.tpEx2Option.Controls.Add(Me.Label23)
        Me.tpEx2Option.Controls.Add(Me.cbxCompModeWidthEx2)
        Me.tpEx2Option.Controls.Add(Me.nudCompRateWidthEx2)
        Me.tpEx2Option.Controls.Add(Me.Label24)
        Me.tpEx2Option.Controls.Add(Me.Label25)
        Me.tpEx2Option.Controls.Add(Me.Label26)
        Me.tpEx2Option.Controls.Add(Me.Label27)
        Me.tpEx2Option.Controls.Add(Me.nudBarWidthEx2)
        Me.tpEx2Option.Controls.Add(Me.nudBarHeightEx2)
        Me.tpEx2Option.Controls.Add(Me.Label28)
        Me.tpEx2Option.Controls.Add(Me.Label29)
        Me.tpEx2Option.Controls.Add(Me.cbxCompModeHeightEx2)
        Me.tpEx2Option.Controls.Add(Me.Label30)
        Me.tpEx2Option.Controls.Add(Me.Label31)
        Me.tpEx2Option.Controls.Add(Me.nudCompRateHeightEx2)
        Me.tpEx2Option.Controls.Add(Me.nudMaxHeightEx2)
        Me.tpEx2Option.Controls.Add(Me.nudUnitWidthEx2)
        Me.tpEx2Option.Controls.Add(Me.nudMaxWidthEx2)
        Me.tpEx2Option.Controls.Add(Me.nudUnitHeightEx2)
        Me.tpEx2Option.Controls.Add(Me.Label32)
        Me.tpEx2Option.Controls.Add(Me.Label33)
        Me.tpEx2Option.Controls.Add(Me.Label34)
        Me.tpEx2Option.Controls.Add(Me.Label35)
        Me.tpEx2Option.Controls.Add(Me.chkEnableEx2)
        Me.tpEx2Option.Location = New System.Drawing.Point(128, 4)
        Me.tpEx2Option.Name = "tpEx2Option"
        Me.tpEx2Option.Size = New System.Drawing.Size(897, 142)
        Me.tpEx2Option.TabIndex = 2
        Me.tpEx2Option.Text = "{EX2}オプション"
        '
        'nudDistanceEx2
        '
        Me.nudDistanceEx2.Location = New System.Drawing.Point(696, 10)
        Me.nudDistanceEx2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudDistanceEx2.Name = "nudDistanceEx2"
        Me.nudDistanceEx2.Size = New System.Drawing.Size(56, 22)
        Me.nudDistanceEx2.TabIndex = 123
        Me.nudDistanceEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudDistanceEx2.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(585, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(233, 20)
        Me.Label18.TabIndex = 125
        Me.Label18.Text = "以下を近似色として判断する"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(584, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(123, 20)
        Me.Label19.TabIndex = 124
        Me.Label19.Text = "との直線距離が"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnEndColorEx2
        '
        Me.btnEndColorEx2.Location = New System.Drawing.Point(488, 20)
        Me.btnEndColorEx2.Name = "btnEndColorEx2"
        Me.btnEndColorEx2.Size = New System.Drawing.Size(78, 30)
        Me.btnEndColorEx2.TabIndex = 121
        Me.btnEndColorEx2.TabStop = False
        Me.btnEndColorEx2.Text = "終端色"
        '
        'lblEndColorEx2
        '
        Me.lblEndColorEx2.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndColorEx2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEndColorEx2.Location = New System.Drawing.Point(477, 10)
        Me.lblEndColorEx2.Name = "lblEndColorEx2"
        Me.lblEndColorEx2.Size = New System.Drawing.Size(101, 50)
        Me.lblEndColorEx2.TabIndex = 122
        Me.lblEndColorEx2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbxOrderEx2
        '
        Me.cbxOrderEx2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrderEx2.Items.AddRange(New Object() {"縦方向のみ", "横方向のみ", "縦⇒横順", "横⇒縦順"})
        Me.cbxOrderEx2.Location = New System.Drawing.Point(146, 20)
        Me.cbxOrderEx2.Name = "cbxOrderEx2"
        Me.cbxOrderEx2.Size = New System.Drawing.Size(134, 23)
        Me.cbxOrderEx2.TabIndex = 96
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(22, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(135, 30)
        Me.Label21.TabIndex = 120
        Me.Label21.Text = "引き伸ばし方向："
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(728, 110)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 20)
        Me.Label22.TabIndex = 119
        Me.Label22.Text = "%以上"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(627, 110)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(23, 20)
        Me.Label23.TabIndex = 117
        Me.Label23.Text = "が"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxCompModeWidthEx2
        '
        Me.cbxCompModeWidthEx2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCompModeWidthEx2.Items.AddRange(New Object() {"拡張範囲の分割イメージ合致率", "拡張範囲の終端色近似マッチ率"})
        Me.cbxCompModeWidthEx2.Location = New System.Drawing.Point(370, 110)
        Me.cbxCompModeWidthEx2.Name = "cbxCompModeWidthEx2"
        Me.cbxCompModeWidthEx2.Size = New System.Drawing.Size(257, 23)
        Me.cbxCompModeWidthEx2.TabIndex = 116
        '
        'nudCompRateWidthEx2
        '
        Me.nudCompRateWidthEx2.DecimalPlaces = 2
        Me.nudCompRateWidthEx2.Location = New System.Drawing.Point(650, 110)
        Me.nudCompRateWidthEx2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudCompRateWidthEx2.Name = "nudCompRateWidthEx2"
        Me.nudCompRateWidthEx2.Size = New System.Drawing.Size(78, 22)
        Me.nudCompRateWidthEx2.TabIndex = 118
        Me.nudCompRateWidthEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCompRateWidthEx2.Value = New Decimal(New Integer() {97, 0, 0, 0})
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(347, 110)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(23, 30)
        Me.Label24.TabIndex = 115
        Me.Label24.Text = "/"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(347, 80)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(23, 30)
        Me.Label25.TabIndex = 104
        Me.Label25.Text = "/"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(269, 110)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(11, 30)
        Me.Label26.TabIndex = 113
        Me.Label26.Text = "/"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(269, 80)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(11, 30)
        Me.Label27.TabIndex = 102
        Me.Label27.Text = "/"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudBarWidthEx2
        '
        Me.nudBarWidthEx2.Location = New System.Drawing.Point(291, 110)
        Me.nudBarWidthEx2.Name = "nudBarWidthEx2"
        Me.nudBarWidthEx2.Size = New System.Drawing.Size(56, 22)
        Me.nudBarWidthEx2.TabIndex = 114
        Me.nudBarWidthEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBarWidthEx2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudBarHeightEx2
        '
        Me.nudBarHeightEx2.Location = New System.Drawing.Point(291, 80)
        Me.nudBarHeightEx2.Name = "nudBarHeightEx2"
        Me.nudBarHeightEx2.Size = New System.Drawing.Size(56, 22)
        Me.nudBarHeightEx2.TabIndex = 103
        Me.nudBarHeightEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBarHeightEx2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(728, 80)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 20)
        Me.Label28.TabIndex = 108
        Me.Label28.Text = "%以上"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(627, 80)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(23, 20)
        Me.Label29.TabIndex = 106
        Me.Label29.Text = "が"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxCompModeHeightEx2
        '
        Me.cbxCompModeHeightEx2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCompModeHeightEx2.Items.AddRange(New Object() {"拡張範囲の分割イメージ合致率", "拡張範囲の終端色近似マッチ率"})
        Me.cbxCompModeHeightEx2.Location = New System.Drawing.Point(370, 80)
        Me.cbxCompModeHeightEx2.Name = "cbxCompModeHeightEx2"
        Me.cbxCompModeHeightEx2.Size = New System.Drawing.Size(257, 23)
        Me.cbxCompModeHeightEx2.TabIndex = 105
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(168, 110)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(11, 30)
        Me.Label30.TabIndex = 111
        Me.Label30.Text = "/"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(168, 80)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(11, 30)
        Me.Label31.TabIndex = 100
        Me.Label31.Text = "/"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudCompRateHeightEx2
        '
        Me.nudCompRateHeightEx2.DecimalPlaces = 2
        Me.nudCompRateHeightEx2.Location = New System.Drawing.Point(650, 80)
        Me.nudCompRateHeightEx2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudCompRateHeightEx2.Name = "nudCompRateHeightEx2"
        Me.nudCompRateHeightEx2.Size = New System.Drawing.Size(78, 22)
        Me.nudCompRateHeightEx2.TabIndex = 107
        Me.nudCompRateHeightEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCompRateHeightEx2.Value = New Decimal(New Integer() {96, 0, 0, 0})
        '
        'nudMaxHeightEx2
        '
        Me.nudMaxHeightEx2.Location = New System.Drawing.Point(188, 80)
        Me.nudMaxHeightEx2.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudMaxHeightEx2.Minimum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudMaxHeightEx2.Name = "nudMaxHeightEx2"
        Me.nudMaxHeightEx2.Size = New System.Drawing.Size(75, 22)
        Me.nudMaxHeightEx2.TabIndex = 101
        Me.nudMaxHeightEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMaxHeightEx2.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'nudUnitWidthEx2
        '
        Me.nudUnitWidthEx2.Location = New System.Drawing.Point(90, 110)
        Me.nudUnitWidthEx2.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudUnitWidthEx2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudUnitWidthEx2.Name = "nudUnitWidthEx2"
        Me.nudUnitWidthEx2.Size = New System.Drawing.Size(72, 22)
        Me.nudUnitWidthEx2.TabIndex = 110
        Me.nudUnitWidthEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudUnitWidthEx2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'nudMaxWidthEx2
        '
        Me.nudMaxWidthEx2.Location = New System.Drawing.Point(188, 110)
        Me.nudMaxWidthEx2.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudMaxWidthEx2.Minimum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudMaxWidthEx2.Name = "nudMaxWidthEx2"
        Me.nudMaxWidthEx2.Size = New System.Drawing.Size(75, 22)
        Me.nudMaxWidthEx2.TabIndex = 112
        Me.nudMaxWidthEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMaxWidthEx2.Value = New Decimal(New Integer() {2000, 0, 0, 0})
        '
        'nudUnitHeightEx2
        '
        Me.nudUnitHeightEx2.Location = New System.Drawing.Point(90, 80)
        Me.nudUnitHeightEx2.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudUnitHeightEx2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudUnitHeightEx2.Name = "nudUnitHeightEx2"
        Me.nudUnitHeightEx2.Size = New System.Drawing.Size(72, 22)
        Me.nudUnitHeightEx2.TabIndex = 99
        Me.nudUnitHeightEx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudUnitHeightEx2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(0, 60)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(594, 20)
        Me.Label32.TabIndex = 97
        Me.Label32.Text = "単位)pixel  拡張単位 / 拡張上限 / ScrollbarSize / 拡張停止判定："
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(50, 110)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(40, 20)
        Me.Label33.TabIndex = 109
        Me.Label33.Text = "横："
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(47, 80)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(43, 30)
        Me.Label34.TabIndex = 98
        Me.Label34.Text = "縦："
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(308, 10)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(163, 20)
        Me.Label35.TabIndex = 126
        Me.Label35.Text = "近似色オプション："
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkEnableEx2
        '
        Me.chkEnableEx2.Location = New System.Drawing.Point(0, 0)
        Me.chkEnableEx2.Name = "chkEnableEx2"
        Me.chkEnableEx2.Size = New System.Drawing.Size(318, 20)
        Me.chkEnableEx2.TabIndex = 1
        Me.chkEnableEx2.Text = "引き伸ばしオブジェクト指定{EX2}を有効"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(1041, 311)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(95, 35)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "ヘルプ(&H)"
        '
        'spFilter
        '
        Me.spFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.spFilter.Location = New System.Drawing.Point(0, 200)
        Me.spFilter.Name = "spFilter"
        Me.spFilter.Size = New System.Drawing.Size(1248, 10)
        Me.spFilter.TabIndex = 90
        Me.spFilter.TabStop = False
        '
        'cmnEndColor
        '
        Me.cmnEndColor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnEndColorDialog, Me.cmnEndColorPicker})
        '
        'cmnEndColorDialog
        '
        Me.cmnEndColorDialog.Index = 0
        Me.cmnEndColorDialog.Text = "終端色選択ダイアログを表示する..."
        '
        'cmnEndColorPicker
        '
        Me.cmnEndColorPicker.Index = 1
        Me.cmnEndColorPicker.Text = "カラーピッカーを起動する..."
        '
        'frmWindowSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(1248, 577)
        Me.Controls.Add(Me.spFilter)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("BIZ UDゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmWindowSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "キャプチャ対象範囲の設定"
        CType(Me.sbpAllCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpCapCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpStrCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxCapZahyo.ResumeLayout(False)
        CType(Me.nudCapZahyoTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCapZahyoLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCapZahyoRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCapZahyoBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTreeLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.tbcQuery.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.tbcFooter.ResumeLayout(False)
        Me.tpZaihyo.ResumeLayout(False)
        Me.tpEx1Option.ResumeLayout(False)
        CType(Me.nudDistanceEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCompRateWidthEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBarWidthEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBarHeightEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCompRateHeightEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxHeightEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudUnitWidthEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxWidthEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudUnitHeightEx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEx2Option.ResumeLayout(False)
        CType(Me.nudDistanceEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCompRateWidthEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBarWidthEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBarHeightEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCompRateHeightEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxHeightEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudUnitWidthEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxWidthEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudUnitHeightEx2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
