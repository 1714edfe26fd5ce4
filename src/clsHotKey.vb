''' <summary>
''' One entry of g_HotKeyList: a key (DeviceName, as GetHotKeyName writes it) and the form that
''' handles it. HotKeyName tells frmMessageWindow which timer or colour-picker action it is.
''' </summary>
Public Class clsHotKey

    Public ReadOnly TargetClass As String
    Public ReadOnly DeviceName As String
    Public ReadOnly HotKey As Keys
    Public ReadOnly HotKeyName As String

    Public Sub New(ByVal TargetClass As String, ByVal DeviceName As String, ByVal HotKey As Keys, ByVal HotKeyName As String)
        Me.TargetClass = TargetClass
        Me.DeviceName = DeviceName
        Me.HotKey = HotKey
        Me.HotKeyName = HotKeyName
    End Sub

End Class
