<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainWindow
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainWindow))
        Me.lblTitlebar = New System.Windows.Forms.Label()
        Me.cmnTitlebar = New System.Windows.Forms.ContextMenu()
        Me.mniCange = New System.Windows.Forms.MenuItem()
        Me.mniFavorite = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mniOption = New System.Windows.Forms.MenuItem()
        Me.mniExplorer = New System.Windows.Forms.MenuItem()
        Me.mniScreen = New System.Windows.Forms.MenuItem()
        Me.mniScreenHide = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mniOnlineHelp = New System.Windows.Forms.MenuItem()
        Me.mniVersion = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mniQuit = New System.Windows.Forms.MenuItem()
        Me.lblPTN1 = New System.Windows.Forms.Label()
        Me.lblPTN2 = New System.Windows.Forms.Label()
        Me.lblPTN3 = New System.Windows.Forms.Label()
        Me.lblPTN0 = New System.Windows.Forms.Label()
        Me.lblPTN5 = New System.Windows.Forms.Label()
        Me.lblPTN4 = New System.Windows.Forms.Label()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mniWinSizeEditor = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'lblTitlebar
        '
        Me.lblTitlebar.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblTitlebar.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.lblTitlebar.Location = New System.Drawing.Point(0, 0)
        Me.lblTitlebar.Name = "lblTitlebar"
        Me.lblTitlebar.Size = New System.Drawing.Size(8, 24)
        Me.lblTitlebar.TabIndex = 3
        '
        'cmnTitlebar
        '
        Me.cmnTitlebar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniCange, Me.mniFavorite, Me.MenuItem2, Me.mniOption, Me.mniExplorer, Me.mniScreen, Me.MenuItem5, Me.mniWinSizeEditor, Me.MenuItem6, Me.mniOnlineHelp, Me.mniVersion, Me.MenuItem3, Me.mniQuit})
        '
        'mniCange
        '
        Me.mniCange.Index = 0
        Me.mniCange.Text = "お気に入りの切り替え"
        '
        'mniFavorite
        '
        Me.mniFavorite.Index = 1
        Me.mniFavorite.Text = "お気に入りの編集"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mniOption
        '
        Me.mniOption.Index = 3
        Me.mniOption.Text = "オプション...(&O)"
        '
        'mniExplorer
        '
        Me.mniExplorer.Index = 4
        Me.mniExplorer.Text = "保存先を開く...(&E)"
        '
        'mniScreen
        '
        Me.mniScreen.Index = 5
        Me.mniScreen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniScreenHide, Me.MenuItem4})
        Me.mniScreen.Text = "常駐アプリのスクリーン切り替え"
        '
        'mniScreenHide
        '
        Me.mniScreenHide.Index = 0
        Me.mniScreenHide.Text = "非表示"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 6
        Me.MenuItem5.Text = "-"
        '
        'mniOnlineHelp
        '
        Me.mniOnlineHelp.Index = 9
        Me.mniOnlineHelp.Text = "オンラインヘルプ(&H)"
        '
        'mniVersion
        '
        Me.mniVersion.Index = 10
        Me.mniVersion.Text = "バージョン情報...(&V)"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 11
        Me.MenuItem3.Text = "-"
        '
        'mniQuit
        '
        Me.mniQuit.Index = 12
        Me.mniQuit.Text = "actCaptureの終了"
        '
        'lblPTN1
        '
        Me.lblPTN1.AutoSize = True
        Me.lblPTN1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPTN1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPTN1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPTN1.Location = New System.Drawing.Point(24, 0)
        Me.lblPTN1.Name = "lblPTN1"
        Me.lblPTN1.Size = New System.Drawing.Size(15, 15)
        Me.lblPTN1.TabIndex = 5
        Me.lblPTN1.Text = "1"
        Me.lblPTN1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPTN2
        '
        Me.lblPTN2.AutoSize = True
        Me.lblPTN2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPTN2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPTN2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPTN2.Location = New System.Drawing.Point(40, 0)
        Me.lblPTN2.Name = "lblPTN2"
        Me.lblPTN2.Size = New System.Drawing.Size(15, 15)
        Me.lblPTN2.TabIndex = 6
        Me.lblPTN2.Text = "2"
        Me.lblPTN2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPTN3
        '
        Me.lblPTN3.AutoSize = True
        Me.lblPTN3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPTN3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPTN3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPTN3.Location = New System.Drawing.Point(56, 0)
        Me.lblPTN3.Name = "lblPTN3"
        Me.lblPTN3.Size = New System.Drawing.Size(15, 15)
        Me.lblPTN3.TabIndex = 7
        Me.lblPTN3.Text = "3"
        Me.lblPTN3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPTN0
        '
        Me.lblPTN0.AutoSize = True
        Me.lblPTN0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPTN0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPTN0.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPTN0.Location = New System.Drawing.Point(8, 0)
        Me.lblPTN0.Name = "lblPTN0"
        Me.lblPTN0.Size = New System.Drawing.Size(15, 15)
        Me.lblPTN0.TabIndex = 10
        Me.lblPTN0.Text = "0"
        Me.lblPTN0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPTN5
        '
        Me.lblPTN5.AutoSize = True
        Me.lblPTN5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPTN5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPTN5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPTN5.Location = New System.Drawing.Point(88, 0)
        Me.lblPTN5.Name = "lblPTN5"
        Me.lblPTN5.Size = New System.Drawing.Size(15, 15)
        Me.lblPTN5.TabIndex = 9
        Me.lblPTN5.Text = "5"
        Me.lblPTN5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPTN4
        '
        Me.lblPTN4.AutoSize = True
        Me.lblPTN4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPTN4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPTN4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPTN4.Location = New System.Drawing.Point(72, 0)
        Me.lblPTN4.Name = "lblPTN4"
        Me.lblPTN4.Size = New System.Drawing.Size(15, 15)
        Me.lblPTN4.TabIndex = 8
        Me.lblPTN4.Text = "4"
        Me.lblPTN4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.cmnTitlebar
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "actCapture"
        Me.NotifyIcon1.Visible = True
        '
        'mniWinSizeEditor
        '
        Me.mniWinSizeEditor.Index = 7
        Me.mniWinSizeEditor.Text = "ウィンドウ座標強制変更..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 8
        Me.MenuItem6.Text = "-"
        '
        'frmMainWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(168, 32)
        Me.Controls.Add(Me.lblPTN0)
        Me.Controls.Add(Me.lblPTN5)
        Me.Controls.Add(Me.lblPTN4)
        Me.Controls.Add(Me.lblPTN3)
        Me.Controls.Add(Me.lblPTN2)
        Me.Controls.Add(Me.lblPTN1)
        Me.Controls.Add(Me.lblTitlebar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMainWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "actCapture"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitlebar As Label
    Friend WithEvents cmnTitlebar As ContextMenu
    Friend WithEvents MenuItem2 As MenuItem
    Friend WithEvents MenuItem5 As MenuItem
    Friend WithEvents lblPTN1 As Label
    Friend WithEvents lblPTN2 As Label
    Friend WithEvents lblPTN3 As Label
    Friend WithEvents mniQuit As MenuItem
    Friend WithEvents mniFavorite As MenuItem
    Friend WithEvents lblPTN5 As Label
    Friend WithEvents lblPTN4 As Label
    Friend WithEvents lblPTN0 As Label
    Friend WithEvents mniCange As MenuItem
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents mniOption As MenuItem
    Friend WithEvents mniExplorer As MenuItem
    Friend WithEvents mniScreen As MenuItem
    Friend WithEvents mniOnlineHelp As MenuItem
    Friend WithEvents mniVersion As MenuItem
    Friend WithEvents MenuItem3 As MenuItem
    Friend WithEvents mniScreenHide As MenuItem
    Friend WithEvents mniWinSizeEditor As MenuItem
    Friend WithEvents MenuItem6 As MenuItem
    Friend WithEvents MenuItem4 As MenuItem
End Class
