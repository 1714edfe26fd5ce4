Partial Class frmOption
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents nudCounter5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCounter4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCounter3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCounter2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents nudCounter1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents nudCounterSize5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCounterSize4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCounterSize3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCounterSize2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents nudCounterSize1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cbxCounterReset1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCounterLastDt5 As System.Windows.Forms.Label
    Friend WithEvents cbxCounterReset5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCounterLastDt4 As System.Windows.Forms.Label
    Friend WithEvents cbxCounterReset4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCounterLastDt3 As System.Windows.Forms.Label
    Friend WithEvents cbxCounterReset3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCounterLastDt2 As System.Windows.Forms.Label
    Friend WithEvents cbxCounterReset2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCounterLastDt1 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents chkWarningStretch As System.Windows.Forms.CheckBox
End Class
