<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersionInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersionInfo))
        Me.lblOnlineHelp = New System.Windows.Forms.LinkLabel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblVersionInfo = New System.Windows.Forms.Label()
        Me.picMainIcon = New System.Windows.Forms.PictureBox()
        CType(Me.picMainIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblOnlineHelp
        '
        Me.lblOnlineHelp.AutoSize = True
        Me.lblOnlineHelp.Location = New System.Drawing.Point(79, 172)
        Me.lblOnlineHelp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOnlineHelp.Name = "lblOnlineHelp"
        Me.lblOnlineHelp.Size = New System.Drawing.Size(278, 15)
        Me.lblOnlineHelp.TabIndex = 46
        Me.lblOnlineHelp.TabStop = True
        Me.lblOnlineHelp.Text = "※最新版はオンラインヘルプよりご確認下さい。"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(400, 166)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 29)
        Me.btnOk.TabIndex = 45
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblVersionInfo
        '
        Me.lblVersionInfo.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVersionInfo.Location = New System.Drawing.Point(77, 21)
        Me.lblVersionInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersionInfo.Name = "lblVersionInfo"
        Me.lblVersionInfo.Size = New System.Drawing.Size(435, 131)
        Me.lblVersionInfo.TabIndex = 44
        '
        'picMainIcon
        '
        Me.picMainIcon.Image = CType(resources.GetObject("picMainIcon.Image"), System.Drawing.Image)
        Me.picMainIcon.Location = New System.Drawing.Point(12, 12)
        Me.picMainIcon.Margin = New System.Windows.Forms.Padding(4)
        Me.picMainIcon.Name = "picMainIcon"
        Me.picMainIcon.Size = New System.Drawing.Size(57, 48)
        Me.picMainIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picMainIcon.TabIndex = 43
        Me.picMainIcon.TabStop = False
        '
        'frmVersionInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.ClientSize = New System.Drawing.Size(522, 206)
        Me.Controls.Add(Me.lblOnlineHelp)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblVersionInfo)
        Me.Controls.Add(Me.picMainIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersionInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "バージョン情報"
        CType(Me.picMainIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lblOnlineHelp As System.Windows.Forms.LinkLabel
    Private WithEvents btnOk As System.Windows.Forms.Button
    Private WithEvents lblVersionInfo As System.Windows.Forms.Label
    Private WithEvents picMainIcon As System.Windows.Forms.PictureBox
End Class
