<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFavorite
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboFavorite As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtTitlePTN0 As System.Windows.Forms.TextBox
    Friend WithEvents txtTitlePTN1 As System.Windows.Forms.TextBox
    Friend WithEvents txtTitlePTN2 As System.Windows.Forms.TextBox
    Friend WithEvents btnBackColorPTN5 As System.Windows.Forms.Button
    Friend WithEvents btnBackColorPTN4 As System.Windows.Forms.Button
    Friend WithEvents btnBackColorPTN3 As System.Windows.Forms.Button
    Friend WithEvents txtTitlePTN5 As System.Windows.Forms.TextBox
    Friend WithEvents txtTitlePTN4 As System.Windows.Forms.TextBox
    Friend WithEvents txtTitlePTN3 As System.Windows.Forms.TextBox
    Friend WithEvents btnBackColorPTN2 As System.Windows.Forms.Button
    Friend WithEvents btnBackColorPTN1 As System.Windows.Forms.Button
    Friend WithEvents btnBackColorPTN0 As System.Windows.Forms.Button
    Friend WithEvents lblAdd As System.Windows.Forms.Label
    Friend WithEvents btnWindowSearchPTN0 As System.Windows.Forms.Button
    Friend WithEvents btnWindowSearchPTN5 As System.Windows.Forms.Button
    Friend WithEvents btnWindowSearchPTN4 As System.Windows.Forms.Button
    Friend WithEvents btnWindowSearchPTN3 As System.Windows.Forms.Button
    Friend WithEvents btnWindowSearchPTN2 As System.Windows.Forms.Button
    Friend WithEvents btnWindowSearchPTN1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnFontPTN5 As System.Windows.Forms.Button
    Friend WithEvents btnFontPTN4 As System.Windows.Forms.Button
    Friend WithEvents btnFontPTN3 As System.Windows.Forms.Button
    Friend WithEvents btnFontPTN2 As System.Windows.Forms.Button
    Friend WithEvents btnFontPTN1 As System.Windows.Forms.Button
    Friend WithEvents btnFontPTN0 As System.Windows.Forms.Button
    Friend WithEvents btnForeColorPTN2 As System.Windows.Forms.Button
    Friend WithEvents btnForeColorPTN1 As System.Windows.Forms.Button
    Friend WithEvents btnForeColorPTN0 As System.Windows.Forms.Button
    Friend WithEvents btnForeColorPTN5 As System.Windows.Forms.Button
    Friend WithEvents btnForeColorPTN4 As System.Windows.Forms.Button
    Friend WithEvents wbsBanner As System.Windows.Forms.WebBrowser
    Friend WithEvents btnForeColorPTN3 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFavorite))
        Me.cboFavorite = New System.Windows.Forms.ComboBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtTitlePTN0 = New System.Windows.Forms.TextBox()
        Me.txtTitlePTN1 = New System.Windows.Forms.TextBox()
        Me.txtTitlePTN2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnFontPTN5 = New System.Windows.Forms.Button()
        Me.btnFontPTN4 = New System.Windows.Forms.Button()
        Me.btnFontPTN3 = New System.Windows.Forms.Button()
        Me.btnBackColorPTN5 = New System.Windows.Forms.Button()
        Me.btnBackColorPTN4 = New System.Windows.Forms.Button()
        Me.btnBackColorPTN3 = New System.Windows.Forms.Button()
        Me.txtTitlePTN5 = New System.Windows.Forms.TextBox()
        Me.txtTitlePTN4 = New System.Windows.Forms.TextBox()
        Me.txtTitlePTN3 = New System.Windows.Forms.TextBox()
        Me.btnFontPTN2 = New System.Windows.Forms.Button()
        Me.btnFontPTN1 = New System.Windows.Forms.Button()
        Me.btnFontPTN0 = New System.Windows.Forms.Button()
        Me.btnBackColorPTN2 = New System.Windows.Forms.Button()
        Me.btnBackColorPTN1 = New System.Windows.Forms.Button()
        Me.btnBackColorPTN0 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblAdd = New System.Windows.Forms.Label()
        Me.btnWindowSearchPTN5 = New System.Windows.Forms.Button()
        Me.btnWindowSearchPTN4 = New System.Windows.Forms.Button()
        Me.btnWindowSearchPTN3 = New System.Windows.Forms.Button()
        Me.btnWindowSearchPTN2 = New System.Windows.Forms.Button()
        Me.btnWindowSearchPTN1 = New System.Windows.Forms.Button()
        Me.btnWindowSearchPTN0 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnForeColorPTN2 = New System.Windows.Forms.Button()
        Me.btnForeColorPTN1 = New System.Windows.Forms.Button()
        Me.btnForeColorPTN0 = New System.Windows.Forms.Button()
        Me.btnForeColorPTN5 = New System.Windows.Forms.Button()
        Me.btnForeColorPTN4 = New System.Windows.Forms.Button()
        Me.btnForeColorPTN3 = New System.Windows.Forms.Button()
        Me.wbsBanner = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'cboFavorite
        '
        Me.cboFavorite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFavorite.Location = New System.Drawing.Point(11, 10)
        Me.cboFavorite.Name = "cboFavorite"
        Me.cboFavorite.Size = New System.Drawing.Size(717, 23)
        Me.cboFavorite.TabIndex = 0
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(521, 50)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(67, 28)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "追加"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(387, 50)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(67, 28)
        Me.btnEdit.TabIndex = 1
        Me.btnEdit.Text = "編集"
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(454, 50)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(67, 28)
        Me.btnDel.TabIndex = 2
        Me.btnDel.Text = "削除"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(588, 50)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(67, 28)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "保存"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(11, 86)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(714, 22)
        Me.txtName.TabIndex = 6
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(605, 451)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(123, 30)
        Me.btnClose.TabIndex = 38
        Me.btnClose.Text = "閉じる(&C)"
        '
        'txtTitlePTN0
        '
        Me.txtTitlePTN0.Location = New System.Drawing.Point(59, 153)
        Me.txtTitlePTN0.Name = "txtTitlePTN0"
        Me.txtTitlePTN0.Size = New System.Drawing.Size(267, 22)
        Me.txtTitlePTN0.TabIndex = 7
        Me.txtTitlePTN0.Text = "0"
        '
        'txtTitlePTN1
        '
        Me.txtTitlePTN1.Location = New System.Drawing.Point(59, 183)
        Me.txtTitlePTN1.Name = "txtTitlePTN1"
        Me.txtTitlePTN1.Size = New System.Drawing.Size(267, 22)
        Me.txtTitlePTN1.TabIndex = 12
        Me.txtTitlePTN1.Text = "1"
        '
        'txtTitlePTN2
        '
        Me.txtTitlePTN2.Location = New System.Drawing.Point(59, 213)
        Me.txtTitlePTN2.Name = "txtTitlePTN2"
        Me.txtTitlePTN2.Size = New System.Drawing.Size(267, 22)
        Me.txtTitlePTN2.TabIndex = 17
        Me.txtTitlePTN2.Text = "2"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Navy
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(11, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 25)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "ID"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(11, 300)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 28)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "{5}"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(11, 270)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 28)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "{4}"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(11, 240)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 28)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "{3}"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(11, 210)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 28)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "{2}"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(11, 180)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 28)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "{1}"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(11, 150)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 28)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "{0}"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFontPTN5
        '
        Me.btnFontPTN5.Location = New System.Drawing.Point(332, 300)
        Me.btnFontPTN5.Name = "btnFontPTN5"
        Me.btnFontPTN5.Size = New System.Drawing.Size(99, 28)
        Me.btnFontPTN5.TabIndex = 33
        Me.btnFontPTN5.Text = "フォント"
        '
        'btnFontPTN4
        '
        Me.btnFontPTN4.Location = New System.Drawing.Point(332, 270)
        Me.btnFontPTN4.Name = "btnFontPTN4"
        Me.btnFontPTN4.Size = New System.Drawing.Size(99, 28)
        Me.btnFontPTN4.TabIndex = 28
        Me.btnFontPTN4.Text = "フォント"
        '
        'btnFontPTN3
        '
        Me.btnFontPTN3.Location = New System.Drawing.Point(332, 240)
        Me.btnFontPTN3.Name = "btnFontPTN3"
        Me.btnFontPTN3.Size = New System.Drawing.Size(99, 28)
        Me.btnFontPTN3.TabIndex = 23
        Me.btnFontPTN3.Text = "フォント"
        '
        'btnBackColorPTN5
        '
        Me.btnBackColorPTN5.Location = New System.Drawing.Point(516, 300)
        Me.btnBackColorPTN5.Name = "btnBackColorPTN5"
        Me.btnBackColorPTN5.Size = New System.Drawing.Size(78, 28)
        Me.btnBackColorPTN5.TabIndex = 35
        Me.btnBackColorPTN5.Text = "背景色"
        '
        'btnBackColorPTN4
        '
        Me.btnBackColorPTN4.Location = New System.Drawing.Point(516, 270)
        Me.btnBackColorPTN4.Name = "btnBackColorPTN4"
        Me.btnBackColorPTN4.Size = New System.Drawing.Size(78, 28)
        Me.btnBackColorPTN4.TabIndex = 30
        Me.btnBackColorPTN4.Text = "背景色"
        '
        'btnBackColorPTN3
        '
        Me.btnBackColorPTN3.Location = New System.Drawing.Point(516, 240)
        Me.btnBackColorPTN3.Name = "btnBackColorPTN3"
        Me.btnBackColorPTN3.Size = New System.Drawing.Size(78, 28)
        Me.btnBackColorPTN3.TabIndex = 25
        Me.btnBackColorPTN3.Text = "背景色"
        '
        'txtTitlePTN5
        '
        Me.txtTitlePTN5.Location = New System.Drawing.Point(59, 303)
        Me.txtTitlePTN5.Name = "txtTitlePTN5"
        Me.txtTitlePTN5.Size = New System.Drawing.Size(267, 22)
        Me.txtTitlePTN5.TabIndex = 32
        Me.txtTitlePTN5.Text = "5"
        '
        'txtTitlePTN4
        '
        Me.txtTitlePTN4.Location = New System.Drawing.Point(59, 273)
        Me.txtTitlePTN4.Name = "txtTitlePTN4"
        Me.txtTitlePTN4.Size = New System.Drawing.Size(267, 22)
        Me.txtTitlePTN4.TabIndex = 27
        Me.txtTitlePTN4.Text = "4"
        '
        'txtTitlePTN3
        '
        Me.txtTitlePTN3.Location = New System.Drawing.Point(59, 243)
        Me.txtTitlePTN3.Name = "txtTitlePTN3"
        Me.txtTitlePTN3.Size = New System.Drawing.Size(267, 22)
        Me.txtTitlePTN3.TabIndex = 22
        Me.txtTitlePTN3.Text = "3"
        '
        'btnFontPTN2
        '
        Me.btnFontPTN2.Location = New System.Drawing.Point(332, 210)
        Me.btnFontPTN2.Name = "btnFontPTN2"
        Me.btnFontPTN2.Size = New System.Drawing.Size(99, 28)
        Me.btnFontPTN2.TabIndex = 18
        Me.btnFontPTN2.Text = "フォント"
        '
        'btnFontPTN1
        '
        Me.btnFontPTN1.Location = New System.Drawing.Point(332, 180)
        Me.btnFontPTN1.Name = "btnFontPTN1"
        Me.btnFontPTN1.Size = New System.Drawing.Size(99, 28)
        Me.btnFontPTN1.TabIndex = 13
        Me.btnFontPTN1.Text = "フォント"
        '
        'btnFontPTN0
        '
        Me.btnFontPTN0.Location = New System.Drawing.Point(332, 150)
        Me.btnFontPTN0.Name = "btnFontPTN0"
        Me.btnFontPTN0.Size = New System.Drawing.Size(99, 28)
        Me.btnFontPTN0.TabIndex = 8
        Me.btnFontPTN0.Text = "フォント"
        '
        'btnBackColorPTN2
        '
        Me.btnBackColorPTN2.Location = New System.Drawing.Point(516, 210)
        Me.btnBackColorPTN2.Name = "btnBackColorPTN2"
        Me.btnBackColorPTN2.Size = New System.Drawing.Size(78, 28)
        Me.btnBackColorPTN2.TabIndex = 20
        Me.btnBackColorPTN2.Text = "背景色"
        '
        'btnBackColorPTN1
        '
        Me.btnBackColorPTN1.Location = New System.Drawing.Point(516, 180)
        Me.btnBackColorPTN1.Name = "btnBackColorPTN1"
        Me.btnBackColorPTN1.Size = New System.Drawing.Size(78, 28)
        Me.btnBackColorPTN1.TabIndex = 15
        Me.btnBackColorPTN1.Text = "背景色"
        '
        'btnBackColorPTN0
        '
        Me.btnBackColorPTN0.Location = New System.Drawing.Point(516, 150)
        Me.btnBackColorPTN0.Name = "btnBackColorPTN0"
        Me.btnBackColorPTN0.Size = New System.Drawing.Size(78, 28)
        Me.btnBackColorPTN0.TabIndex = 10
        Me.btnBackColorPTN0.Text = "背景色"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Navy
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(56, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(538, 25)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "タイトル"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(180, 30)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "お気に入り名の変更："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(655, 50)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 28)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "取消"
        '
        'lblAdd
        '
        Me.lblAdd.BackColor = System.Drawing.Color.Orange
        Me.lblAdd.Location = New System.Drawing.Point(297, 50)
        Me.lblAdd.Name = "lblAdd"
        Me.lblAdd.Size = New System.Drawing.Size(78, 28)
        Me.lblAdd.TabIndex = 67
        Me.lblAdd.Text = "追加中"
        Me.lblAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnWindowSearchPTN5
        '
        Me.btnWindowSearchPTN5.Location = New System.Drawing.Point(600, 300)
        Me.btnWindowSearchPTN5.Name = "btnWindowSearchPTN5"
        Me.btnWindowSearchPTN5.Size = New System.Drawing.Size(125, 28)
        Me.btnWindowSearchPTN5.TabIndex = 36
        Me.btnWindowSearchPTN5.Text = "詳細..."
        '
        'btnWindowSearchPTN4
        '
        Me.btnWindowSearchPTN4.Location = New System.Drawing.Point(600, 270)
        Me.btnWindowSearchPTN4.Name = "btnWindowSearchPTN4"
        Me.btnWindowSearchPTN4.Size = New System.Drawing.Size(125, 28)
        Me.btnWindowSearchPTN4.TabIndex = 31
        Me.btnWindowSearchPTN4.Text = "詳細..."
        '
        'btnWindowSearchPTN3
        '
        Me.btnWindowSearchPTN3.Location = New System.Drawing.Point(600, 240)
        Me.btnWindowSearchPTN3.Name = "btnWindowSearchPTN3"
        Me.btnWindowSearchPTN3.Size = New System.Drawing.Size(125, 28)
        Me.btnWindowSearchPTN3.TabIndex = 26
        Me.btnWindowSearchPTN3.Text = "詳細..."
        '
        'btnWindowSearchPTN2
        '
        Me.btnWindowSearchPTN2.Location = New System.Drawing.Point(600, 210)
        Me.btnWindowSearchPTN2.Name = "btnWindowSearchPTN2"
        Me.btnWindowSearchPTN2.Size = New System.Drawing.Size(125, 28)
        Me.btnWindowSearchPTN2.TabIndex = 21
        Me.btnWindowSearchPTN2.Text = "詳細..."
        '
        'btnWindowSearchPTN1
        '
        Me.btnWindowSearchPTN1.Location = New System.Drawing.Point(600, 180)
        Me.btnWindowSearchPTN1.Name = "btnWindowSearchPTN1"
        Me.btnWindowSearchPTN1.Size = New System.Drawing.Size(125, 28)
        Me.btnWindowSearchPTN1.TabIndex = 16
        Me.btnWindowSearchPTN1.Text = "詳細..."
        '
        'btnWindowSearchPTN0
        '
        Me.btnWindowSearchPTN0.Location = New System.Drawing.Point(600, 150)
        Me.btnWindowSearchPTN0.Name = "btnWindowSearchPTN0"
        Me.btnWindowSearchPTN0.Size = New System.Drawing.Size(125, 28)
        Me.btnWindowSearchPTN0.TabIndex = 11
        Me.btnWindowSearchPTN0.Text = "詳細..."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Navy
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(600, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 25)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "キャプチャ範囲"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(11, 451)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(123, 30)
        Me.btnHelp.TabIndex = 37
        Me.btnHelp.Text = "ヘルプ(&H)"
        '
        'btnForeColorPTN2
        '
        Me.btnForeColorPTN2.Location = New System.Drawing.Point(437, 210)
        Me.btnForeColorPTN2.Name = "btnForeColorPTN2"
        Me.btnForeColorPTN2.Size = New System.Drawing.Size(79, 28)
        Me.btnForeColorPTN2.TabIndex = 19
        Me.btnForeColorPTN2.Text = "文字色"
        '
        'btnForeColorPTN1
        '
        Me.btnForeColorPTN1.Location = New System.Drawing.Point(437, 180)
        Me.btnForeColorPTN1.Name = "btnForeColorPTN1"
        Me.btnForeColorPTN1.Size = New System.Drawing.Size(79, 28)
        Me.btnForeColorPTN1.TabIndex = 14
        Me.btnForeColorPTN1.Text = "文字色"
        '
        'btnForeColorPTN0
        '
        Me.btnForeColorPTN0.Location = New System.Drawing.Point(437, 150)
        Me.btnForeColorPTN0.Name = "btnForeColorPTN0"
        Me.btnForeColorPTN0.Size = New System.Drawing.Size(79, 28)
        Me.btnForeColorPTN0.TabIndex = 9
        Me.btnForeColorPTN0.Text = "文字色"
        '
        'btnForeColorPTN5
        '
        Me.btnForeColorPTN5.Location = New System.Drawing.Point(437, 300)
        Me.btnForeColorPTN5.Name = "btnForeColorPTN5"
        Me.btnForeColorPTN5.Size = New System.Drawing.Size(79, 28)
        Me.btnForeColorPTN5.TabIndex = 34
        Me.btnForeColorPTN5.Text = "文字色"
        '
        'btnForeColorPTN4
        '
        Me.btnForeColorPTN4.Location = New System.Drawing.Point(437, 270)
        Me.btnForeColorPTN4.Name = "btnForeColorPTN4"
        Me.btnForeColorPTN4.Size = New System.Drawing.Size(79, 28)
        Me.btnForeColorPTN4.TabIndex = 29
        Me.btnForeColorPTN4.Text = "文字色"
        '
        'btnForeColorPTN3
        '
        Me.btnForeColorPTN3.Location = New System.Drawing.Point(437, 240)
        Me.btnForeColorPTN3.Name = "btnForeColorPTN3"
        Me.btnForeColorPTN3.Size = New System.Drawing.Size(79, 28)
        Me.btnForeColorPTN3.TabIndex = 24
        Me.btnForeColorPTN3.Text = "文字色"
        '
        'wbsBanner
        '
        Me.wbsBanner.Location = New System.Drawing.Point(14, 331)
        Me.wbsBanner.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbsBanner.Name = "wbsBanner"
        Me.wbsBanner.Size = New System.Drawing.Size(714, 20)
        Me.wbsBanner.TabIndex = 84
        Me.wbsBanner.Visible = False
        '
        'frmFavorite
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(737, 354)
        Me.Controls.Add(Me.wbsBanner)
        Me.Controls.Add(Me.btnForeColorPTN2)
        Me.Controls.Add(Me.btnForeColorPTN1)
        Me.Controls.Add(Me.btnForeColorPTN0)
        Me.Controls.Add(Me.btnForeColorPTN5)
        Me.Controls.Add(Me.btnForeColorPTN4)
        Me.Controls.Add(Me.btnForeColorPTN3)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAdd)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cboFavorite)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.btnFontPTN0)
        Me.Controls.Add(Me.btnBackColorPTN2)
        Me.Controls.Add(Me.btnBackColorPTN1)
        Me.Controls.Add(Me.btnBackColorPTN0)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnWindowSearchPTN4)
        Me.Controls.Add(Me.btnWindowSearchPTN5)
        Me.Controls.Add(Me.btnWindowSearchPTN3)
        Me.Controls.Add(Me.btnWindowSearchPTN2)
        Me.Controls.Add(Me.btnWindowSearchPTN1)
        Me.Controls.Add(Me.btnWindowSearchPTN0)
        Me.Controls.Add(Me.txtTitlePTN0)
        Me.Controls.Add(Me.txtTitlePTN1)
        Me.Controls.Add(Me.txtTitlePTN2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnFontPTN5)
        Me.Controls.Add(Me.btnFontPTN4)
        Me.Controls.Add(Me.btnFontPTN3)
        Me.Controls.Add(Me.btnBackColorPTN5)
        Me.Controls.Add(Me.btnBackColorPTN4)
        Me.Controls.Add(Me.btnBackColorPTN3)
        Me.Controls.Add(Me.txtTitlePTN5)
        Me.Controls.Add(Me.txtTitlePTN4)
        Me.Controls.Add(Me.txtTitlePTN3)
        Me.Controls.Add(Me.btnFontPTN2)
        Me.Controls.Add(Me.btnFontPTN1)
        Me.Font = New System.Drawing.Font("BIZ UDゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFavorite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "お気に入りの選択・編集"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
