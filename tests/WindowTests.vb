''' <summary>
''' Listing the desktop's windows through the Windows API stand-in, and the filter rules.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub GetWindowsListsAnXlogoWithItsGeometry()
        Using p As Process = StartWindow("xlogo", "-geometry 210x160+310+220", "XLogo")
            Try
                g_window.GetWindowParm.TreeLevel = 1
                g_window.GetWindows()
                Dim rows() As DataRow = g_window.Item.Select("ClassName = 'XLogo' AND ProcessId = " & p.Id)
                Assert.Single(rows)
                Dim r As DataRow = rows(0)
                Assert.Equal("xlogo", r("Title"))
                Assert.Equal("/usr/bin/xlogo", r("AppPath"))
                Assert.Equal("Normal", r("WindowState"))
                Assert.Equal(New Rectangle(310, 220, 210, 160), Rectangle.FromLTRB(r("Left"), r("Top"), r("Right"), r("Bottom")))
                Assert.NotEmpty(g_window.Item.Select("TreeLevel = 1 AND ParentHwnd = " & r("CurrentHwnd").ToString))
                Assert.Empty(g_window.Item.Select("ProcessId = " & Process.GetCurrentProcess.Id))
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

End Class
