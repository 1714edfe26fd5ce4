Partial Class frmTestViewer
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

    Friend WithEvents stbDetail As System.Windows.Forms.StatusBar
    Friend WithEvents picResult As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents sbpWidth As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpHeight As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpSize As System.Windows.Forms.StatusBarPanel

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestViewer))
        Me.stbDetail = New System.Windows.Forms.StatusBar()
        Me.sbpWidth = New System.Windows.Forms.StatusBarPanel()
        Me.sbpHeight = New System.Windows.Forms.StatusBarPanel()
        Me.sbpSize = New System.Windows.Forms.StatusBarPanel()
        Me.picResult = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.sbpWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'stbDetail
        '
        Me.stbDetail.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stbDetail.Location = New System.Drawing.Point(0, 236)
        Me.stbDetail.Name = "stbDetail"
        Me.stbDetail.Padding = New System.Windows.Forms.Padding(2)
        Me.stbDetail.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpWidth, Me.sbpHeight, Me.sbpSize})
        Me.stbDetail.ShowPanels = True
        Me.stbDetail.Size = New System.Drawing.Size(284, 26)
        Me.stbDetail.TabIndex = 0
        '
        'sbpWidth
        '
        Me.sbpWidth.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpWidth.MinWidth = 0
        Me.sbpWidth.Name = "sbpWidth"
        Me.sbpWidth.Text = "sbpWidth"
        Me.sbpWidth.Width = 89
        '
        'sbpHeight
        '
        Me.sbpHeight.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpHeight.MinWidth = 0
        Me.sbpHeight.Name = "sbpHeight"
        Me.sbpHeight.Text = "sbpHeight"
        Me.sbpHeight.Width = 89
        '
        'sbpSize
        '
        Me.sbpSize.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpSize.MinWidth = 0
        Me.sbpSize.Name = "sbpSize"
        Me.sbpSize.Text = "sbpSize"
        Me.sbpSize.Width = 89
        '
        'picResult
        '
        Me.picResult.BackColor = System.Drawing.SystemColors.Control
        Me.picResult.Location = New System.Drawing.Point(0, 0)
        Me.picResult.Name = "picResult"
        Me.picResult.Size = New System.Drawing.Size(56, 40)
        Me.picResult.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picResult.TabIndex = 1
        Me.picResult.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Controls.Add(Me.picResult)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(284, 236)
        Me.Panel1.TabIndex = 2
        '
        'frmTestViewer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.stbDetail)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTestViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "キャプチャーテスト結果プレビュー"
        CType(Me.sbpWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
