Imports System.Reflection

''' <summary>
''' Timer capture: a device with the timer on counts down in frmMessageWindow, then captures.
''' </summary>
Public Class MessageWindowTests

    Private Shared Function Count() As Integer
        ' m_Sec is private to frmMessageWindow, so the seconds still left are read through
        ' reflection.
        Return GetType(frmMessageWindow).GetField("m_Sec", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g_frmMessageWindow)
    End Function

    <Fact>
    Public Sub ATimerDeviceCountsDownThenCapturesAndTheCancelKeyStopsIt()
        Using p As Process = StartWindow("xlogo", "-geometry 120x100+600+400", "XLogo")
            Try
                KeepSettings(Sub()
                                 Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
                                 fav("PTN0_FILTER") = "ProcessId = " & p.Id
                                 g_config.Tables("Startup").Rows(0)("SAVE_DIR1_ENABLED") = True
                                 ' A two-second countdown is set before the F9 timer device is
                                 ' added and bound.
                                 g_config.Tables("Startup").Rows(0)("TIMER_SEC") = 2
                                 Dim dev As DataRow = Device("F9", fav("FavoriteId").ToString, "BTN0:")
                                 dev("ActionTimer") = "ON"
                                 g_config.Tables("InputDevice").Rows.Add(dev)
                                 HotKeySet()
                                 g_window.WinCaptureParm.SaveFileName = New String(3) {}

                                 Key("F9")
                                 Assert.True(PumpUntil(Function() g_frmMessageWindow.Visible, 3000))
                                 ' Escape during the countdown must cancel it: three seconds
                                 ' later, longer than the countdown, the window is hidden and no
                                 ' file was saved.
                                 Key("Escape")
                                 PumpUntil(Function() False, 3000)
                                 Assert.False(g_frmMessageWindow.Visible)
                                 Assert.Null(g_window.WinCaptureParm.SaveFileName(1))

                                 Dim counts As New List(Of Integer)
                                 Key("F9")
                                 Assert.True(PumpUntil(Function()
                                                           ' Each value that m_Sec takes while the window is
                                                           ' shown is recorded once, so the list shows the
                                                           ' steps of the countdown.
                                                           If g_frmMessageWindow.Visible AndAlso Not counts.Contains(Count()) Then counts.Add(Count())
                                                           Return g_window.WinCaptureParm.SaveFileName(1) IsNot Nothing
                                                       End Function, 5000))
                                 ' Two seconds count down as 2 then 1, and then the capture runs.
                                 Assert.Equal({2, 1}, counts)
                                 Assert.True(File.Exists(g_window.WinCaptureParm.SaveFileName(1)))
                                 Assert.False(g_frmMessageWindow.Visible)

                                 ' With no seconds the capture runs at once, and only once.
                                 g_config.Tables("Startup").Rows(0)("TIMER_SEC") = 0
                                 g_window.WinCaptureParm.SaveFileName = New String(3) {}
                                 Key("F9")
                                 Assert.True(PumpUntil(Function() g_window.WinCaptureParm.SaveFileName(1) IsNot Nothing, 3000))
                                 ' The slot is cleared after the first capture, so any second
                                 ' capture in the next 2.5 seconds would fill it again and fail
                                 ' the check.
                                 g_window.WinCaptureParm.SaveFileName(1) = Nothing
                                 PumpUntil(Function() False, 2500)
                                 Assert.Null(g_window.WinCaptureParm.SaveFileName(1))
                             End Sub)
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

End Class
