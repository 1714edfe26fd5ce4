Imports System.Threading

''' <summary>
''' The keyboard hook and the hotkey names it is matched by.
''' </summary>
Public Class KeyboardHookerTests

    <Fact>
    Public Sub KeyUpCarriesTheVirtualKeyOnTheCreatingThread()
        Start()
        Dim hooker As New clsKeyboardHooker
        Dim codes As New List(Of Integer)
        Dim onThread As Boolean = True
        Dim id As Integer = Thread.CurrentThread.ManagedThreadId
        ' The handler logs each key code and whether it ran on the thread that made the hooker;
        ' onThread stays True only if every event came on that thread.
        AddHandler hooker.KeyUp, Sub(s, e)
                                     codes.Add(e.vkCode)
                                     onThread = onThread AndAlso Thread.CurrentThread.ManagedThreadId = id
                                 End Sub
        ' The five keys are sent by name, one after another, and their codes must arrive in that
        ' same order.
        Key("Print equal minus a F5")
        Assert.True(PumpUntil(Function() codes.Count >= 5, 3000))
        ' "equal" and "minus" are the keys that arrive as Oemplus and OemMinus.
        Assert.Equal({Keys.PrintScreen, Keys.Oemplus, Keys.OemMinus, Keys.A, Keys.F5}.Cast(Of Integer), codes)
        Assert.True(onThread)
    End Sub

    <Fact>
    Public Sub PrintScreenCapturesAndAKeyWithNoDeviceDoesNothing()
        Using p As Process = StartWindow("xlogo", "-geometry 120x100+500+300", "XLogo")
            Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
            fav("PTN0_TITLE") = "Logo"
            fav("PTN0_FILTER") = "ClassName = 'XLogo' AND ProcessId = " & p.Id
            g_config.Tables("Startup").Rows(0)("SAVE_DIR1_ENABLED") = True
            ' A device that binds PrintScreen to button 0 of the first favorite.
            Dim dev As DataRow = Device("PrintScreen", fav("FavoriteId").ToString, "BTN0:")
            g_config.Tables("InputDevice").Rows.Add(dev)
            ' HotKeySet is called after the row is added, so the new binding takes effect.
            HotKeySet()
            Try
                g_window.WinCaptureParm.SaveFileName = New String(3) {}
                Key("a")
                ' Events are pumped for a full second, because the check is that nothing happens
                ' after "a", which has no device.
                PumpUntil(Function() False, 1000)
                Assert.Null(g_window.WinCaptureParm.SaveFileName(1))
                Key("Print")
                Assert.True(PumpUntil(Function() g_window.WinCaptureParm.SaveFileName(1) IsNot Nothing, 5000))
                Assert.True(File.Exists(g_window.WinCaptureParm.SaveFileName(1)))
            Finally
                ' The device is removed and HotKeySet runs again, so PrintScreen is no longer
                ' bound in later tests.
                dev.Delete()
                HotKeySet()
                p.Kill()
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("Ctrl + Shift + F5", Keys.Control Or Keys.Shift Or Keys.F5, Keys.Control Or Keys.Shift)>
    <InlineData("PrintScreen", Keys.PrintScreen, Keys.None)>
    <InlineData("Alt + PrintScreen", Keys.Alt Or Keys.PrintScreen, Keys.Alt)>
    Public Sub HotKeyNamesRoundTrip(ByVal name As String, ByVal data As Keys, ByVal modifiers As Keys)
        ' Names and key data must convert both ways: the name joins the modifiers and the key with
        ' " + ", and GetHotKeyData reads the name back into the same Keys value.
        Assert.Equal(name, GetHotKeyName(data, modifiers))
        Assert.Equal(data, GetHotKeyData(name))
    End Sub

    <Fact>
    Public Sub AModifierAloneHasNoName()
        ' A modifier pressed alone gives no name, and an empty name maps back to Keys.None.
        Assert.Equal("", GetHotKeyName(Keys.Shift Or Keys.ShiftKey, Keys.Shift))
        Assert.Equal("", GetHotKeyName(Keys.Control Or Keys.ControlKey, Keys.Control))
        Assert.Equal(Keys.None, GetHotKeyData(""))
    End Sub

End Class
