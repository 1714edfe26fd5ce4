Partial Class frmWindowSearch
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents Label17 As Windows.Forms.Label
    Friend WithEvents lblEndColorEx1 As Windows.Forms.Label
    Friend WithEvents cbxCompModeWidthEx1 As Windows.Forms.ComboBox
    Friend WithEvents nudCompRateWidthEx1 As Windows.Forms.NumericUpDown
    Friend WithEvents nudDistanceEx1 As Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As Windows.Forms.Label
    Friend WithEvents Label19 As Windows.Forms.Label
    Friend WithEvents nudDistanceEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents btnEndColorEx2 As Windows.Forms.Button
    Friend WithEvents lblEndColorEx2 As Windows.Forms.Label
    Friend WithEvents Label21 As Windows.Forms.Label
    Friend WithEvents Label22 As Windows.Forms.Label
    Friend WithEvents Label23 As Windows.Forms.Label
    Friend WithEvents cbxCompModeWidthEx2 As Windows.Forms.ComboBox
    Friend WithEvents nudCompRateWidthEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As Windows.Forms.Label
    Friend WithEvents Label25 As Windows.Forms.Label
    Friend WithEvents Label26 As Windows.Forms.Label
    Friend WithEvents Label27 As Windows.Forms.Label
    Friend WithEvents nudBarWidthEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents nudBarHeightEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents Label28 As Windows.Forms.Label
    Friend WithEvents Label29 As Windows.Forms.Label
    Friend WithEvents cbxCompModeHeightEx2 As Windows.Forms.ComboBox
    Friend WithEvents Label30 As Windows.Forms.Label
    Friend WithEvents Label31 As Windows.Forms.Label
    Friend WithEvents nudCompRateHeightEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents nudMaxHeightEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents nudUnitWidthEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents nudMaxWidthEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents nudUnitHeightEx2 As Windows.Forms.NumericUpDown
    Friend WithEvents Label32 As Windows.Forms.Label
    Friend WithEvents Label33 As Windows.Forms.Label
    Friend WithEvents Label34 As Windows.Forms.Label
    Friend WithEvents Label35 As Windows.Forms.Label
    Friend WithEvents cbxOrderEx2 As Windows.Forms.ComboBox
    Friend WithEvents tbcFooter As Windows.Forms.TabControl
    Friend WithEvents cmnEndColor As Windows.Forms.ContextMenu
    Friend WithEvents cmnEndColorDialog As Windows.Forms.MenuItem
    Friend WithEvents cmnEndColorPicker As Windows.Forms.MenuItem
    Friend WithEvents btnTest As Windows.Forms.Button
End Class
