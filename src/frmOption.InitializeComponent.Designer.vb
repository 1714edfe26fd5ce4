Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOption))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtSaveToDir1 = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cbxSaveToClipboard = New System.Windows.Forms.CheckBox()
        Me.cbxSaveToDir1 = New System.Windows.Forms.CheckBox()
        Me.cbxSaveToDir2 = New System.Windows.Forms.CheckBox()
        Me.cbxSaveToDir3 = New System.Windows.Forms.CheckBox()
        Me.txtSaveToDir2 = New System.Windows.Forms.TextBox()
        Me.txtSaveToDir3 = New System.Windows.Forms.TextBox()
        Me.btnSaveToDir1 = New System.Windows.Forms.Button()
        Me.btnSaveToDir2 = New System.Windows.Forms.Button()
        Me.btnSaveToDir3 = New System.Windows.Forms.Button()
        Me.cbxExtension1 = New System.Windows.Forms.ComboBox()
        Me.cbxExtension2 = New System.Windows.Forms.ComboBox()
        Me.cbxExtension3 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtCommandLineDir2 = New System.Windows.Forms.TextBox()
        Me.txtCommandLineDir1 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtCommandLineClip = New System.Windows.Forms.TextBox()
        Me.btnBackColorDir2 = New System.Windows.Forms.Button()
        Me.lblBackColorDir2 = New System.Windows.Forms.Label()
        Me.btnBackColorClip = New System.Windows.Forms.Button()
        Me.lblBackColorClip = New System.Windows.Forms.Label()
        Me.nudTransparentClip = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.nudTransparentDir2 = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSaveToFileName3 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSaveToFileName2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSaveToFileName1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSaveToSubDir3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSaveToSubDir2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSaveToSubDir1 = New System.Windows.Forms.TextBox()
        Me.btnBackColorDir1 = New System.Windows.Forms.Button()
        Me.nudTransparentDir1 = New System.Windows.Forms.NumericUpDown()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblBackColorDir1 = New System.Windows.Forms.Label()
        Me.nudTransparentDir3 = New System.Windows.Forms.NumericUpDown()
        Me.btnBackColorDir3 = New System.Windows.Forms.Button()
        Me.txtCommandLineDir3 = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblBackColorDir3 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblCounterLastDt5 = New System.Windows.Forms.Label()
        Me.cbxCounterReset5 = New System.Windows.Forms.ComboBox()
        Me.lblCounterLastDt4 = New System.Windows.Forms.Label()
        Me.cbxCounterReset4 = New System.Windows.Forms.ComboBox()
        Me.lblCounterLastDt3 = New System.Windows.Forms.Label()
        Me.cbxCounterReset3 = New System.Windows.Forms.ComboBox()
        Me.lblCounterLastDt2 = New System.Windows.Forms.Label()
        Me.cbxCounterReset2 = New System.Windows.Forms.ComboBox()
        Me.lblCounterLastDt1 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cbxCounterReset1 = New System.Windows.Forms.ComboBox()
        Me.nudCounterSize5 = New System.Windows.Forms.NumericUpDown()
        Me.nudCounterSize4 = New System.Windows.Forms.NumericUpDown()
        Me.nudCounterSize3 = New System.Windows.Forms.NumericUpDown()
        Me.nudCounterSize2 = New System.Windows.Forms.NumericUpDown()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.nudCounterSize1 = New System.Windows.Forms.NumericUpDown()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.nudCounter5 = New System.Windows.Forms.NumericUpDown()
        Me.nudCounter4 = New System.Windows.Forms.NumericUpDown()
        Me.nudCounter3 = New System.Windows.Forms.NumericUpDown()
        Me.nudCounter2 = New System.Windows.Forms.NumericUpDown()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.nudCounter1 = New System.Windows.Forms.NumericUpDown()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.chkKeyTimer = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnDelKey = New System.Windows.Forms.Button()
        Me.btnEditKey = New System.Windows.Forms.Button()
        Me.btnAddKey = New System.Windows.Forms.Button()
        Me.chkKeyEnableRunDir3 = New System.Windows.Forms.CheckBox()
        Me.chkKeyEnableSaveDir3 = New System.Windows.Forms.CheckBox()
        Me.chkKeyEnableRunDir2 = New System.Windows.Forms.CheckBox()
        Me.chkKeyEnableSaveDir2 = New System.Windows.Forms.CheckBox()
        Me.chkKeyEnableRunDir1 = New System.Windows.Forms.CheckBox()
        Me.chkKeyEnableRunClip = New System.Windows.Forms.CheckBox()
        Me.chkKeyEnableSaveClip = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.chkKeyEnableSaveDir1 = New System.Windows.Forms.CheckBox()
        Me.chkKeyDrawMouse = New System.Windows.Forms.CheckBox()
        Me.cbxKeyButton = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cbxKeyFavorite = New System.Windows.Forms.ComboBox()
        Me.cbxKeys = New System.Windows.Forms.ComboBox()
        Me.lvKeys = New System.Windows.Forms.ListView()
        Me.chKeys = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chActionFavorite = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chActionButton = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chTimer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDrawMouse = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chSaveOption = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableSaveClip = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableSaveDir1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableSaveDir2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableSaveDir3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableRunClip = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableRunDir1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableRunDir2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chKeyEnableRunDir3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkWarningStretch = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.nudMaxShowTextCount = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.nudMainWindowTransparent = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.nudWindowSearchTransparent = New System.Windows.Forms.NumericUpDown()
        Me.chkTrace = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.rbMinFilterOff = New System.Windows.Forms.RadioButton()
        Me.rbMinFilterOn = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtKeyTimerCancel = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.nudTimer = New System.Windows.Forms.NumericUpDown()
        Me.txtKeyTimerReady = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkTimerHotKey = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtKeyTimerReset = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.nudTransparentClip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTransparentDir2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTransparentDir1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.nudTransparentDir3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.nudCounterSize5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounterSize4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounterSize3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounterSize2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounterSize1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounter5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounter4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounter3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounter2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCounter1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.nudMaxShowTextCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMainWindowTransparent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWindowSearchTransparent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(694, 516)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(124, 30)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "適用(&S)"
        '
        'txtSaveToDir1
        '
        Me.txtSaveToDir1.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToDir1.Location = New System.Drawing.Point(213, 80)
        Me.txtSaveToDir1.Name = "txtSaveToDir1"
        Me.txtSaveToDir1.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToDir1.TabIndex = 6
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(829, 516)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(123, 30)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "閉じる(&C)"
        '
        'cbxSaveToClipboard
        '
        Me.cbxSaveToClipboard.Location = New System.Drawing.Point(11, 10)
        Me.cbxSaveToClipboard.Name = "cbxSaveToClipboard"
        Me.cbxSaveToClipboard.Size = New System.Drawing.Size(168, 20)
        Me.cbxSaveToClipboard.TabIndex = 0
        Me.cbxSaveToClipboard.Text = "クリップボード"
        '
        'cbxSaveToDir1
        '
        Me.cbxSaveToDir1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbxSaveToDir1.Location = New System.Drawing.Point(11, 80)
        Me.cbxSaveToDir1.Name = "cbxSaveToDir1"
        Me.cbxSaveToDir1.Size = New System.Drawing.Size(112, 20)
        Me.cbxSaveToDir1.TabIndex = 4
        Me.cbxSaveToDir1.Text = "フォルダ１"
        Me.cbxSaveToDir1.UseVisualStyleBackColor = False
        '
        'cbxSaveToDir2
        '
        Me.cbxSaveToDir2.Location = New System.Drawing.Point(11, 210)
        Me.cbxSaveToDir2.Name = "cbxSaveToDir2"
        Me.cbxSaveToDir2.Size = New System.Drawing.Size(112, 20)
        Me.cbxSaveToDir2.TabIndex = 13
        Me.cbxSaveToDir2.Text = "フォルダ２"
        '
        'cbxSaveToDir3
        '
        Me.cbxSaveToDir3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbxSaveToDir3.Location = New System.Drawing.Point(11, 340)
        Me.cbxSaveToDir3.Name = "cbxSaveToDir3"
        Me.cbxSaveToDir3.Size = New System.Drawing.Size(112, 20)
        Me.cbxSaveToDir3.TabIndex = 22
        Me.cbxSaveToDir3.Text = "フォルダ３"
        Me.cbxSaveToDir3.UseVisualStyleBackColor = False
        '
        'txtSaveToDir2
        '
        Me.txtSaveToDir2.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToDir2.Location = New System.Drawing.Point(213, 210)
        Me.txtSaveToDir2.Name = "txtSaveToDir2"
        Me.txtSaveToDir2.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToDir2.TabIndex = 15
        '
        'txtSaveToDir3
        '
        Me.txtSaveToDir3.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToDir3.Location = New System.Drawing.Point(213, 340)
        Me.txtSaveToDir3.Name = "txtSaveToDir3"
        Me.txtSaveToDir3.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToDir3.TabIndex = 24
        '
        'btnSaveToDir1
        '
        Me.btnSaveToDir1.Location = New System.Drawing.Point(123, 80)
        Me.btnSaveToDir1.Name = "btnSaveToDir1"
        Me.btnSaveToDir1.Size = New System.Drawing.Size(79, 25)
        Me.btnSaveToDir1.TabIndex = 5
        Me.btnSaveToDir1.TabStop = False
        Me.btnSaveToDir1.Text = "参照"
        '
        'btnSaveToDir2
        '
        Me.btnSaveToDir2.Location = New System.Drawing.Point(123, 210)
        Me.btnSaveToDir2.Name = "btnSaveToDir2"
        Me.btnSaveToDir2.Size = New System.Drawing.Size(79, 25)
        Me.btnSaveToDir2.TabIndex = 14
        Me.btnSaveToDir2.TabStop = False
        Me.btnSaveToDir2.Text = "参照"
        '
        'btnSaveToDir3
        '
        Me.btnSaveToDir3.Location = New System.Drawing.Point(123, 340)
        Me.btnSaveToDir3.Name = "btnSaveToDir3"
        Me.btnSaveToDir3.Size = New System.Drawing.Size(79, 25)
        Me.btnSaveToDir3.TabIndex = 23
        Me.btnSaveToDir3.TabStop = False
        Me.btnSaveToDir3.Text = "参照"
        '
        'cbxExtension1
        '
        Me.cbxExtension1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxExtension1.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxExtension1.Items.AddRange(New Object() {"PNG", "JPG", "BMP"})
        Me.cbxExtension1.Location = New System.Drawing.Point(818, 110)
        Me.cbxExtension1.Name = "cbxExtension1"
        Me.cbxExtension1.Size = New System.Drawing.Size(100, 25)
        Me.cbxExtension1.TabIndex = 10
        '
        'cbxExtension2
        '
        Me.cbxExtension2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxExtension2.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxExtension2.Items.AddRange(New Object() {"PNG", "JPG", "BMP"})
        Me.cbxExtension2.Location = New System.Drawing.Point(818, 240)
        Me.cbxExtension2.Name = "cbxExtension2"
        Me.cbxExtension2.Size = New System.Drawing.Size(100, 25)
        Me.cbxExtension2.TabIndex = 19
        '
        'cbxExtension3
        '
        Me.cbxExtension3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxExtension3.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxExtension3.Items.AddRange(New Object() {"PNG", "JPG", "BMP"})
        Me.cbxExtension3.Location = New System.Drawing.Point(818, 370)
        Me.cbxExtension3.Name = "cbxExtension3"
        Me.cbxExtension3.Size = New System.Drawing.Size(100, 25)
        Me.cbxExtension3.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(739, 110)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 20)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "拡張子："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(739, 240)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 20)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "拡張子："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(739, 370)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 20)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "拡張子："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(11, 10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(941, 499)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.txtCommandLineDir2)
        Me.TabPage1.Controls.Add(Me.txtCommandLineDir1)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.txtCommandLineClip)
        Me.TabPage1.Controls.Add(Me.btnBackColorDir2)
        Me.TabPage1.Controls.Add(Me.lblBackColorDir2)
        Me.TabPage1.Controls.Add(Me.btnBackColorClip)
        Me.TabPage1.Controls.Add(Me.lblBackColorClip)
        Me.TabPage1.Controls.Add(Me.nudTransparentClip)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.nudTransparentDir2)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtSaveToFileName3)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txtSaveToFileName2)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtSaveToFileName1)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtSaveToSubDir3)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtSaveToSubDir2)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtSaveToSubDir1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtSaveToDir3)
        Me.TabPage1.Controls.Add(Me.txtSaveToDir2)
        Me.TabPage1.Controls.Add(Me.cbxExtension3)
        Me.TabPage1.Controls.Add(Me.txtSaveToDir1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cbxSaveToClipboard)
        Me.TabPage1.Controls.Add(Me.cbxSaveToDir3)
        Me.TabPage1.Controls.Add(Me.btnSaveToDir1)
        Me.TabPage1.Controls.Add(Me.btnSaveToDir2)
        Me.TabPage1.Controls.Add(Me.btnSaveToDir3)
        Me.TabPage1.Controls.Add(Me.cbxSaveToDir1)
        Me.TabPage1.Controls.Add(Me.cbxExtension2)
        Me.TabPage1.Controls.Add(Me.cbxExtension1)
        Me.TabPage1.Controls.Add(Me.cbxSaveToDir2)
        Me.TabPage1.Controls.Add(Me.btnBackColorDir1)
        Me.TabPage1.Controls.Add(Me.nudTransparentDir1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.nudTransparentDir3)
        Me.TabPage1.Controls.Add(Me.btnBackColorDir3)
        Me.TabPage1.Controls.Add(Me.txtCommandLineDir3)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(933, 470)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "保存先"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Location = New System.Drawing.Point(45, 300)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(168, 20)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "保存後実行コマンド："
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCommandLineDir2
        '
        Me.txtCommandLineDir2.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCommandLineDir2.Location = New System.Drawing.Point(213, 300)
        Me.txtCommandLineDir2.Name = "txtCommandLineDir2"
        Me.txtCommandLineDir2.Size = New System.Drawing.Size(493, 24)
        Me.txtCommandLineDir2.TabIndex = 18
        '
        'txtCommandLineDir1
        '
        Me.txtCommandLineDir1.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCommandLineDir1.Location = New System.Drawing.Point(213, 170)
        Me.txtCommandLineDir1.Name = "txtCommandLineDir1"
        Me.txtCommandLineDir1.Size = New System.Drawing.Size(493, 24)
        Me.txtCommandLineDir1.TabIndex = 9
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Location = New System.Drawing.Point(45, 40)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(168, 20)
        Me.Label23.TabIndex = 52
        Me.Label23.Text = "保存後実行コマンド："
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCommandLineClip
        '
        Me.txtCommandLineClip.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCommandLineClip.Location = New System.Drawing.Point(213, 40)
        Me.txtCommandLineClip.Name = "txtCommandLineClip"
        Me.txtCommandLineClip.Size = New System.Drawing.Size(493, 24)
        Me.txtCommandLineClip.TabIndex = 1
        '
        'btnBackColorDir2
        '
        Me.btnBackColorDir2.Location = New System.Drawing.Point(728, 300)
        Me.btnBackColorDir2.Name = "btnBackColorDir2"
        Me.btnBackColorDir2.Size = New System.Drawing.Size(78, 25)
        Me.btnBackColorDir2.TabIndex = 21
        Me.btnBackColorDir2.TabStop = False
        Me.btnBackColorDir2.Text = "背景色"
        '
        'lblBackColorDir2
        '
        Me.lblBackColorDir2.BackColor = System.Drawing.SystemColors.Control
        Me.lblBackColorDir2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackColorDir2.Location = New System.Drawing.Point(818, 300)
        Me.lblBackColorDir2.Name = "lblBackColorDir2"
        Me.lblBackColorDir2.Size = New System.Drawing.Size(100, 20)
        Me.lblBackColorDir2.TabIndex = 21
        Me.lblBackColorDir2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnBackColorClip
        '
        Me.btnBackColorClip.Location = New System.Drawing.Point(728, 40)
        Me.btnBackColorClip.Name = "btnBackColorClip"
        Me.btnBackColorClip.Size = New System.Drawing.Size(78, 25)
        Me.btnBackColorClip.TabIndex = 3
        Me.btnBackColorClip.TabStop = False
        Me.btnBackColorClip.Text = "背景色"
        '
        'lblBackColorClip
        '
        Me.lblBackColorClip.BackColor = System.Drawing.SystemColors.Control
        Me.lblBackColorClip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackColorClip.Location = New System.Drawing.Point(818, 40)
        Me.lblBackColorClip.Name = "lblBackColorClip"
        Me.lblBackColorClip.Size = New System.Drawing.Size(100, 20)
        Me.lblBackColorClip.TabIndex = 4
        Me.lblBackColorClip.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudTransparentClip
        '
        Me.nudTransparentClip.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudTransparentClip.Location = New System.Drawing.Point(818, 10)
        Me.nudTransparentClip.Name = "nudTransparentClip"
        Me.nudTransparentClip.Size = New System.Drawing.Size(100, 22)
        Me.nudTransparentClip.TabIndex = 2
        Me.nudTransparentClip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudTransparentClip.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Location = New System.Drawing.Point(717, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(101, 20)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "背景透過率："
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudTransparentDir2
        '
        Me.nudTransparentDir2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudTransparentDir2.Location = New System.Drawing.Point(818, 270)
        Me.nudTransparentDir2.Name = "nudTransparentDir2"
        Me.nudTransparentDir2.Size = New System.Drawing.Size(100, 22)
        Me.nudTransparentDir2.TabIndex = 20
        Me.nudTransparentDir2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudTransparentDir2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Location = New System.Drawing.Point(717, 270)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(101, 20)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "背景透過率："
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(45, 400)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(168, 20)
        Me.Label9.TabIndex = 48
        Me.Label9.Text = "※ファイル名："
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSaveToFileName3
        '
        Me.txtSaveToFileName3.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToFileName3.Location = New System.Drawing.Point(213, 400)
        Me.txtSaveToFileName3.Name = "txtSaveToFileName3"
        Me.txtSaveToFileName3.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToFileName3.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(45, 270)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(168, 20)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "※ファイル名："
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSaveToFileName2
        '
        Me.txtSaveToFileName2.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToFileName2.Location = New System.Drawing.Point(213, 270)
        Me.txtSaveToFileName2.Name = "txtSaveToFileName2"
        Me.txtSaveToFileName2.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToFileName2.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(45, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(168, 20)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "※ファイル名："
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSaveToFileName1
        '
        Me.txtSaveToFileName1.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToFileName1.Location = New System.Drawing.Point(213, 140)
        Me.txtSaveToFileName1.Name = "txtSaveToFileName1"
        Me.txtSaveToFileName1.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToFileName1.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(45, 370)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(168, 20)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "※サブフォルダ名："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSaveToSubDir3
        '
        Me.txtSaveToSubDir3.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToSubDir3.Location = New System.Drawing.Point(213, 370)
        Me.txtSaveToSubDir3.Name = "txtSaveToSubDir3"
        Me.txtSaveToSubDir3.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToSubDir3.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(45, 240)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 20)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "※サブフォルダ名："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSaveToSubDir2
        '
        Me.txtSaveToSubDir2.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToSubDir2.Location = New System.Drawing.Point(213, 240)
        Me.txtSaveToSubDir2.Name = "txtSaveToSubDir2"
        Me.txtSaveToSubDir2.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToSubDir2.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(45, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 20)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "※サブフォルダ名："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSaveToSubDir1
        '
        Me.txtSaveToSubDir1.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSaveToSubDir1.Location = New System.Drawing.Point(213, 110)
        Me.txtSaveToSubDir1.Name = "txtSaveToSubDir1"
        Me.txtSaveToSubDir1.Size = New System.Drawing.Size(493, 24)
        Me.txtSaveToSubDir1.TabIndex = 7
        '
        'btnBackColorDir1
        '
        Me.btnBackColorDir1.BackColor = System.Drawing.SystemColors.Control
        Me.btnBackColorDir1.Location = New System.Drawing.Point(728, 170)
        Me.btnBackColorDir1.Name = "btnBackColorDir1"
        Me.btnBackColorDir1.Size = New System.Drawing.Size(78, 25)
        Me.btnBackColorDir1.TabIndex = 12
        Me.btnBackColorDir1.TabStop = False
        Me.btnBackColorDir1.Text = "背景色"
        Me.btnBackColorDir1.UseVisualStyleBackColor = False
        '
        'nudTransparentDir1
        '
        Me.nudTransparentDir1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudTransparentDir1.Location = New System.Drawing.Point(818, 140)
        Me.nudTransparentDir1.Name = "nudTransparentDir1"
        Me.nudTransparentDir1.Size = New System.Drawing.Size(100, 22)
        Me.nudTransparentDir1.TabIndex = 11
        Me.nudTransparentDir1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudTransparentDir1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.lblBackColorDir1)
        Me.Panel1.Location = New System.Drawing.Point(0, 70)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(930, 130)
        Me.Panel1.TabIndex = 5
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(45, 100)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(168, 20)
        Me.Label24.TabIndex = 45
        Me.Label24.Text = "保存後実行コマンド："
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(717, 70)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(101, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "背景透過率："
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBackColorDir1
        '
        Me.lblBackColorDir1.BackColor = System.Drawing.SystemColors.Control
        Me.lblBackColorDir1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackColorDir1.Location = New System.Drawing.Point(818, 100)
        Me.lblBackColorDir1.Name = "lblBackColorDir1"
        Me.lblBackColorDir1.Size = New System.Drawing.Size(100, 20)
        Me.lblBackColorDir1.TabIndex = 3
        Me.lblBackColorDir1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudTransparentDir3
        '
        Me.nudTransparentDir3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudTransparentDir3.Location = New System.Drawing.Point(818, 400)
        Me.nudTransparentDir3.Name = "nudTransparentDir3"
        Me.nudTransparentDir3.Size = New System.Drawing.Size(100, 22)
        Me.nudTransparentDir3.TabIndex = 29
        Me.nudTransparentDir3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudTransparentDir3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'btnBackColorDir3
        '
        Me.btnBackColorDir3.BackColor = System.Drawing.SystemColors.Control
        Me.btnBackColorDir3.Location = New System.Drawing.Point(728, 430)
        Me.btnBackColorDir3.Name = "btnBackColorDir3"
        Me.btnBackColorDir3.Size = New System.Drawing.Size(78, 25)
        Me.btnBackColorDir3.TabIndex = 30
        Me.btnBackColorDir3.TabStop = False
        Me.btnBackColorDir3.Text = "背景色"
        Me.btnBackColorDir3.UseVisualStyleBackColor = False
        '
        'txtCommandLineDir3
        '
        Me.txtCommandLineDir3.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCommandLineDir3.Location = New System.Drawing.Point(213, 430)
        Me.txtCommandLineDir3.Name = "txtCommandLineDir3"
        Me.txtCommandLineDir3.Size = New System.Drawing.Size(493, 24)
        Me.txtCommandLineDir3.TabIndex = 27
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.lblBackColorDir3)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Location = New System.Drawing.Point(0, 330)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(930, 130)
        Me.Panel2.TabIndex = 50
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(706, 70)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "背景透過率："
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBackColorDir3
        '
        Me.lblBackColorDir3.BackColor = System.Drawing.SystemColors.Control
        Me.lblBackColorDir3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackColorDir3.Location = New System.Drawing.Point(818, 100)
        Me.lblBackColorDir3.Name = "lblBackColorDir3"
        Me.lblBackColorDir3.Size = New System.Drawing.Size(100, 20)
        Me.lblBackColorDir3.TabIndex = 3
        Me.lblBackColorDir3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(45, 100)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(168, 20)
        Me.Label26.TabIndex = 56
        Me.Label26.Text = "保存後実行コマンド："
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.lblCounterLastDt5)
        Me.TabPage3.Controls.Add(Me.cbxCounterReset5)
        Me.TabPage3.Controls.Add(Me.lblCounterLastDt4)
        Me.TabPage3.Controls.Add(Me.cbxCounterReset4)
        Me.TabPage3.Controls.Add(Me.lblCounterLastDt3)
        Me.TabPage3.Controls.Add(Me.cbxCounterReset3)
        Me.TabPage3.Controls.Add(Me.lblCounterLastDt2)
        Me.TabPage3.Controls.Add(Me.cbxCounterReset2)
        Me.TabPage3.Controls.Add(Me.lblCounterLastDt1)
        Me.TabPage3.Controls.Add(Me.Label41)
        Me.TabPage3.Controls.Add(Me.Label40)
        Me.TabPage3.Controls.Add(Me.cbxCounterReset1)
        Me.TabPage3.Controls.Add(Me.nudCounterSize5)
        Me.TabPage3.Controls.Add(Me.nudCounterSize4)
        Me.TabPage3.Controls.Add(Me.nudCounterSize3)
        Me.TabPage3.Controls.Add(Me.nudCounterSize2)
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.nudCounterSize1)
        Me.TabPage3.Controls.Add(Me.Label38)
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.TabPage3.Controls.Add(Me.Label36)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.nudCounter5)
        Me.TabPage3.Controls.Add(Me.nudCounter4)
        Me.TabPage3.Controls.Add(Me.nudCounter3)
        Me.TabPage3.Controls.Add(Me.nudCounter2)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.nudCounter1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(933, 470)
        Me.TabPage3.TabIndex = 5
        Me.TabPage3.Text = "連番"
        '
        'lblCounterLastDt5
        '
        Me.lblCounterLastDt5.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounterLastDt5.Location = New System.Drawing.Point(556, 178)
        Me.lblCounterLastDt5.Name = "lblCounterLastDt5"
        Me.lblCounterLastDt5.Size = New System.Drawing.Size(137, 23)
        Me.lblCounterLastDt5.TabIndex = 20
        Me.lblCounterLastDt5.Text = "yyyy/MM/dd(Ｎ)"
        Me.lblCounterLastDt5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxCounterReset5
        '
        Me.cbxCounterReset5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCounterReset5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxCounterReset5.Items.AddRange(New Object() {"", "年またぎ", "月またぎ", "日またぎ", "週(日曜日)またぎ", "週(月曜日)またぎ", "週(火曜日)またぎ", "週(水曜日)またぎ", "週(木曜日)またぎ", "週(金曜日)またぎ", "週(土曜日)またぎ"})
        Me.cbxCounterReset5.Location = New System.Drawing.Point(336, 175)
        Me.cbxCounterReset5.Name = "cbxCounterReset5"
        Me.cbxCounterReset5.Size = New System.Drawing.Size(200, 24)
        Me.cbxCounterReset5.TabIndex = 19
        '
        'lblCounterLastDt4
        '
        Me.lblCounterLastDt4.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounterLastDt4.Location = New System.Drawing.Point(556, 146)
        Me.lblCounterLastDt4.Name = "lblCounterLastDt4"
        Me.lblCounterLastDt4.Size = New System.Drawing.Size(137, 24)
        Me.lblCounterLastDt4.TabIndex = 16
        Me.lblCounterLastDt4.Text = "yyyy/MM/dd(Ｎ)"
        Me.lblCounterLastDt4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxCounterReset4
        '
        Me.cbxCounterReset4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCounterReset4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxCounterReset4.Items.AddRange(New Object() {"", "年またぎ", "月またぎ", "日またぎ", "週(日曜日)またぎ", "週(月曜日)またぎ", "週(火曜日)またぎ", "週(水曜日)またぎ", "週(木曜日)またぎ", "週(金曜日)またぎ", "週(土曜日)またぎ"})
        Me.cbxCounterReset4.Location = New System.Drawing.Point(336, 144)
        Me.cbxCounterReset4.Name = "cbxCounterReset4"
        Me.cbxCounterReset4.Size = New System.Drawing.Size(200, 24)
        Me.cbxCounterReset4.TabIndex = 15
        '
        'lblCounterLastDt3
        '
        Me.lblCounterLastDt3.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounterLastDt3.Location = New System.Drawing.Point(556, 114)
        Me.lblCounterLastDt3.Name = "lblCounterLastDt3"
        Me.lblCounterLastDt3.Size = New System.Drawing.Size(137, 24)
        Me.lblCounterLastDt3.TabIndex = 12
        Me.lblCounterLastDt3.Text = "yyyy/MM/dd(Ｎ)"
        Me.lblCounterLastDt3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxCounterReset3
        '
        Me.cbxCounterReset3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCounterReset3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxCounterReset3.Items.AddRange(New Object() {"", "年またぎ", "月またぎ", "日またぎ", "週(日曜日)またぎ", "週(月曜日)またぎ", "週(火曜日)またぎ", "週(水曜日)またぎ", "週(木曜日)またぎ", "週(金曜日)またぎ", "週(土曜日)またぎ"})
        Me.cbxCounterReset3.Location = New System.Drawing.Point(336, 111)
        Me.cbxCounterReset3.Name = "cbxCounterReset3"
        Me.cbxCounterReset3.Size = New System.Drawing.Size(200, 24)
        Me.cbxCounterReset3.TabIndex = 11
        '
        'lblCounterLastDt2
        '
        Me.lblCounterLastDt2.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounterLastDt2.Location = New System.Drawing.Point(556, 82)
        Me.lblCounterLastDt2.Name = "lblCounterLastDt2"
        Me.lblCounterLastDt2.Size = New System.Drawing.Size(137, 24)
        Me.lblCounterLastDt2.TabIndex = 8
        Me.lblCounterLastDt2.Text = "yyyy/MM/dd(Ｎ)"
        Me.lblCounterLastDt2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxCounterReset2
        '
        Me.cbxCounterReset2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCounterReset2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxCounterReset2.Items.AddRange(New Object() {"", "年またぎ", "月またぎ", "日またぎ", "週(日曜日)またぎ", "週(月曜日)またぎ", "週(火曜日)またぎ", "週(水曜日)またぎ", "週(木曜日)またぎ", "週(金曜日)またぎ", "週(土曜日)またぎ"})
        Me.cbxCounterReset2.Location = New System.Drawing.Point(336, 80)
        Me.cbxCounterReset2.Name = "cbxCounterReset2"
        Me.cbxCounterReset2.Size = New System.Drawing.Size(200, 24)
        Me.cbxCounterReset2.TabIndex = 7
        '
        'lblCounterLastDt1
        '
        Me.lblCounterLastDt1.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounterLastDt1.Location = New System.Drawing.Point(556, 51)
        Me.lblCounterLastDt1.Name = "lblCounterLastDt1"
        Me.lblCounterLastDt1.Size = New System.Drawing.Size(137, 24)
        Me.lblCounterLastDt1.TabIndex = 4
        Me.lblCounterLastDt1.Text = "yyyy/MM/dd(Ｎ)"
        Me.lblCounterLastDt1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.SystemColors.Control
        Me.Label41.Location = New System.Drawing.Point(556, 15)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(95, 20)
        Me.Label41.TabIndex = 78
        Me.Label41.Text = "最終利用日"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.Location = New System.Drawing.Point(333, 15)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(149, 20)
        Me.Label40.TabIndex = 77
        Me.Label40.Text = "初期化タイミング"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxCounterReset1
        '
        Me.cbxCounterReset1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCounterReset1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxCounterReset1.Items.AddRange(New Object() {"", "年またぎ", "月またぎ", "日またぎ", "週(日曜日)またぎ", "週(月曜日)またぎ", "週(火曜日)またぎ", "週(水曜日)またぎ", "週(木曜日)またぎ", "週(金曜日)またぎ", "週(土曜日)またぎ"})
        Me.cbxCounterReset1.Location = New System.Drawing.Point(336, 49)
        Me.cbxCounterReset1.Name = "cbxCounterReset1"
        Me.cbxCounterReset1.Size = New System.Drawing.Size(200, 24)
        Me.cbxCounterReset1.TabIndex = 2
        '
        'nudCounterSize5
        '
        Me.nudCounterSize5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounterSize5.Location = New System.Drawing.Point(87, 176)
        Me.nudCounterSize5.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudCounterSize5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCounterSize5.Name = "nudCounterSize5"
        Me.nudCounterSize5.Size = New System.Drawing.Size(60, 22)
        Me.nudCounterSize5.TabIndex = 17
        Me.nudCounterSize5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounterSize5.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'nudCounterSize4
        '
        Me.nudCounterSize4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounterSize4.Location = New System.Drawing.Point(87, 145)
        Me.nudCounterSize4.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudCounterSize4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCounterSize4.Name = "nudCounterSize4"
        Me.nudCounterSize4.Size = New System.Drawing.Size(60, 22)
        Me.nudCounterSize4.TabIndex = 13
        Me.nudCounterSize4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounterSize4.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'nudCounterSize3
        '
        Me.nudCounterSize3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounterSize3.Location = New System.Drawing.Point(87, 114)
        Me.nudCounterSize3.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudCounterSize3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCounterSize3.Name = "nudCounterSize3"
        Me.nudCounterSize3.Size = New System.Drawing.Size(60, 22)
        Me.nudCounterSize3.TabIndex = 9
        Me.nudCounterSize3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounterSize3.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'nudCounterSize2
        '
        Me.nudCounterSize2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounterSize2.Location = New System.Drawing.Point(87, 82)
        Me.nudCounterSize2.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudCounterSize2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCounterSize2.Name = "nudCounterSize2"
        Me.nudCounterSize2.Size = New System.Drawing.Size(60, 22)
        Me.nudCounterSize2.TabIndex = 5
        Me.nudCounterSize2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounterSize2.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.Location = New System.Drawing.Point(84, 15)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(46, 20)
        Me.Label39.TabIndex = 75
        Me.Label39.Text = "桁数"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudCounterSize1
        '
        Me.nudCounterSize1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounterSize1.Location = New System.Drawing.Point(87, 51)
        Me.nudCounterSize1.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudCounterSize1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCounterSize1.Name = "nudCounterSize1"
        Me.nudCounterSize1.Size = New System.Drawing.Size(60, 22)
        Me.nudCounterSize1.TabIndex = 0
        Me.nudCounterSize1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounterSize1.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.Location = New System.Drawing.Point(15, 176)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(55, 24)
        Me.Label38.TabIndex = 69
        Me.Label38.Text = "{N5}："
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.Location = New System.Drawing.Point(15, 145)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(55, 24)
        Me.Label37.TabIndex = 68
        Me.Label37.Text = "{N4}："
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.Location = New System.Drawing.Point(15, 114)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(55, 24)
        Me.Label36.TabIndex = 67
        Me.Label36.Text = "{N3}："
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.Location = New System.Drawing.Point(15, 82)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(55, 24)
        Me.Label35.TabIndex = 66
        Me.Label35.Text = "{N2}："
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudCounter5
        '
        Me.nudCounter5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounter5.Location = New System.Drawing.Point(158, 176)
        Me.nudCounter5.Maximum = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.nudCounter5.Name = "nudCounter5"
        Me.nudCounter5.Size = New System.Drawing.Size(157, 22)
        Me.nudCounter5.TabIndex = 18
        Me.nudCounter5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounter5.Value = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        '
        'nudCounter4
        '
        Me.nudCounter4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounter4.Location = New System.Drawing.Point(158, 145)
        Me.nudCounter4.Maximum = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.nudCounter4.Name = "nudCounter4"
        Me.nudCounter4.Size = New System.Drawing.Size(157, 22)
        Me.nudCounter4.TabIndex = 14
        Me.nudCounter4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounter4.Value = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        '
        'nudCounter3
        '
        Me.nudCounter3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounter3.Location = New System.Drawing.Point(158, 114)
        Me.nudCounter3.Maximum = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.nudCounter3.Name = "nudCounter3"
        Me.nudCounter3.Size = New System.Drawing.Size(157, 22)
        Me.nudCounter3.TabIndex = 10
        Me.nudCounter3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounter3.Value = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        '
        'nudCounter2
        '
        Me.nudCounter2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounter2.Location = New System.Drawing.Point(158, 82)
        Me.nudCounter2.Maximum = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.nudCounter2.Name = "nudCounter2"
        Me.nudCounter2.Size = New System.Drawing.Size(157, 22)
        Me.nudCounter2.TabIndex = 6
        Me.nudCounter2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounter2.Value = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Location = New System.Drawing.Point(15, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(55, 24)
        Me.Label28.TabIndex = 65
        Me.Label28.Text = "{N1}："
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Location = New System.Drawing.Point(155, 15)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(63, 20)
        Me.Label27.TabIndex = 64
        Me.Label27.Text = "現在値"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudCounter1
        '
        Me.nudCounter1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCounter1.Location = New System.Drawing.Point(158, 51)
        Me.nudCounter1.Maximum = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.nudCounter1.Name = "nudCounter1"
        Me.nudCounter1.Size = New System.Drawing.Size(157, 22)
        Me.nudCounter1.TabIndex = 1
        Me.nudCounter1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCounter1.Value = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.chkKeyTimer)
        Me.TabPage5.Controls.Add(Me.GroupBox2)
        Me.TabPage5.Controls.Add(Me.lvKeys)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(933, 470)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "入力デバイスの割り当て"
        '
        'chkKeyTimer
        '
        Me.chkKeyTimer.Location = New System.Drawing.Point(700, 310)
        Me.chkKeyTimer.Name = "chkKeyTimer"
        Me.chkKeyTimer.Size = New System.Drawing.Size(207, 30)
        Me.chkKeyTimer.TabIndex = 1
        Me.chkKeyTimer.Text = "タイマーを使用"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnDelKey)
        Me.GroupBox2.Controls.Add(Me.btnEditKey)
        Me.GroupBox2.Controls.Add(Me.btnAddKey)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableRunDir3)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableSaveDir3)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableRunDir2)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableSaveDir2)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableRunDir1)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableRunClip)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableSaveClip)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.chkKeyEnableSaveDir1)
        Me.GroupBox2.Controls.Add(Me.chkKeyDrawMouse)
        Me.GroupBox2.Controls.Add(Me.cbxKeyButton)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.cbxKeyFavorite)
        Me.GroupBox2.Controls.Add(Me.cbxKeys)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 256)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(907, 200)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "入力デバイス反応時のアクション設定"
        '
        'btnDelKey
        '
        Me.btnDelKey.Location = New System.Drawing.Point(11, 160)
        Me.btnDelKey.Name = "btnDelKey"
        Me.btnDelKey.Size = New System.Drawing.Size(90, 30)
        Me.btnDelKey.TabIndex = 60
        Me.btnDelKey.TabStop = False
        Me.btnDelKey.Text = "削除"
        '
        'btnEditKey
        '
        Me.btnEditKey.Location = New System.Drawing.Point(786, 20)
        Me.btnEditKey.Name = "btnEditKey"
        Me.btnEditKey.Size = New System.Drawing.Size(98, 30)
        Me.btnEditKey.TabIndex = 59
        Me.btnEditKey.TabStop = False
        Me.btnEditKey.Text = "差し替え"
        '
        'btnAddKey
        '
        Me.btnAddKey.Location = New System.Drawing.Point(689, 20)
        Me.btnAddKey.Name = "btnAddKey"
        Me.btnAddKey.Size = New System.Drawing.Size(91, 30)
        Me.btnAddKey.TabIndex = 58
        Me.btnAddKey.TabStop = False
        Me.btnAddKey.Text = "追加"
        '
        'chkKeyEnableRunDir3
        '
        Me.chkKeyEnableRunDir3.Checked = True
        Me.chkKeyEnableRunDir3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableRunDir3.Location = New System.Drawing.Point(605, 170)
        Me.chkKeyEnableRunDir3.Name = "chkKeyEnableRunDir3"
        Me.chkKeyEnableRunDir3.Size = New System.Drawing.Size(269, 20)
        Me.chkKeyEnableRunDir3.TabIndex = 11
        Me.chkKeyEnableRunDir3.Text = "保存後実行コマンドも有効にする"
        '
        'chkKeyEnableSaveDir3
        '
        Me.chkKeyEnableSaveDir3.Checked = True
        Me.chkKeyEnableSaveDir3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableSaveDir3.Location = New System.Drawing.Point(210, 170)
        Me.chkKeyEnableSaveDir3.Name = "chkKeyEnableSaveDir3"
        Me.chkKeyEnableSaveDir3.Size = New System.Drawing.Size(390, 20)
        Me.chkKeyEnableSaveDir3.TabIndex = 10
        Me.chkKeyEnableSaveDir3.Text = "保存先３の設定が有効であれば保存する"
        '
        'chkKeyEnableRunDir2
        '
        Me.chkKeyEnableRunDir2.Checked = True
        Me.chkKeyEnableRunDir2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableRunDir2.Location = New System.Drawing.Point(605, 150)
        Me.chkKeyEnableRunDir2.Name = "chkKeyEnableRunDir2"
        Me.chkKeyEnableRunDir2.Size = New System.Drawing.Size(269, 20)
        Me.chkKeyEnableRunDir2.TabIndex = 9
        Me.chkKeyEnableRunDir2.Text = "保存後実行コマンドも有効にする"
        '
        'chkKeyEnableSaveDir2
        '
        Me.chkKeyEnableSaveDir2.Checked = True
        Me.chkKeyEnableSaveDir2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableSaveDir2.Location = New System.Drawing.Point(210, 150)
        Me.chkKeyEnableSaveDir2.Name = "chkKeyEnableSaveDir2"
        Me.chkKeyEnableSaveDir2.Size = New System.Drawing.Size(390, 20)
        Me.chkKeyEnableSaveDir2.TabIndex = 8
        Me.chkKeyEnableSaveDir2.Text = "保存先２の設定が有効であれば保存する"
        '
        'chkKeyEnableRunDir1
        '
        Me.chkKeyEnableRunDir1.Checked = True
        Me.chkKeyEnableRunDir1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableRunDir1.Location = New System.Drawing.Point(605, 130)
        Me.chkKeyEnableRunDir1.Name = "chkKeyEnableRunDir1"
        Me.chkKeyEnableRunDir1.Size = New System.Drawing.Size(269, 20)
        Me.chkKeyEnableRunDir1.TabIndex = 7
        Me.chkKeyEnableRunDir1.Text = "保存後実行コマンドも有効にする"
        '
        'chkKeyEnableRunClip
        '
        Me.chkKeyEnableRunClip.Checked = True
        Me.chkKeyEnableRunClip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableRunClip.Location = New System.Drawing.Point(605, 110)
        Me.chkKeyEnableRunClip.Name = "chkKeyEnableRunClip"
        Me.chkKeyEnableRunClip.Size = New System.Drawing.Size(269, 20)
        Me.chkKeyEnableRunClip.TabIndex = 5
        Me.chkKeyEnableRunClip.Text = "保存後実行コマンドも有効にする"
        '
        'chkKeyEnableSaveClip
        '
        Me.chkKeyEnableSaveClip.Checked = True
        Me.chkKeyEnableSaveClip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableSaveClip.Location = New System.Drawing.Point(210, 110)
        Me.chkKeyEnableSaveClip.Name = "chkKeyEnableSaveClip"
        Me.chkKeyEnableSaveClip.Size = New System.Drawing.Size(390, 20)
        Me.chkKeyEnableSaveClip.TabIndex = 4
        Me.chkKeyEnableSaveClip.Text = "クリップボード保存の設定が有効であれば保存する"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(11, 110)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(193, 20)
        Me.Label32.TabIndex = 50
        Me.Label32.Text = "保存先の制限オプション："
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkKeyEnableSaveDir1
        '
        Me.chkKeyEnableSaveDir1.Checked = True
        Me.chkKeyEnableSaveDir1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeyEnableSaveDir1.Location = New System.Drawing.Point(210, 130)
        Me.chkKeyEnableSaveDir1.Name = "chkKeyEnableSaveDir1"
        Me.chkKeyEnableSaveDir1.Size = New System.Drawing.Size(390, 20)
        Me.chkKeyEnableSaveDir1.TabIndex = 6
        Me.chkKeyEnableSaveDir1.Text = "保存先１の設定が有効であれば保存する"
        '
        'chkKeyDrawMouse
        '
        Me.chkKeyDrawMouse.Location = New System.Drawing.Point(689, 80)
        Me.chkKeyDrawMouse.Name = "chkKeyDrawMouse"
        Me.chkKeyDrawMouse.Size = New System.Drawing.Size(207, 30)
        Me.chkKeyDrawMouse.TabIndex = 3
        Me.chkKeyDrawMouse.Text = "マウスもキャプチャする"
        '
        'cbxKeyButton
        '
        Me.cbxKeyButton.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxKeyButton.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxKeyButton.Items.AddRange(New Object() {"PNG", "JPG", "BMP"})
        Me.cbxKeyButton.Location = New System.Drawing.Point(210, 80)
        Me.cbxKeyButton.Name = "cbxKeyButton"
        Me.cbxKeyButton.Size = New System.Drawing.Size(473, 25)
        Me.cbxKeyButton.TabIndex = 2
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(11, 84)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(157, 20)
        Me.Label31.TabIndex = 44
        Me.Label31.Text = "起動するボタンID："
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(11, 54)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(168, 20)
        Me.Label30.TabIndex = 43
        Me.Label30.Text = "起動するお気に入り："
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(11, 24)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(193, 20)
        Me.Label29.TabIndex = 42
        Me.Label29.Text = "入力デバイス："
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxKeyFavorite
        '
        Me.cbxKeyFavorite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxKeyFavorite.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxKeyFavorite.Items.AddRange(New Object() {"PNG", "JPG", "BMP"})
        Me.cbxKeyFavorite.Location = New System.Drawing.Point(210, 50)
        Me.cbxKeyFavorite.Name = "cbxKeyFavorite"
        Me.cbxKeyFavorite.Size = New System.Drawing.Size(473, 25)
        Me.cbxKeyFavorite.TabIndex = 1
        '
        'cbxKeys
        '
        Me.cbxKeys.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxKeys.Items.AddRange(New Object() {"LClick", "RClick", "Ctrl + LClick", "Ctrl + RClick", "Shift + LClick", "Shift + RClick", "Alt + LClick", "Alt + RClick", "Ctrl + Shift + LClick", "Ctrl + Shift + RClick", "Ctrl + Alt + LClick", "Ctrl + Alt + RClick", "Shift + Alt + LClick", "Shift + Alt + RClick", "Ctrl + Shift + Alt + LClick", "Ctrl + Shift + Alt + RClick"})
        Me.cbxKeys.Location = New System.Drawing.Point(210, 20)
        Me.cbxKeys.MaxDropDownItems = 10
        Me.cbxKeys.Name = "cbxKeys"
        Me.cbxKeys.Size = New System.Drawing.Size(473, 25)
        Me.cbxKeys.TabIndex = 0
        '
        'lvKeys
        '
        Me.lvKeys.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chKeys, Me.chActionFavorite, Me.chActionButton, Me.chTimer, Me.chDrawMouse, Me.chSaveOption, Me.chKeyEnableSaveClip, Me.chKeyEnableSaveDir1, Me.chKeyEnableSaveDir2, Me.chKeyEnableSaveDir3, Me.chKeyEnableRunClip, Me.chKeyEnableRunDir1, Me.chKeyEnableRunDir2, Me.chKeyEnableRunDir3})
        Me.lvKeys.Font = New System.Drawing.Font("BIZ UDゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvKeys.FullRowSelect = True
        Me.lvKeys.HideSelection = False
        Me.lvKeys.Location = New System.Drawing.Point(11, 10)
        Me.lvKeys.MultiSelect = False
        Me.lvKeys.Name = "lvKeys"
        Me.lvKeys.Size = New System.Drawing.Size(907, 239)
        Me.lvKeys.TabIndex = 0
        Me.lvKeys.UseCompatibleStateImageBehavior = False
        Me.lvKeys.View = System.Windows.Forms.View.Details
        '
        'chKeys
        '
        Me.chKeys.Text = "入力デバイス"
        Me.chKeys.Width = 150
        '
        'chActionFavorite
        '
        Me.chActionFavorite.Text = "起動するお気に入り"
        Me.chActionFavorite.Width = 200
        '
        'chActionButton
        '
        Me.chActionButton.Text = "起動するボタンID"
        Me.chActionButton.Width = 100
        '
        'chTimer
        '
        Me.chTimer.Text = "タイマー"
        Me.chTimer.Width = 40
        '
        'chDrawMouse
        '
        Me.chDrawMouse.Text = "マウスキャプチャ"
        Me.chDrawMouse.Width = 40
        '
        'chSaveOption
        '
        Me.chSaveOption.Text = "保存先の制限オプション"
        Me.chSaveOption.Width = 100
        '
        'chKeyEnableSaveClip
        '
        Me.chKeyEnableSaveClip.Text = "chkKeyEnableSaveClip"
        Me.chKeyEnableSaveClip.Width = 0
        '
        'chKeyEnableSaveDir1
        '
        Me.chKeyEnableSaveDir1.Text = "chkKeyEnableSaveDir1"
        Me.chKeyEnableSaveDir1.Width = 0
        '
        'chKeyEnableSaveDir2
        '
        Me.chKeyEnableSaveDir2.Text = "chkKeyEnableSaveDir2"
        Me.chKeyEnableSaveDir2.Width = 0
        '
        'chKeyEnableSaveDir3
        '
        Me.chKeyEnableSaveDir3.Text = "chkKeyEnableSaveDir3"
        Me.chKeyEnableSaveDir3.Width = 0
        '
        'chKeyEnableRunClip
        '
        Me.chKeyEnableRunClip.Text = "chkKeyEnableRunClip"
        Me.chKeyEnableRunClip.Width = 0
        '
        'chKeyEnableRunDir1
        '
        Me.chKeyEnableRunDir1.Text = "chkKeyEnableRunDir1"
        Me.chKeyEnableRunDir1.Width = 0
        '
        'chKeyEnableRunDir2
        '
        Me.chKeyEnableRunDir2.Text = "chkKeyEnableRunDir2"
        Me.chKeyEnableRunDir2.Width = 0
        '
        'chKeyEnableRunDir3
        '
        Me.chKeyEnableRunDir3.Text = "chkKeyEnableRunDir3"
        Me.chKeyEnableRunDir3.Width = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkWarningStretch)
        Me.TabPage2.Controls.Add(Me.Label34)
        Me.TabPage2.Controls.Add(Me.nudMaxShowTextCount)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.nudMainWindowTransparent)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.nudWindowSearchTransparent)
        Me.TabPage2.Controls.Add(Me.chkTrace)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.Label33)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(933, 470)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "拡張"
        '
        'chkWarningStretch
        '
        Me.chkWarningStretch.Location = New System.Drawing.Point(11, 370)
        Me.chkWarningStretch.Name = "chkWarningStretch"
        Me.chkWarningStretch.Size = New System.Drawing.Size(471, 20)
        Me.chkWarningStretch.TabIndex = 13
        Me.chkWarningStretch.Text = "引き伸ばしオブジェクト指定{EX#}を有効時に警告表示する"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(67, 400)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(331, 40)
        Me.Label34.TabIndex = 12
        Me.Label34.Text = "文字を超えたらツールチップ表示に切り替える (0を指定すると切り替えません。)"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudMaxShowTextCount
        '
        Me.nudMaxShowTextCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudMaxShowTextCount.Location = New System.Drawing.Point(11, 400)
        Me.nudMaxShowTextCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudMaxShowTextCount.Name = "nudMaxShowTextCount"
        Me.nudMaxShowTextCount.Size = New System.Drawing.Size(56, 22)
        Me.nudMaxShowTextCount.TabIndex = 3
        Me.nudMaxShowTextCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMaxShowTextCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Location = New System.Drawing.Point(582, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(224, 20)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "[マウスフォーカス時は除く]"
        '
        'nudMainWindowTransparent
        '
        Me.nudMainWindowTransparent.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudMainWindowTransparent.Location = New System.Drawing.Point(818, 40)
        Me.nudMainWindowTransparent.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.nudMainWindowTransparent.Name = "nudMainWindowTransparent"
        Me.nudMainWindowTransparent.Size = New System.Drawing.Size(78, 22)
        Me.nudMainWindowTransparent.TabIndex = 5
        Me.nudMainWindowTransparent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudMainWindowTransparent.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Location = New System.Drawing.Point(549, 40)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(246, 20)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "常駐アプリケーションバー："
        '
        'nudWindowSearchTransparent
        '
        Me.nudWindowSearchTransparent.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudWindowSearchTransparent.Location = New System.Drawing.Point(818, 90)
        Me.nudWindowSearchTransparent.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.nudWindowSearchTransparent.Name = "nudWindowSearchTransparent"
        Me.nudWindowSearchTransparent.Size = New System.Drawing.Size(78, 22)
        Me.nudWindowSearchTransparent.TabIndex = 6
        Me.nudWindowSearchTransparent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudWindowSearchTransparent.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'chkTrace
        '
        Me.chkTrace.Location = New System.Drawing.Point(11, 340)
        Me.chkTrace.Name = "chkTrace"
        Me.chkTrace.Size = New System.Drawing.Size(381, 20)
        Me.chkTrace.TabIndex = 2
        Me.chkTrace.Text = "トレースファイルを[Logs]フォルダに出力する"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.rbMinFilterOff)
        Me.GroupBox1.Controls.Add(Me.rbMinFilterOn)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(504, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "最小化画面"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(56, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(442, 20)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "注意) スムーズに復元できない画面はキャプチャできません。"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbMinFilterOff
        '
        Me.rbMinFilterOff.Location = New System.Drawing.Point(22, 60)
        Me.rbMinFilterOff.Name = "rbMinFilterOff"
        Me.rbMinFilterOff.Size = New System.Drawing.Size(240, 20)
        Me.rbMinFilterOff.TabIndex = 1
        Me.rbMinFilterOff.Text = "復元してキャプチャする"
        '
        'rbMinFilterOn
        '
        Me.rbMinFilterOn.Checked = True
        Me.rbMinFilterOn.Location = New System.Drawing.Point(22, 30)
        Me.rbMinFilterOn.Name = "rbMinFilterOn"
        Me.rbMinFilterOn.Size = New System.Drawing.Size(240, 20)
        Me.rbMinFilterOn.TabIndex = 0
        Me.rbMinFilterOn.TabStop = True
        Me.rbMinFilterOn.Text = "キャプチャから除外する"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtKeyTimerCancel)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.nudTimer)
        Me.GroupBox3.Controls.Add(Me.txtKeyTimerReady)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.chkTimerHotKey)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txtKeyTimerReset)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 140)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(504, 180)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "タイマー設定"
        '
        'txtKeyTimerCancel
        '
        Me.txtKeyTimerCancel.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKeyTimerCancel.Location = New System.Drawing.Point(160, 140)
        Me.txtKeyTimerCancel.Name = "txtKeyTimerCancel"
        Me.txtKeyTimerCancel.Size = New System.Drawing.Size(322, 24)
        Me.txtKeyTimerCancel.TabIndex = 4
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(157, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(78, 20)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "秒(1～99)"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(84, 20)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "タイマー："
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudTimer
        '
        Me.nudTimer.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudTimer.Location = New System.Drawing.Point(90, 20)
        Me.nudTimer.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudTimer.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudTimer.Name = "nudTimer"
        Me.nudTimer.Size = New System.Drawing.Size(56, 22)
        Me.nudTimer.TabIndex = 0
        Me.nudTimer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudTimer.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'txtKeyTimerReady
        '
        Me.txtKeyTimerReady.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKeyTimerReady.Location = New System.Drawing.Point(160, 110)
        Me.txtKeyTimerReady.Name = "txtKeyTimerReady"
        Me.txtKeyTimerReady.Size = New System.Drawing.Size(322, 24)
        Me.txtKeyTimerReady.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(11, 140)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(150, 20)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "キャンセル："
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(11, 110)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(150, 20)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "即時キャプチャ："
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkTimerHotKey
        '
        Me.chkTimerHotKey.Location = New System.Drawing.Point(22, 50)
        Me.chkTimerHotKey.Name = "chkTimerHotKey"
        Me.chkTimerHotKey.Size = New System.Drawing.Size(269, 20)
        Me.chkTimerHotKey.TabIndex = 1
        Me.chkTimerHotKey.Text = "タイマー用ホット・キーを有効化"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(11, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(150, 20)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "タイマーリセット："
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtKeyTimerReset
        '
        Me.txtKeyTimerReset.Font = New System.Drawing.Font("BIZ UDゴシック", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKeyTimerReset.Location = New System.Drawing.Point(160, 80)
        Me.txtKeyTimerReset.Name = "txtKeyTimerReset"
        Me.txtKeyTimerReset.Size = New System.Drawing.Size(322, 24)
        Me.txtKeyTimerReset.TabIndex = 2
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Location = New System.Drawing.Point(582, 110)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(224, 20)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "[座標調整画面表示時限定]"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Location = New System.Drawing.Point(549, 90)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(246, 20)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "キャプチャ対象範囲の設定画面："
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(526, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(392, 140)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "画面の透明度(0～80)"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(11, 516)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(123, 30)
        Me.btnHelp.TabIndex = 1
        Me.btnHelp.Text = "ヘルプ(&H)"
        '
        'frmOption
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(959, 554)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Font = New System.Drawing.Font("BIZ UDゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "オプション"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.nudTransparentClip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTransparentDir2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTransparentDir1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.nudTransparentDir3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.nudCounterSize5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounterSize4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounterSize3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounterSize2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounterSize1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounter5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounter4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounter3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounter2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCounter1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.nudMaxShowTextCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMainWindowTransparent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWindowSearchTransparent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
