''' <summary>
''' Provides a small form that appears without taking focus. It is created as a tool window, so it
''' stays out of the taskbar and Alt+Tab, and it uses composited painting. SetPosition takes a
''' Japanese corner name (upper-left, upper-right, lower-left, lower-right) and shifts Panel1 by a
''' 4-pixel margin to match; any other string leaves the panel where it is.
''' </summary>
Public Class frmControlPosition

    Public Sub New()
        MyBase.New()
        InitializeComponent()   'この呼び出しは Windows フォーム デザイナで必要です。
    End Sub
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property
    Public Sub SetPosition(ByVal Mode As String)
        Select Case Mode
            Case "左上"
                Panel1.Location = New Point(4, 4)
            Case "右上"
                Panel1.Location = New Point(0, 4)
            Case "左下"
                Panel1.Location = New Point(4, 0)
            Case "右下"
                Panel1.Location = New Point(0, 0)
        End Select
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        <Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.Demand, Flags:=Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> Get
            Const WS_EX_TOOLWINDOW As Integer = &H80
            Const WS_EX_COMPOSITED As Integer = &H2000000
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or WS_EX_TOOLWINDOW Or WS_EX_COMPOSITED
            Return cp
        End Get
    End Property
End Class
