' Declares the controls of a settings form, split as a partial class so that other parts of
' frmOption can build and handle them. The fields form three numbered groups (suffixes 1 to 3),
' each with a checkbox, a directory text box and browse button, subdirectory and file-name text
' boxes, an extension combo box, a NumericUpDown and a back-colour button with a label. The
' clipboard has a similar checkbox, NumericUpDown and back-colour pair, and the form also holds
' two radio buttons, a timer NumericUpDown, and Save, Close and Help buttons on a two-page tab
' control.
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring a WithEvents field does not create its control, so each one stays Nothing until it
    ''' is assigned. When a new instance is assigned, any Handles-bound handlers move to that
    ''' instance.
    ''' </summary>
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents txtSaveToDir1 As TextBox
    Friend WithEvents cbxSaveToClipboard As CheckBox
    Friend WithEvents cbxSaveToDir1 As CheckBox
    Friend WithEvents cbxSaveToDir2 As CheckBox
    Friend WithEvents cbxSaveToDir3 As CheckBox
    Friend WithEvents txtSaveToDir2 As TextBox
    Friend WithEvents txtSaveToDir3 As TextBox
    Friend WithEvents btnSaveToDir1 As Button
    Friend WithEvents btnSaveToDir2 As Button
    Friend WithEvents btnSaveToDir3 As Button
    Friend WithEvents cbxExtension1 As ComboBox
    Friend WithEvents cbxExtension2 As ComboBox
    Friend WithEvents cbxExtension3 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents txtSaveToSubDir1 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtSaveToSubDir2 As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtSaveToSubDir3 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtSaveToFileName1 As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtSaveToFileName2 As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtSaveToFileName3 As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnHelp As Button
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rbMinFilterOn As RadioButton
    Friend WithEvents rbMinFilterOff As RadioButton
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label16 As Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so code that reads these four controls and the timer
    ''' control must convert the value where an Integer or Double is needed.
    ''' </summary>
    Friend WithEvents nudTransparentDir1 As NumericUpDown
    Friend WithEvents nudTransparentDir2 As NumericUpDown
    Friend WithEvents nudTransparentDir3 As NumericUpDown
    Friend WithEvents nudTransparentClip As NumericUpDown
    Friend WithEvents lblBackColorClip As Label
    Friend WithEvents btnBackColorClip As Button
    Friend WithEvents btnBackColorDir1 As Button
    Friend WithEvents lblBackColorDir1 As Label
    Friend WithEvents btnBackColorDir2 As Button
    Friend WithEvents lblBackColorDir2 As Label
    Friend WithEvents btnBackColorDir3 As Button
    Friend WithEvents lblBackColorDir3 As Label
    Friend WithEvents nudTimer As NumericUpDown

End Class
