''' <summary>
''' A small message form that draws text on a reused 600x600 offscreen bitmap, sizes itself to fit
''' the text and sits in the bottom-right corner of its screen's working area. NewInstance must run
''' first, because ShowMessage draws with the bitmap, graphics, font and format it creates.
''' m_HotKeyMode picks what Timer1 and KeyboardHookerChain do. In "Timer" mode a one-second
''' countdown ends in g_frmMainWindow.ExecCapture, and optional Reset, Ready and Cancel hotkeys can
''' cut it short. In "ColorPicker" mode each tick calls back into g_frmWindowSearch until Escape is
''' pressed. Hotkeys are added to and removed from the shared g_HotKeyList under the target name
''' "frmMessageWindow".
''' </summary>
Public Class frmMessageWindow

    Private m_HotKeyMode As String
    Private m_HotKeyReset As clsHotKey
    Private m_HotKeyReady As clsHotKey
    Private m_HotKeyCancel As clsHotKey

    Private m_MaxSec As Integer
    Private m_Sec As Integer
    Private m_FavoriteId As String
    Private m_Mode As String
    Private m_drInDev As DataRow

    Private m_bmp As Bitmap
    Private m_g As Graphics
    Private m_f As Font
    Private m_sf As StringFormat

    Public Sub NewInstance()

        m_bmp = New Bitmap(600, 600)
        m_g = Graphics.FromImage(m_bmp)
        m_f = New Font("メイリオ", 9.0F)
        m_sf = New StringFormat

        m_HotKeyMode = String.Empty

    End Sub

    Public Sub ShowMessage(ByVal MessageText As String, ByVal bColor As Color)

        Dim fColor As Color
        ' Text is black when the average of the RGB channels is at least 125, otherwise white.
        ' VB's "/" divides as floating point, so (200,200,200) averages 200 and gives black text,
        ' while Color.Black averages 0 and gives white.
        If bColor.R / 3 + bColor.G / 3 + bColor.B / 3 >= 125 Then
            fColor = Color.Black
        Else
            fColor = Color.White
        End If

        mdlWindowAPIs.InvalidateRectX(Me.Handle, Nothing, False)

        Using b As New SolidBrush(bColor)
            ' The bitmap is reused between calls, so the whole 600x600 area is filled first to
            ' wipe out earlier, longer text.
            m_g.FillRectangle(b, New Rectangle(0, 0, 600, 600))
        End Using
        Using b As New SolidBrush(fColor)
            m_g.DrawString(MessageText, m_f, b, 0, 0, m_sf)
        End Using
        ' Measuring with the bitmap width as the layout limit wraps text at 600 pixels. The form
        ' and picture box are then cut to the measured size, so anything drawn past 600 pixels of
        ' height is not shown.
        Dim s As SizeF = m_g.MeasureString(MessageText, m_f, m_bmp.Width, m_sf)

        Me.Width = CInt(s.Width)
        Me.Height = CInt(s.Height)
        PictureBox1.Width = CInt(s.Width)
        PictureBox1.Height = CInt(s.Height)
        PictureBox1.Image = m_bmp

        ' Placement uses the working area of the screen the form is on, so the window sits just
        ' inside the taskbar's edge.
        Me.Left = Screen.GetWorkingArea(Me).Right - Me.Width
        Me.Top = Screen.GetWorkingArea(Me).Bottom - Me.Height

        ' Countdown ticks call this every second, so the form is shown only when it is hidden and
        ' simply redrawn otherwise.
        If Not Me.Visible Then Me.Show()

        mdlWindowAPIs.UpdateWindowX(Me.Handle)

    End Sub

    Public Sub StartTimer(ByVal Sec As Integer, ByVal FavoriteId As String, ByVal Mode As String, ByRef drInDev As DataRow)

        m_FavoriteId = FavoriteId
        m_Mode = Mode
        m_drInDev = drInDev
        m_MaxSec = Sec
        ' Set one above Sec because the immediate tick decrements before drawing. For Sec = 5 it
        ' shows 5 at once, then 4, 3, 2, 1, and captures on the next tick, about 5 seconds after
        ' the start. Sec = 0 captures at once, and that tick stops the timer started here.
        m_Sec = Sec + 1

        Timer1.Interval = 1000
        Timer1.Start()

        ' The tick is run at once so the first number appears without waiting one second.
        Call Timer1_Tick(Nothing, Nothing)

    End Sub

    Public Sub HideMessage()

        Me.Hide()

    End Sub

    Public Sub TimerHotKeySet()

        m_HotKeyMode = "Timer"

        ' The flag is compared case-insensitively with "true". Each key is added even when its
        ' setting is empty, and the names Reset, Ready and Cancel are the ones KeyboardHookerChain
        ' matches.
        If g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY").ToString.ToLower.Equals("true") = True Then
            Dim s As String

            s = g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_RESET").ToString
            g_HotKeyList.Add(New clsHotKey("frmMessageWindow", s, GetHotKeyData(s), "Reset"))
            s = g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_READY").ToString
            g_HotKeyList.Add(New clsHotKey("frmMessageWindow", s, GetHotKeyData(s), "Ready"))
            s = g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_CANCEL").ToString
            g_HotKeyList.Add(New clsHotKey("frmMessageWindow", s, GetHotKeyData(s), "Cancel"))
        End If

    End Sub

    Public Sub TimerHotKeyClear()

        ' The loop walks backwards so RemoveAt does not shift entries not yet checked. Escape
        ' entries are kept so an active color-picker registration survives.
        For i As Integer = g_HotKeyList.Count - 1 To 0 Step -1
            Dim h As clsHotKey = CType(g_HotKeyList.Item(i), clsHotKey)
            If h.TargetClass = "frmMessageWindow" _
            AndAlso Not h.HotKeyName = "Escape" Then
                g_HotKeyList.RemoveAt(i)
            End If
        Next

    End Sub

    Public Sub ColorPickerHotKeySet()

        Call g_window.GetScreenInfo()

        m_HotKeyMode = "ColorPicker"

        g_HotKeyList.Add(New clsHotKey("frmMessageWindow", "Escape", GetHotKeyData("Escape"), "Escape"))

    End Sub

    Public Sub ColorPickerHotKeyClear()

        ' This is the same backward removal, but it takes only this form's Escape entries.
        For i As Integer = g_HotKeyList.Count - 1 To 0 Step -1
            Dim h As clsHotKey = CType(g_HotKeyList.Item(i), clsHotKey)
            If h.TargetClass = "frmMessageWindow" _
            AndAlso h.HotKeyName = "Escape" Then
                g_HotKeyList.RemoveAt(i)
            End If
        Next

    End Sub

    Public Sub KeyboardHookerChain(ByVal HotKey As clsHotKey)

        ' Reset stops the timer and restarts the countdown with the stored values. Ready and
        ' Cancel both stop it and call ExecCapture, differing only in the last argument. The
        ' hotkeys stay registered until TimerHotKeyClear is called.
        If m_HotKeyMode = "Timer" Then
            If HotKey.HotKeyName = "Reset" Then
                Timer1.Stop()
                Me.StartTimer(m_MaxSec, m_FavoriteId, m_Mode, m_drInDev)
            ElseIf HotKey.HotKeyName = "Ready" Then
                Timer1.Stop()
                g_frmMainWindow.ExecCapture(m_FavoriteId, m_Mode, m_drInDev, False)
            ElseIf HotKey.HotKeyName = "Cancel" Then
                Timer1.Stop()
                g_frmMainWindow.ExecCapture(m_FavoriteId, m_Mode, m_drInDev, True)
            End If
        End If

        If m_HotKeyMode = "ColorPicker" Then
            If HotKey.HotKeyName = "Escape" Then
                g_frmWindowSearch.btnEndColorExX_CallBackEscape()
            End If
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If m_HotKeyMode = "Timer" Then
            ' When the count reaches 1 or less, the capture runs just as the Ready hotkey does,
            ' and the timer is stopped first so it fires only once.
            If m_Sec <= 1 Then
                Timer1.Stop()
                g_frmMainWindow.ExecCapture(m_FavoriteId, m_Mode, m_drInDev, False)
            Else
                m_Sec -= 1
                Dim sMessage As String = String.Format("キャプチャ開始まであと...{0}秒", m_Sec)

                ' A hint line is added for each configured key whose name is not empty.
                If g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY").ToString.ToLower.Equals("true") = True Then
                    Dim s As String

                    s = g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_RESET").ToString
                    If s.Length > 0 Then sMessage &= Environment.NewLine & String.Format("[{0}]キー：タイマーリセット", s)
                    s = g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_READY").ToString
                    If s.Length > 0 Then sMessage &= Environment.NewLine & String.Format("[{0}]キー：即時キャプチャー", s)
                    s = g_config.Tables("Startup").Rows(0)("TIMER_HOTKEY_CANCEL").ToString
                    If s.Length > 0 Then sMessage &= Environment.NewLine & String.Format("[{0}]キー：キャンセル", s)

                End If

                Me.ShowMessage(sMessage, Color.Black)
            End If
        End If

        If m_HotKeyMode = "ColorPicker" Then
            ' Stopping before the callback and starting after it makes the next one-second
            ' interval count from when the callback finishes.
            Timer1.Stop()
            g_frmWindowSearch.btnEndColorExX_CallbackTimer()
            Timer1.Start()
        End If

    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, _
                                                 Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
        Get
            Const WS_EX_TOOLWINDOW As Integer = &H80
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' WS_EX_TOOLWINDOW keeps the form out of the taskbar and the Alt+Tab list.
            cp.ExStyle = cp.ExStyle Or WS_EX_TOOLWINDOW
            Return cp
        End Get
    End Property

End Class
