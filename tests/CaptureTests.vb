Imports System.Reflection

''' <summary>
''' Capturing from the bar (ExecCapture), the file names and the capture range.
''' </summary>
Public Class CaptureTests

    ''' <summary>
    ''' Every call reads the first row of the Startup table again, so settings written through it go
    ''' straight into the live g_config that ExecCapture and MakeFileName read.
    ''' </summary>
    Private Shared ReadOnly Property Startup As DataRow
        Get
            Return g_config.Tables("Startup").Rows(0)
        End Get
    End Property

    <Fact>
    Public Sub AClickOnAButtonSavesTheWindowToAFile()
        ' The xlogo window is asked for at 120x100 at 500,300, and the test expects the saved
        ' image to be 122x102, two pixels larger each way than the -geometry size.
        Using p As Process = StartWindow("xlogo", "-geometry 120x100+500+300", "XLogo")
            Try
                Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
                fav("PTN0_TITLE") = "Logo"
                ' ProcessId ties the filter to this test's own xlogo, so another XLogo window left
                ' open elsewhere cannot be the one captured.
                fav("PTN0_FILTER") = "ClassName = 'XLogo' AND ProcessId = " & p.Id
                Startup("SAVE_DIR1_ENABLED") = True
                ' The reference is grabbed from the screen before the capture, from the same 122
                ' by 102 area starting at 500,300, so pixels can be compared without knowing what
                ' xlogo draws.
                Dim expected As New Bitmap(122, 102)
                Graphics.FromImage(expected).CopyFromScreen(500, 300, 0, 0, expected.Size)

                ' "LClick" on the active favorite's active button stands for a plain left click on
                ' the bar's first button; the Device helper returns the InputDevice row that
                ' ExecCapture looks its options up in.
                g_frmMainWindow.ExecCapture(fav("FavoriteId").ToString, "PTN0", Device("LClick", "ActiveFavorite:", "ActiveButton:"))

                ' Slot 1 of SaveFileName belongs to save folder 1, the one enabled above; the name
                ' is read back from the capture parameters rather than built again here.
                Dim saved As String = g_window.WinCaptureParm.SaveFileName(1)
                ' The backslashes are turned into slashes so that Path.GetFullPath can resolve the
                ' path on a file system with slash separators; the saved name must lie in the PNG
                ' folder and start with "<FavoriteId>_Logo".
                Assert.StartsWith(Path.GetFullPath(Path.Combine(g_AppDataPath.Replace("\", "/"), "PNG", fav("FavoriteId").ToString & "_Logo")), Path.GetFullPath(saved))
                Using img As New Bitmap(saved)
                    Assert.Equal(expected.Size, img.Size)
                    ' These points are the two opposite corners, 0,0 and 121,101, plus two inner
                    ' points, so a shift or a wrong size would change at least one of them.
                    For Each pt As Point In {New Point(0, 0), New Point(60, 50), New Point(121, 101), New Point(30, 70)}
                        Assert.Equal(expected.GetPixel(pt.X, pt.Y).ToArgb, img.GetPixel(pt.X, pt.Y).ToArgb)
                    Next
                End Using
                ' Besides the file, the test expects this capture to have gone to the clipboard
                ' too.
                Assert.True(g_window.WinCaptureParm.SaveClipboard)
            Finally
                ' The window is killed even when an assertion fails, so it cannot be picked up by
                ' the filters of later tests.
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AControlIsCapturedWithItsWindowShown()
        Using p As Process = StartWindow("xlogo", "-bg red -geometry 100x80+900+200", "XLogo")
            Try
                ' KeepSettings wraps the changes below so that the tree level and filter set on
                ' PTN3 do not leak into other tests.
                KeepSettings(Sub()
                                 Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
                                 fav("PTN3_TREE_LEVEL") = 1
                                 ' TreeLevel = 1 picks a control inside the xlogo window rather
                                 ' than the top-level window itself.
                                 fav("PTN3_FILTER") = "TreeLevel = 1 AND ProcessId = " & p.Id
                                 Startup("SAVE_DIR1_ENABLED") = True
                                 ' The slots are emptied first, so a file name left over from an
                                 ' earlier test cannot pass for this capture.
                                 g_window.WinCaptureParm.SaveFileName = New String(3) {}
                                 g_frmMainWindow.ExecCapture(fav("FavoriteId").ToString, "PTN3", Device("LClick", "ActiveFavorite:", "ActiveButton:"))
                                 Using img As New Bitmap(g_window.WinCaptureParm.SaveFileName(1))
                                     ' With -bg red, the pixel at 3,3 is red only if the control
                                     ' was captured while its window was shown on screen.
                                     Assert.Equal(Color.Red.ToArgb, img.GetPixel(3, 3).ToArgb)
                                 End Using
                             End Sub)
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AFilterThatMatchesNothingSavesNoFile()
        Start()
        Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
        ' No window has this class name, so the filter leaves nothing to capture.
        fav("PTN1_FILTER") = "ClassName = 'NoSuchClass'"
        Startup("SAVE_DIR1_ENABLED") = True
        g_frmMainWindow.ExecCapture(fav("FavoriteId").ToString, "PTN1", Device("LClick", "ActiveFavorite:", "ActiveButton:"))
        ' Nothing was found, so no file name may be set and nothing may go to the clipboard.
        Assert.Null(g_window.WinCaptureParm.SaveFileName(1))
        Assert.False(g_window.WinCaptureParm.SaveClipboard)
    End Sub

    ''' <summary>
    ''' Clicks a bar button as a person does (xdotool holds the mouse button down a moment, Shift
    ''' around it when asked) while the message loop runs, and waits for the capture it starts.
    ''' </summary>
    Private Shared Sub ClickOnTheBar(ByVal lbl As Label, ByVal button As Integer, ByVal shift As Boolean)
        ' The click lands on the centre of the label, in screen coordinates, because xdotool moves
        ' the real pointer.
        Dim pt As Point = lbl.PointToScreen(New Point(lbl.Width \ 2, lbl.Height \ 2))
        ' The 0.15 s between mousedown and mouseup makes the click a held press, not an instant
        ' one.
        Dim steps As String = String.Format("mousemove {0} {1} mousedown {2} sleep 0.15 mouseup {2}", pt.X, pt.Y, button)
        ' Shift goes down 0.3 s before the pointer moves and comes up 0.5 s after the mouse
        ' button, so it is truly held during the whole click.
        If shift Then steps = "keydown shift sleep 0.3 " & steps & " sleep 0.5 keyup shift"
        ' All four slots are emptied, so the wait below ends only on a name written by this click.
        g_window.WinCaptureParm.SaveFileName = New String(3) {}
        Dim p As Process = Process.Start("xdotool", steps)
        ' The wait ends once xdotool has exited and at least one slot holds a name; events are
        ' pumped meanwhile, and after 5000 ms it gives up without failing here, leaving the check
        ' to the caller's assertions.
        PumpUntil(Function() p.HasExited AndAlso g_window.WinCaptureParm.SaveFileName.Any(Function(f) f IsNot Nothing), 5000)
    End Sub

    <Fact>
    Public Sub HeldClicksOnTheBarCaptureTheirButtonWithTheModifiersReallyDown()
        Using p As Process = StartWindow("xlogo", "-geometry 100x80+600+500", "XLogo")
            Try
                KeepSettings(Sub()
                                 ' The row is found by the Startup FavoriteId, not taken as
                                 ' Rows(0), because the bar shows the titles of the current
                                 ' favorite and the clicks go to it.
                                 Dim fav As DataRow = g_config.Tables("Favorite").Select("FavoriteId = '" & Startup("FavoriteId").ToString & "'")(0)
                                 fav("PTN0_TITLE") = "A"
                                 fav("PTN1_TITLE") = "B"
                                 fav("PTN0_FILTER") = "ProcessId = " & p.Id
                                 fav("PTN1_FILTER") = "ProcessId = " & p.Id
                                 Startup("SAVE_DIR1_ENABLED") = True
                                 Startup("SAVE_DIR3_ENABLED") = True
                                 ' Two devices: a plain left click that turns save folder 3 off,
                                 ' and Shift + right click that turns folder 1 off and goes
                                 ' through a one-second timer.
                                 Dim left As DataRow = Device("LClick", "ActiveFavorite:", "ActiveButton:")
                                 Dim shiftRight As DataRow = Device("Shift + RClick", "ActiveFavorite:", "ActiveButton:")
                                 left("KeyEnableSaveDir3") = "OFF"
                                 shiftRight("KeyEnableSaveDir1") = "OFF"
                                 shiftRight("ActionTimer") = "ON"
                                 Startup("TIMER_SEC") = 1
                                 g_config.Tables("InputDevice").Rows.Add(left)
                                 g_config.Tables("InputDevice").Rows.Add(shiftRight)
                                 ' ActivateBefore runs after the titles and devices are set and
                                 ' before the clicks.
                                 g_frmMainWindow.ActivateBefore()

                                 ' Shift is let go while the bar is hidden for the countdown.
                                 ClickOnTheBar(g_frmMainWindow.lblPTN0, 3, True)
                                 ' Button 3 with Shift on PTN0 must have used the Shift + RClick
                                 ' device: folder 1 is empty and folder 3 holds the "_A" file,
                                 ' even though Shift was up again by the time the delayed capture
                                 ' ran.
                                 Assert.Null(g_window.WinCaptureParm.SaveFileName(1))
                                 Assert.Contains("_A", g_window.WinCaptureParm.SaveFileName(3))
                                 ' A plain left click on PTN1 then has to pick the other device:
                                 ' folder 1 gets "_B" and folder 3 stays empty.
                                 ClickOnTheBar(g_frmMainWindow.lblPTN1, 1, False)
                                 Assert.Null(g_window.WinCaptureParm.SaveFileName(3))
                                 Assert.Contains("_B", g_window.WinCaptureParm.SaveFileName(1))
                             End Sub)
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    Private Shared Function MakeFileName(ByVal num As Integer) As String
        ' clsWindow.MakeFileName is private, so it is reached through reflection; num is the save
        ' folder number (1 to 3), and "Fav" and "Btn" fill the favorite and button parts of the
        ' name.
        Return GetType(clsWindow).GetMethod("MakeFileName", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g_window, {num, "Fav", "Btn"})
    End Function

    <Fact>
    Public Sub CountersAreZeroPaddedAndWrapAtTheirSize()
        Start()
        ' "{N1}" as the whole name pattern makes the file name just counter 1; folder 2's names
        ' end in ".JPG".
        Startup("SAVE_DIR2_FILENAME") = "{N1}"
        Startup("FILE_COUNTER1") = 0
        Startup("FILE_COUNTER1_SIZE") = 3
        Startup("FILE_COUNTER1_RESET") = "NONE"
        ' The counter starts at 0 and each call takes the next value: 1 padded to three digits is
        ' "001", then "002".
        Assert.EndsWith("001.JPG", MakeFileName(2))
        Assert.EndsWith("002.JPG", MakeFileName(2))
        Startup("FILE_COUNTER1") = 999
        ' From 999 the next value, 1000, does not fit in three digits, so the counter wraps round
        ' to 001.
        Assert.EndsWith("001.JPG", MakeFileName(2))
    End Sub

    <Fact>
    Public Sub SavePathsDropOneFolderForEachParentSegmentAndKeepAShare()
        KeepSettings(Sub()
                         ' Each ".." drops one of the folders before it: gone1\gone2\..\.. leaves
                         ' nothing, so the path resolves to Up under the application data folder.
                         Startup("SAVE_DIR2_PATH") = ".\gone1\gone2\..\..\Up"
                         Startup("SAVE_DIR2_SUBDIR") = String.Empty
                         Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(MakeFileName(2).Replace("\", "/")))
                         Assert.Equal(Path.GetFullPath(Path.Combine(g_AppDataPath.Replace("\", "/"), "Up")), folder)
                     End Sub)
        Assert.DoesNotContain("gone", GetTruePath(".\gone1\gone2\..\..\Up"))
        ' A path starting with "\\" names a network share; the clsWindow method and the module's
        ' GetTruePath must both keep that prefix rather than resolve it against the program's
        ' folder.
        Assert.StartsWith("\\", g_window.GetTruePath("\\server\share\dir"))
        Assert.StartsWith("\\", GetTruePath("\\server\share\dir"))
    End Sub

    <Theory>
    <InlineData("DAY", -1, True)>
    <InlineData("DAY", 0, False)>
    <InlineData("MONTH", -40, True)>
    <InlineData("YEAR", -400, True)>
    <InlineData("NONE", -400, False)>
    <InlineData("WEEK-TODAY", -1, True)>
    <InlineData("WEEK-TOMORROW", -1, False)>
    <InlineData("WEEK-TOMORROW", -7, True)>
    Public Sub CountersResetWhenTheirPeriodHasPassed(ByVal reset As String, ByVal lastDays As Integer, ByVal resets As Boolean)
        Start()
        Dim names() As String = {"SUN", "MON", "TUE", "WED", "THU", "FRI", "SAT"}
        ' The day names are put in at run time, so WEEK-TODAY and WEEK-TOMORROW mean today's and
        ' tomorrow's weekdays; Mod 7 turns Saturday plus one into index 0, "SUN".
        reset = reset.Replace("TODAY", names(Today.DayOfWeek)).Replace("TOMORROW", names((Today.DayOfWeek + 1) Mod 7))
        Startup("SAVE_DIR3_FILENAME") = "{N2}"
        Startup("FILE_COUNTER2") = 5
        Startup("FILE_COUNTER2_SIZE") = 2
        Startup("FILE_COUNTER2_RESET") = reset
        ' FILE_COUNTER2_LAST is written as yyyy/MM/dd; lastDays moves it into the past, so "DAY"
        ' with -1 means the counter was last used yesterday.
        Startup("FILE_COUNTER2_LAST") = Today.AddDays(lastDays).ToString("yyyy/MM/dd")
        ' Without a reset counter 2 goes from 5 to 06; after a reset it starts again at 01. For
        ' example, WEEK-TOMORROW with a last use 7 days ago has passed tomorrow's weekday once, so
        ' it resets; one day ago it has not.
        Assert.EndsWith(If(resets, "01.BMP", "06.BMP"), MakeFileName(3))
    End Sub

    ''' <summary>
    ''' Captures the xlogo row into a PNG through WinCapture in the given capture-area mode.
    ''' </summary>
    Private Shared Function CaptureTo(ByVal p As Process, ByVal mode As Integer, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer) As Bitmap
        ' TreeLevel 0 makes GetWindows list only top-level windows, so the row for the process is
        ' its main window.
        g_window.GetWindowParm.TreeLevel = 0
        g_window.GetWindows()
        ' Only the row marked "This" is captured, so the capture is limited to this test's xlogo.
        g_window.Item.Select("ProcessId = " & p.Id)(0)("Capture") = "This"
        With g_window
            .WinCaptureParm.CapZahyoMode = mode
            .WinCaptureParm.CapZahyoLeft = l
            .WinCaptureParm.CapZahyoTop = t
            .WinCaptureParm.CapZahyoRight = r
            .WinCaptureParm.CapZahyoBottom = b
            ' The key arrays are made fresh with four False entries and only slot 1 gets a name,
            ' so WinCapture writes the one file and nothing from other tests' settings carries
            ' over.
            .WinCaptureParm.KeyEnableSave = New Boolean(3) {}
            .WinCaptureParm.KeyEnableRun = New Boolean(3) {}
            .WinCaptureParm.SaveFileName = New String(3) {}
            .WinCaptureParm.SaveFileName(1) = Path.Combine(g_AppDataPath, "Logs", "Range.png")
        End With
        g_window.WinCapture()
        ' The image is copied into a new Bitmap that the caller disposes.
        Dim img As Image = frmTestViewer.CreateImage(g_window.WinCaptureParm.SaveFileName(1))
        Return New Bitmap(img)
    End Function

    <Fact>
    Public Sub TheRangeFollowsTheCaptureAreaModeAndTheRestTakesTheBackground()
        Using p As Process = StartWindow("xlogo", "-geometry 100x80+200+500", "XLogo")
            Try
                ' Folder 1 gets a red background at a transparency of 60; the part of the range
                ' outside the window should take this colour.
                Startup("SAVE_DIR1_BACK_COLOR") = Color.Red.ToArgb
                Startup("SAVE_DIR1_TRANSPARENT") = 60
                Using img As Bitmap = CaptureTo(p, CAP_ZAHYO_MODE_NOT, 0, 0, 0, 0)
                    ' With no offsets the range is just the window's own rectangle: 102 by 82 at
                    ' 200,500 for a 100x80 xlogo.
                    Assert.Equal(New Rectangle(200, 500, 102, 82), g_window.WinCaptureParm.CaptureRange)
                End Using
                Using img As Bitmap = CaptureTo(p, CAP_ZAHYO_MODE_SOT, -10, -10, 10, 10)
                    ' The offsets widen the window's rectangle by 10 on every side: 200-10 = 190,
                    ' 500-10 = 490, 102+20 = 122 and 82+20 = 102.
                    Assert.Equal(New Rectangle(190, 490, 122, 102), g_window.WinCaptureParm.CaptureRange)
                    ' Pixel 5,5 lies outside the window, so it is the background: red with alpha
                    ' 102, which is 40 percent of 255 for a transparency of 60; the window's own
                    ' pixel at 60,50 stays fully opaque.
                    Assert.Equal(Color.FromArgb(102, Color.Red).ToArgb, img.GetPixel(5, 5).ToArgb)
                    Assert.Equal(255, img.GetPixel(60, 50).A)
                End Using
                Using img As Bitmap = CaptureTo(p, CAP_ZAHYO_MODE_ZET, 150, 450, 250, 600)
                    ' Here the four values are screen coordinates: left 150 and right 250 give
                    ' width 100, top 450 and bottom 600 give height 150, whatever the window's
                    ' size.
                    Assert.Equal(New Rectangle(150, 450, 100, 150), g_window.WinCaptureParm.CaptureRange)
                    Assert.Equal(New Size(100, 150), img.Size)
                End Using
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AWindowPartlyOffTheScreenIsCapturedWhole()
        ' Two identical 200x150 xlogo windows at different places: the one at x 1180 is compared
        ' with the one at x 700.
        Using off As Process = StartWindow("xlogo", "-geometry 200x150+1180+100", "XLogo"), onScreen As Process = StartWindow("xlogo", "-geometry 200x150+700+100", "XLogo")
            Try
                ' Both are captured the same way, so the one at 700 serves as the expected image.
                Using img As Bitmap = CaptureTo(off, CAP_ZAHYO_MODE_NOT, 0, 0, 0, 0), expected As Bitmap = CaptureTo(onScreen, CAP_ZAHYO_MODE_NOT, 0, 0, 0, 0)
                    Assert.Equal(New Size(202, 152), img.Size)
                    ' Every pixel of the 202 by 152 image is compared, so any part cut off or
                    ' filled differently shows up.
                    For x As Integer = 0 To 201
                        For y As Integer = 0 To 151
                            Assert.Equal(expected.GetPixel(x, y).ToArgb, img.GetPixel(x, y).ToArgb)
                        Next
                    Next
                End Using
            Finally
                off.Kill()
                onScreen.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AStretchEndsWhereTheWindowsContentEnds()
        ' 40 lines in an xterm of 10 rows, with the cursor hidden: the content ends inside the range.
        Using p As Process = StartWindow("xterm", "-geometry 60x10+100+100 -e sh -c ""seq 40; printf '\033[?25l'; exec sleep 600""", "XTerm")
            Try
                KeepSettings(Sub()
                                 Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
                                 fav("PTN2_FILTER") = "ProcessId = " & p.Id
                                 fav("PTN2_FILTER_EX1") = "ProcessId = " & p.Id
                                 ' Extension 1 of PTN2 is enabled with a unit of 50, a maximum
                                 ' height of 2000, a bar height of 6 and a compare rate of 100
                                 ' percent.
                                 fav("PTN2_ENABLE_EX1") = True
                                 fav("PTN2_UNIT_HEIGHT_EX1") = 50
                                 fav("PTN2_MAX_HEIGHT_EX1") = 2000
                                 fav("PTN2_BAR_HEIGHT_EX1") = 6
                                 fav("PTN2_COMP_RATE_HEIGHT_EX1") = 100
                                 Startup("SAVE_DIR1_ENABLED") = True
                                 Dim row As DataRow = g_window.Item.Select("ProcessId = " & p.Id)(0)
                                 ' The height of the xterm window before the capture; the saved
                                 ' image has to be taller than this.
                                 Dim height As Integer = row("Bottom") - row("Top")
                                 ' Without an end the window would grow and shrink for ever: after a
                                 ' minute the watchdog lowers the maximum so that the loop stops.
                                 Dim timedOut As Boolean = False
                                 ' The timer fires once after 60000 ms and never again, because
                                 ' its period is Timeout.Infinite.
                                 Using watchdog As New Threading.Timer(Sub()
                                                                           timedOut = True
                                                                           g_window.WinCaptureParm.MaxHeightEx(1) = 0
                                                                       End Sub, Nothing, 60000, Threading.Timeout.Infinite)
                                     ' The timer is disposed after ExecCapture returns, so it
                                     ' cannot fire once the capture is over.
                                     g_frmMainWindow.ExecCapture(fav("FavoriteId").ToString, "PTN2", Device("LClick", "ActiveFavorite:", "ActiveButton:"))
                                 End Using
                                 ' Had the watchdog fired, the capture would only have ended
                                 ' through the lowered maximum, so a capture that finds the end by
                                 ' itself leaves timedOut False.
                                 Assert.False(timedOut)
                                 Using img As New Bitmap(g_window.WinCaptureParm.SaveFileName(1))
                                     ' The image must be at least one pixel taller than the
                                     ' window, and below 1999, short of the 2000-pixel maximum.
                                     Assert.InRange(img.Height, height + 1, 1999)
                                 End Using
                             End Sub)
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheStretchCompareSamplesOnlyItsRectangle()
        ' Rows 0 to 2 are red, row 3 blue and row 4 green: the top three rows are red in full.
        Dim bmp As New Bitmap(4, 5, Imaging.PixelFormat.Format32bppArgb)
        For y As Integer = 0 To 4
            For x As Integer = 0 To 3
                ' Rows with y below 3 are red, row 3 is blue and row 4 is lime.
                bmp.SetPixel(x, y, If(y < 3, Color.Red, If(y = 3, Color.Blue, Color.Lime)))
            Next
        Next
        Dim w As New clsWindow()
        ' PeaceCompare is called between PeaceLock and PeaceUnlock on the same bitmap; the Finally
        ' makes sure the unlock and the dispose happen even when the assertion fails.
        w.PeaceLock(bmp)
        Try
            ' Both rectangles cover only rows 0 to 2, which are all red, so the compare against
            ' red must succeed; any read of the blue or green rows below would make it fail.
            Assert.True(w.PeaceCompare(IntPtr.Zero, New Rectangle(0, 0, 4, 3), New Rectangle(0, 0, 4, 3), 1, 100D, Color.Red.ToArgb, 0, "H", -1))
        Finally
            w.PeaceUnlock(bmp)
            bmp.Dispose()
        End Try
    End Sub

End Class
