' Captures one or more windows, listed as rows of the Item table, into a single 32-bit ARGB image
' and hands it to the clipboard and up to three folders, optionally running a command after each
' save. WinCapture drives the flow: MinStatusNormalized first brings minimized rows up,
' MoveElseWindow makes uncovering windows invisible, and the screen is copied per monitor using
' the bounds GetScreenInfo stored in m_ScreenRect. BitmapMerge then fills in parts that lie off
' every monitor with images from PrintWindowCapture, and the Finally block undoes both window
' changes. The m_Capture fields keep the last image, its Graphics and the clipboard data between
' calls until ReleaseImage frees them at the start of the next capture. MakeFileName and
' GetTruePath build the save paths from the Startup config row, and MakeFileName also advances the
' file counters stored there.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Windows.Forms


Partial Public Class clsWindow
    Implements IDisposable

    ''' <summary>
    ''' Index passed to GetWindowLongX and SetWindowLongX so that they read and write the window's
    ''' extended style bits, where the layered flag lives.
    ''' </summary>
    Const GWL_EXSTYLE As Integer = (-20)

    ''' <summary>
    ''' One rectangle per monitor, in Screen.AllScreens order. WinCapture and BitmapMerge iterate
    ''' it, so GetScreenInfo must have run before a capture, or the For Each meets Nothing.
    ''' </summary>
    Dim m_ScreenRect() As Rectangle
    ''' <summary>
    ''' The merged capture at the size of the capture range. It outlives WinCapture and is disposed
    ''' only by ReleaseImage.
    ''' </summary>
    Dim m_CaptureImage As Bitmap
    Dim m_CaptureGraphics As Graphics
    ''' <summary>
    ''' The clipboard data object and the PNG stream it refers to, kept in fields until the next
    ''' ReleaseImage.
    ''' </summary>
    Dim m_CaptureIDO As IDataObject
    Dim m_CaptureFM As System.IO.MemoryStream
    ''' <summary>
    ''' The clipboard target's composed image and its Graphics. Unlike the folder targets' images,
    ''' these are not disposed after saving.
    ''' </summary>
    Dim m_CaptureImage2 As Bitmap
    Dim m_CaptureGraphics2 As Graphics

    ''' <summary>
    ''' Keeps the bounds of every screen in m_ScreenRect.
    ''' </summary>
    Public Sub GetScreenInfo()
        Dim screens() As Screen = Screen.AllScreens
        ' ReDim replaces any earlier list, so a monitor that was added or removed shows up only
        ' after this method runs again.
        ReDim m_ScreenRect(screens.Length - 1)
        For i As Integer = 0 To screens.Length - 1
            m_ScreenRect(i) = screens(i).Bounds
        Next
    End Sub

    ''' <summary>
    ''' The window rectangle kept in a row of Item, in screen coordinates.
    ''' </summary>
    Private Shared Function RowRect(ByVal dr As DataRow) As Rectangle
        ' FromLTRB makes Width = Right - Left, so a row with Left 100 and Right 400 gives a width
        ' of 300.
        Return Rectangle.FromLTRB(CInt(dr("Left")), CInt(dr("Top")), CInt(dr("Right")), CInt(dr("Bottom")))
    End Function

    ''' <summary>
    ''' Draws the row's window through PrintWindow into g at rect's size. Returns 0 on failure.
    ''' </summary>
    Public Function PrintWindowCapture(ByVal g As Graphics, ByVal rect As Rectangle, ByVal dr As DataRow) As Integer
        Dim ret As Integer
        ' The window is first rendered into a scratch bitmap, so g is drawn on only when
        ' PrintWindow reports success; on failure g is left as it was.
        Using bmp As New Bitmap(rect.Width, rect.Height, PixelFormat.Format32bppArgb)
            Using bg As Graphics = Graphics.FromImage(bmp)
                Dim hdc As IntPtr = bg.GetHdc()
                ' Flags 0 asks for the default PrintWindow rendering of the whole window.
                ret = PrintWindow(New IntPtr(CInt(dr("CurrentHwnd"))), hdc, 0)
                ' The HDC is released before bmp is drawn or disposed, because the Graphics cannot
                ' be used while its HDC is held.
                bg.ReleaseHdc(hdc)
            End Using
            ' The window's top-left corner lands at g's origin, so the caller's g must be in
            ' window-local coordinates.
            If ret <> 0 Then g.DrawImageUnscaled(bmp, 0, 0)
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Captures the rows marked Capture "This" or "Child" into one image and saves it to every
    ''' target that is on: the clipboard (index 0) and the folders 1 to 3. A SaveFileName(n) the
    ''' caller has set is written as PNG. Windows in front of the range are hidden while the screen
    ''' is read and always brought back.
    ''' </summary>
    Public Sub WinCapture()
        ' Set only once MoveElseWindow has hidden windows, so an early Exit Sub before that point
        ' does not run a RESTORE pass.
        Dim hidden As Boolean = False
        Try
            WriteDebugLog("WinCapture-Start")
            ' Clearing the previous result also leaves m_CaptureImage as Nothing on every early
            ' exit, which the check after the Try relies on to skip saving.
            ReleaseImage()
            ' Runs before Item is queried, so rows of windows that were minimized have already
            ' been shown and have had RegetWindowPoints called on them.
            MinStatusNormalized("Minimized" & ChrW(&H21D2) & "Normal")

            ' Row order matters later: when off-screen windows overlap, BitmapMerge lets the last
            ' matching row in this order win.
            Dim rows() As DataRow = Item.Select("Capture IN ('This','Child')", "Row ASC")
            If rows.Length = 0 Then Exit Sub

            Dim range As Rectangle = Rectangle.Empty
            Dim bottomZOrder As Integer = 0
            For Each dr As DataRow In rows
                Dim ret As Integer
                ' Sends message 0 with a 1000 ms limit. When ret is 0, the handle is appended to
                ' m_SendMessageTimeouts as a comma-separated list, and the capture goes on anyway.
                SendMessageTimeoutX(New IntPtr(CInt(dr("CurrentHwnd"))), 0, 0, 0, 0, 1000, ret)
                If ret = 0 Then m_SendMessageTimeouts &= dr("CurrentHwnd").ToString & ","
                ' Highest ZOrder among captured top-level rows. For example, ZOrders 3 and 7 give
                ' 7, which is later passed on as 8.
                If CInt(dr("TreeLevel")) = 0 Then bottomZOrder = Math.Max(bottomZOrder, CInt(dr("ZOrder")))
                ' In mode SOT, rows of these class names stay out of the range union, but they are
                ' still counted for bottomZOrder above and still copied below.
                If WinCaptureParm.CapZahyoMode = CAP_ZAHYO_MODE_SOT AndAlso _
                    Array.IndexOf(New String() {"Shell_TrayWnd", "Progman", "WorkerW", "Button"}, dr("ClassName").ToString) >= 0 Then Continue For
                Dim r As Rectangle = RowRect(dr)
                ' The range grows as a union. For example, (0,0)-(100,100) and (50,50)-(300,200)
                ' give (0,0)-(300,200).
                range = If(range.IsEmpty, r, Rectangle.Union(range, r))
            Next
            ' SOT adds the four offsets to the edges of the union, so Left -10 and Right 10 turn
            ' 0..300 into -10..310. ZET uses the four values as absolute screen edges. Any other
            ' mode keeps the union unchanged.
            Select Case WinCaptureParm.CapZahyoMode
                Case CAP_ZAHYO_MODE_SOT
                    range = Rectangle.FromLTRB(range.Left + WinCaptureParm.CapZahyoLeft, range.Top + WinCaptureParm.CapZahyoTop, _
                                               range.Right + WinCaptureParm.CapZahyoRight, range.Bottom + WinCaptureParm.CapZahyoBottom)
                Case CAP_ZAHYO_MODE_ZET
                    range = Rectangle.FromLTRB(WinCaptureParm.CapZahyoLeft, WinCaptureParm.CapZahyoTop, _
                                               WinCaptureParm.CapZahyoRight, WinCaptureParm.CapZahyoBottom)
            End Select
            ' Stored even when it is empty or inverted, before the size check.
            WinCaptureParm.CaptureRange = range
            ' A zero or negative size ends here before anything is hidden. m_CaptureImage stays
            ' Nothing, so nothing is saved, but the Finally block still runs.
            If range.Width <= 0 OrElse range.Height <= 0 Then Exit Sub

            ' The + 1 lets the ZOrder filter in MoveElseWindow, which is strict, include
            ' bottomZOrder itself.
            MoveElseWindow("HIDE", range, bottomZOrder + 1)
            hidden = True
            ' The programs whose windows were uncovered paint them again first.
            Application.DoEvents()
            Threading.Thread.Sleep(200)

            ' The screen is read where the range lies on a screen. Only the captured windows' own
            ' rectangles are kept; the rest stays transparent for the background of each target.
            m_CaptureImage = New Bitmap(range.Width, range.Height, PixelFormat.Format32bppArgb)
            m_CaptureGraphics = Graphics.FromImage(m_CaptureImage)
            Dim offScreen As New List(Of DataRow)
            ' A new 32bpp ARGB bitmap starts fully transparent, so areas of the range that lie on
            ' no monitor stay transparent after the copies.
            Using screenImage As New Bitmap(range.Width, range.Height, PixelFormat.Format32bppArgb)
                Using sg As Graphics = Graphics.FromImage(screenImage)
                    For Each sr As Rectangle In m_ScreenRect
                        Dim part As Rectangle = Rectangle.Intersect(sr, range)
                        If part.Width > 0 AndAlso part.Height > 0 Then
                            ' Each monitor's overlap with the range is copied to the same spot
                            ' relative to the range origin. For example, a part at (1920,0) with
                            ' the range at (1800,0) goes to (120,0).
                            sg.CopyFromScreen(part.Location, New Point(part.X - range.X, part.Y - range.Y), part.Size)
                        End If
                    Next
                End Using
                ' SourceCopy replaces destination pixels, alpha included, instead of blending
                ' them. Drawing goes back to SourceOver afterwards so that the mouse icon blends.
                m_CaptureGraphics.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                For Each dr As DataRow In rows
                    Dim r As Rectangle = RowRect(dr)
                    Dim part As Rectangle = Rectangle.Intersect(r, range)
                    If part.Width <= 0 OrElse part.Height <= 0 Then Continue For
                    ' Both bitmaps share the range origin, so one offset rectangle serves as both
                    ' source and destination.
                    part.Offset(-range.X, -range.Y)
                    m_CaptureGraphics.DrawImage(screenImage, part, part, GraphicsUnit.Pixel)
                    ' A row that is not wholly inside one single monitor goes to offScreen, even
                    ' when it only straddles two monitors.
                    If Not m_ScreenRect.Any(Function(sr) sr.Contains(r)) Then offScreen.Add(dr)
                Next
                m_CaptureGraphics.CompositingMode = Drawing2D.CompositingMode.SourceOver
            End Using

            ' Parts of the windows outside every screen come from the windows themselves.
            If offScreen.Count > 0 Then
                ' Both arrays have Count + 1 slots. Slot 0 holds the capture at range, and slots 1
                ' to Count hold each off-screen window at its own rectangle, in offScreen order,
                ' which BitmapMerge reads as dr(n - 1).
                Dim bmp(offScreen.Count) As Bitmap
                Dim rct(offScreen.Count) As Rectangle
                bmp(0) = m_CaptureImage
                rct(0) = range
                For n As Integer = 1 To offScreen.Count
                    Dim dr As DataRow = offScreen(n - 1)
                    rct(n) = RowRect(dr)
                    bmp(n) = New Bitmap(rct(n).Width, rct(n).Height, PixelFormat.Format32bppArgb)
                    Using g As Graphics = Graphics.FromImage(bmp(n))
                        ' The return value is ignored. On failure bmp(n) stays transparent, and
                        ' BitmapMerge copies that transparency over the capture.
                        PrintWindowCapture(g, rct(n), dr)
                    End Using
                Next
                ' The Graphics is disposed before BitmapMerge locks the bits of m_CaptureImage,
                ' and it is recreated afterwards for the mouse drawing.
                m_CaptureGraphics.Dispose()
                BitmapMerge(bmp, rct, offScreen.ToArray)
                m_CaptureGraphics = Graphics.FromImage(m_CaptureImage)
                ' Only the temporary window images are disposed. Slot 0 is the kept capture.
                For n As Integer = 1 To offScreen.Count
                    bmp(n).Dispose()
                Next
            End If

            If WinCaptureParm.DrawMouse Then
                WinCaptureParm.MouseIcon = GetCursorIcon(WinCaptureParm.MouseRect)
                If WinCaptureParm.MouseIcon IsNot Nothing Then
                    Dim hdc As IntPtr = m_CaptureGraphics.GetHdc()
                    ' MouseRect is treated as screen coordinates. For example, a cursor at
                    ' (500,300) with the range at (400,250) is drawn at (100,50).
                    DrawIcon(hdc, WinCaptureParm.MouseRect.X - range.X, WinCaptureParm.MouseRect.Y - range.Y, WinCaptureParm.MouseIcon.Handle)
                    m_CaptureGraphics.ReleaseHdc(hdc)
                End If
            End If
        Finally
            ' RESTORE ignores the rectangle. 9999 widens the ZOrder filter so that every recorded
            ' row below it is put back.
            If hidden Then MoveElseWindow("RESTORE", Nothing, 9999)
            ' Rows that were shown for the capture are minimized again even when the capture
            ' failed or threw.
            MinStatusNormalized("Normal" & ChrW(&H21D2) & "Minimized")
            WriteDebugLog("WinCapture-End")
        End Try
        ' Reached with Nothing only after an early exit. An exception inside the Try propagates
        ' after the Finally block instead.
        If m_CaptureImage Is Nothing Then Return

        For n As Integer = 0 To 3
            ' Target 0 uses the SAVE_CLIP column prefix, and targets 1 to 3 use SAVE_DIR1 to
            ' SAVE_DIR3.
            Dim target As String = IIf(n = 0, "SAVE_CLIP", "SAVE_DIR" & n)
            ' A preset file name applies only to folders. It bypasses both KeyEnableSave and the
            ' _ENABLED setting.
            Dim preset As Boolean = n > 0 AndAlso Not String.IsNullOrEmpty(WinCaptureParm.SaveFileName(n))
            If Not preset AndAlso Not (WinCaptureParm.KeyEnableSave(n) AndAlso _
                g_config.Tables("Startup").Rows(0)(target & "_ENABLED").ToString.ToLower.Equals("true")) Then Continue For

            ' The part that no captured window covers takes the target's background colour, with
            ' its transparency in percent (100 is fully transparent).
            Dim back As Color = Color.FromArgb(CInt(g_config.Tables("Startup").Rows(0)(target & "_BACK_COLOR")))
            ' TRANSPARENT 30 gives 255 * 70 / 100 = 178.5, which CInt rounds to the even 178. A
            ' value of 100 gives 0 and 0 gives 255.
            Dim alpha As Integer = CInt(255 * (100 - CInt(g_config.Tables("Startup").Rows(0)(target & "_TRANSPARENT"))) / 100)
            Dim img As New Bitmap(m_CaptureImage.Width, m_CaptureImage.Height, PixelFormat.Format32bppArgb)
            Dim g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.FromArgb(alpha, back))
            ' With the default SourceOver mode, opaque captured pixels cover the background, and
            ' transparent ones let it show through.
            g.DrawImageUnscaled(m_CaptureImage, 0, 0)

            Dim savedPath As String = String.Empty
            If n = 0 Then
                ' The clipboard image and its Graphics are kept rather than disposed. The PNG
                ' stream is offered as a second format, next to the plain Bitmap, so the alpha
                ' channel is kept.
                m_CaptureImage2 = img
                m_CaptureGraphics2 = g
                m_CaptureFM = New MemoryStream
                img.Save(m_CaptureFM, ImageFormat.Png)
                m_CaptureIDO = New DataObject
                m_CaptureIDO.SetData(DataFormats.Bitmap, True, img)
                m_CaptureIDO.SetData("PNG", False, m_CaptureFM)
                ' Passing True keeps the data on the clipboard after the application exits.
                Clipboard.SetDataObject(m_CaptureIDO, True)
                WinCaptureParm.SaveClipboard = True
            Else
                Dim format As ImageFormat = ImageFormat.Png
                If preset Then
                    ' A preset path is always written as PNG, whatever the _EXTENSION setting
                    ' says. CreateDirectory does nothing when the folder already exists.
                    savedPath = WinCaptureParm.SaveFileName(n)
                    Directory.CreateDirectory(Path.GetDirectoryName(savedPath))
                Else
                    savedPath = MakeFileName(n, WinCaptureParm.FName, WinCaptureParm.PName)
                    ' The generated path is written back, so the caller can read where each folder
                    ' target went. An extension of 0 or an unknown value stays PNG.
                    WinCaptureParm.SaveFileName(n) = savedPath
                    Select Case CInt(g_config.Tables("Startup").Rows(0)(target & "_EXTENSION"))
                        Case 1 : format = ImageFormat.Jpeg
                        Case 2 : format = ImageFormat.Bmp
                    End Select
                End If
                ' FileMode.Create overwrites an existing file of the same name.
                Using fs As New FileStream(savedPath, FileMode.Create)
                    img.Save(fs, format)
                End Using
                g.Dispose()
                img.Dispose()
            End If

            ' The after-save command gets the saved file's full path, quoted, after its arguments.
            Dim cmdLine As String = g_config.Tables("Startup").Rows(0)(target & "_CMDLINE").ToString
            ' For the clipboard target the command runs without a path, because savedPath stays
            ' empty there.
            If cmdLine.Length > 0 AndAlso WinCaptureParm.KeyEnableRun(n) Then
                Dim exePath As String = String.Empty
                Dim arg As String = String.Empty
                DivCommandLine(cmdLine, exePath, arg)
                ' Trim removes the leading space when there were no arguments. For example, "-v"
                ' becomes -v "C:\out\a.png".
                If n > 0 Then arg = (arg & " """ & Path.GetFullPath(savedPath) & """").Trim
                Process.Start(exePath, arg)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Compares bmp1 with bmp2 pixel by pixel over capRect's size from (0,0), reading bytes in B,
    ''' G, R, A order; both bitmaps must be at least that large. Equal pixels are kept. For a
    ''' differing pixel, bmp1 gets alpha = 255 - mean |difference| of B, G and R, and colour = bmp1
    ''' channel * 255 / alpha, clamped. For example, grey 64 against grey 192 gives a difference of
    ''' 128, so alpha = 127 and each channel = round(64 * 255 / 127) = 129.
    ''' </summary>
    Public Sub AlphaMerge(ByRef bmp1 As Bitmap, capRect As Rectangle, ByRef bmp2 As Bitmap)
        Dim transparentColor As Color = Color.Transparent
        Dim bmpdata1 As BitmapData = bmp1.LockBits(New Rectangle(0, 0, bmp1.Width, bmp1.Height), Imaging.ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim bmpdata2 As BitmapData = bmp2.LockBits(New Rectangle(0, 0, bmp2.Width, bmp2.Height), Imaging.ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim data1 As IntPtr = IntPtr.Zero
        Dim data2 As IntPtr = IntPtr.Zero
        Dim posSrc As Integer = 0
        Dim posDst As Integer = 0

        Try
            Dim sB1, sG1, sR1, sA1, sB2, sG2, sR2, sA2, sRB, sRG, sRR, sRA As Double
            For x = 0 To capRect.Width - 1
                For y = 0 To capRect.Height - 1
                    data1 = bmpdata1.Scan0
                    posSrc = x * 4 + bmpdata1.Stride * y
                    data2 = bmpdata2.Scan0
                    posDst = x * 4 + bmpdata2.Stride * y
                    sB1 = Marshal.ReadByte(data1, posSrc + 0)
                    sG1 = Marshal.ReadByte(data1, posSrc + 1)
                    sR1 = Marshal.ReadByte(data1, posSrc + 2)
                    sA1 = Marshal.ReadByte(data1, posSrc + 3)
                    sB2 = Marshal.ReadByte(data2, posDst + 0)
                    sG2 = Marshal.ReadByte(data2, posDst + 1)
                    sR2 = Marshal.ReadByte(data2, posDst + 2)
                    sA2 = Marshal.ReadByte(data2, posDst + 3)

                    sRB = 0
                    sRG = 0
                    sRR = 0
                    sRA = 0
                    If sB1 <> sB2 OrElse sG1 <> sG2 OrElse sR1 <> sR2 OrElse sA1 <> sA2 Then
                        sRB = Math.Abs(sB2 - sB1)
                        sRG = Math.Abs(sG2 - sG1)
                        sRR = Math.Abs(sR2 - sR1)
                        ' Only the colour channels feed the alpha. A pixel that differs only in
                        ' alpha gets an alpha of 255 and keeps its colour.
                        sRA = 255 - (sRB + sRG + sRR) / 3
                        ' A difference of 255 on every channel gives an alpha of 0, so the pixel
                        ' becomes fully transparent instead of causing a divide by zero.
                        If sRA = 0 Then
                            Marshal.WriteByte(data1, posSrc + 0, transparentColor.B)
                            Marshal.WriteByte(data1, posSrc + 1, transparentColor.G)
                            Marshal.WriteByte(data1, posSrc + 2, transparentColor.R)
                            Marshal.WriteByte(data1, posSrc + 3, transparentColor.A)
                        Else
                            Try
                                sRB = Math.Round(sB1 * 255 / sRA, 0)
                                sRG = Math.Round(sG1 * 255 / sRA, 0)
                                sRR = Math.Round(sR1 * 255 / sRA, 0)
                                sRA = Math.Round(sRA, 0)
                                If sRB > 255 Then sRB = 255
                                If sRB < 0 Then sRB = 0
                                If sRG > 255 Then sRG = 255
                                If sRG < 0 Then sRG = 0
                                If sRR > 255 Then sRR = 255
                                If sRR < 0 Then sRR = 0
                                If sRA > 255 Then sRA = 255
                                If sRA < 0 Then sRA = 0
                                Marshal.WriteByte(data1, posSrc + 0, CByte(Math.Round(sRB)))
                                Marshal.WriteByte(data1, posSrc + 1, CByte(Math.Round(sRG)))
                                Marshal.WriteByte(data1, posSrc + 2, CByte(Math.Round(sRR)))
                                Marshal.WriteByte(data1, posSrc + 3, CByte(Math.Round(sRA)))
                            Catch ex As Exception
                                Marshal.WriteByte(data1, posSrc + 0, transparentColor.B)
                                Marshal.WriteByte(data1, posSrc + 1, transparentColor.G)
                                Marshal.WriteByte(data1, posSrc + 2, transparentColor.R)
                                Marshal.WriteByte(data1, posSrc + 3, transparentColor.A)
                            End Try
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            Throw
        Finally
            ' Unlocking happens in Finally, so both bitmaps are usable again even when the loop
            ' throws.
            bmp1.UnlockBits(bmpdata1)
            bmp2.UnlockBits(bmpdata2)
        End Try
    End Sub

    ''' <summary>
    ''' For each pixel of rct(0), in screen coordinates, the last image n whose rct(n) contains it
    ''' is chosen, and its pixel is copied into bmp(0). For a top-level row (TreeLevel 0), a pixel
    ''' lying on any monitor resets the choice to 0, so screen-read pixels win there. Child rows
    ''' always win inside their rectangle. bmp and rct have equal lengths, and dr is one shorter.
    ''' </summary>
    Public Sub BitmapMerge(ByRef bmp() As Bitmap, ByRef rct() As Rectangle, ByRef dr() As DataRow)
        Dim bmpdata(bmp.Length - 1) As BitmapData
        Dim ErrorMessage As String = ""

        For i As Integer = 0 To bmpdata.Length - 1
            bmpdata(i) = bmp(i).LockBits(New Rectangle(0, 0, bmp(i).Width, bmp(i).Height), Imaging.ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Next
        Try
            Dim idx As Integer
            ' Right and Bottom are exclusive, matching the pixel count of bmp(0).
            For i As Integer = rct(0).Left To rct(0).Right - 1
                For j As Integer = rct(0).Top To rct(0).Bottom - 1
                    idx = 0
                    For n As Integer = 1 To bmp.Length - 1
                        If rct(n).X <= i AndAlso i < rct(n).Right AndAlso rct(n).Y <= j AndAlso j < rct(n).Bottom Then
                            If CInt(dr(n - 1)("TreeLevel")) = 0 Then
                                Dim onScreen As Boolean = False
                                For Each rc In m_ScreenRect
                                    If rc.X <= i AndAlso i < rc.Right AndAlso rc.Y <= j AndAlso j < rc.Bottom Then
                                        onScreen = True
                                        Exit For
                                    End If
                                Next
                                If onScreen Then
                                    idx = 0
                                Else
                                    idx = n
                                End If
                            Else
                                idx = n
                            End If
                        End If
                    Next
                    If idx = 0 Then
                        Continue For
                    End If
                    Dim data1 As IntPtr = bmpdata(idx).Scan0
                    ' The screen pixel is turned into offsets inside the chosen image. For
                    ' example, (1500,200) with rct(idx) at (1400,100) reads column 100, row 100,
                    ' which is byte 400 + Stride * 100.
                    Dim posSrc As Integer = (i - rct(idx).X) * 4 + bmpdata(idx).Stride * (j - rct(idx).Y)
                    Dim data2 As IntPtr = bmpdata(0).Scan0
                    Dim posDst As Integer = (i - rct(0).X) * 4 + bmpdata(0).Stride * (j - rct(0).Y)
                    Try
                        Marshal.WriteByte(data2, posDst + 0, Marshal.ReadByte(data1, posSrc + 0))
                        Marshal.WriteByte(data2, posDst + 1, Marshal.ReadByte(data1, posSrc + 1))
                        Marshal.WriteByte(data2, posDst + 2, Marshal.ReadByte(data1, posSrc + 2))
                        Marshal.WriteByte(data2, posDst + 3, Marshal.ReadByte(data1, posSrc + 3))
                    Catch ex As Exception
                        WriteDebugLog("BitmapMerge-Ev1:{0}:{1}", ex.Message, ex.StackTrace)
                        Throw
                    End Try
                Next
            Next
        Catch ex As Exception
            WriteDebugLog("BitmapMerge-Ev2:{0}:{1}", ex.Message, ex.StackTrace)
            Throw
        Finally
            For i As Integer = 0 To bmpdata.Length - 1
                bmp(i).UnlockBits(bmpdata(i))
            Next
        End Try
    End Sub

    ''' <summary>
    ''' HIDE makes each uncaptured top-level row in front of the captured ones (ZOrder &lt;
    ''' bottomZOrder, not minimized, not Progman or WorkerW) invisible if it overlaps capRect, and
    ''' records how to undo that in LayeredAttr. RESTORE replays those records and also moves
    ''' stretched rows back to their Left2 to Bottom2 bounds. The return value is the number of rows
    ''' changed.
    ''' </summary>
    Public Function MoveElseWindow(Mode As String, capRect As Rectangle, bottomZOrder As Integer) As Integer
        Dim cRef As clsWindow.COLORREF
        Dim hideCount As Integer = 0
        Dim restoredCount As Integer = 0

        Try
            WriteDebugLog("MoveElseWindow-{0}-Start", Mode)
            If Item Is Nothing Then Return 0
            ' bottomZOrder is concatenated into the filter text, so it must be an integer.
            Dim dr() As DataRow = Item.Select("TreeLevel = 0 AND WindowState <> 'Minimized' AND ClassName not in ('Progman','WorkerW') AND ZOrder < " & bottomZOrder, "ZOrder ASC")
            For Each r As DataRow In dr
                Dim hWnd As IntPtr = New IntPtr(CInt(r("CurrentHwnd")))
                Dim className As String = r("ClassName").ToString
                Dim LayeredAttr As String = IIf(Convert.IsDBNull(r("LayeredAttr")), String.Empty, r("LayeredAttr").ToString)
                Dim Capture As String = IIf(Convert.IsDBNull(r("Capture")), String.Empty, r("Capture").ToString)

                ' Windows marked Capture = "This" are the capture subject, and those marked "Child"
                ' hold it: both stay visible.
                If Mode = "HIDE" AndAlso Capture <> "This" AndAlso Capture <> "Child" Then
                    Dim winLeft As Integer = r("Left")
                    Dim winTop As Integer = r("Top")
                    Dim winRight As Integer = r("Right")
                    Dim winBottom As Integer = r("Bottom")
                    Dim winRect As New Rectangle(winLeft, winTop, winRight - winLeft, winBottom - winTop)
                    Dim intersect1 As Rectangle = Rectangle.Intersect(capRect, winRect)

                    If intersect1.IsEmpty Then Continue For

                    Dim a2 As Byte = 0
                    Dim dwflag As Integer = 0
                    Dim gwlEx As Integer = GetWindowLongX(hWnd, GWL_EXSTYLE)
                    Dim gwlExStorage As String = ""
                    ' The layered style is added first so the layered-attribute calls below apply
                    ' to the window. gwlEx still holds the original style, which is what gets
                    ' recorded.
                    If (gwlEx And mdlWindowAPIs.WS_EX_LAYERED) = 0 Then
                        SetWindowLongX(hWnd, GWL_EXSTYLE, New IntPtr(gwlEx Or mdlWindowAPIs.WS_EX_LAYERED))
                    End If
                    If GetLayeredWindowAttributesX(hWnd, cRef, a2, dwflag) Then
                        ' A window that already has alpha 0 with only LWA_ALPHA set is left
                        ' untouched.
                        If dwflag <> mdlWindowAPIs.LWA_ALPHA OrElse a2 <> 0 Then
                            SetLayeredWindowAttributesX(hWnd, New COLORREF, 0, mdlWindowAPIs.LWA_ALPHA)
                        End If
                        ' The record holds seven comma-separated fields: mode, original style, R,
                        ' G, B, alpha and flags. RESTORE reads them by position, so their order
                        ' must stay the same.
                        r("LayeredAttr") = String.Format("{0},{1},{2},{3},{4},{5},{6}", "Alpha", gwlEx, cRef.R, cRef.G, cRef.B, a2, dwflag)
                        hideCount += 1
                    Else
                        WriteDebugLog("ShowWindow:hWnd={0},nCmdShow={1}", hWnd, mdlWindowAPIs.SW_HIDE)
                        mdlWindowAPIs.ShowWindow(hWnd, mdlWindowAPIs.SW_HIDE)
                        r("LayeredAttr") = String.Format("{0},{1},{2},{3},{4},{5},{6}", "Hide", gwlEx, cRef.R, cRef.G, cRef.B, a2, dwflag)
                        hideCount += 1
                    End If
                ElseIf Mode = "RESTORE" AndAlso LayeredAttr.Length > 0 AndAlso LayeredAttr <> "Restored" Then
                    Dim strArray() As String = LayeredAttr.Split(","c)
                    Dim command As String = strArray(0)
                    Dim gwlEx As Integer = CInt(strArray(1))
                    Dim savedColor As COLORREF
                    savedColor.R = CByte(strArray(2))
                    savedColor.G = CByte(strArray(3))
                    savedColor.B = CByte(strArray(4))
                    Dim a2 As Byte = CByte(strArray(5))
                    Dim dwflag As Integer = CInt(strArray(6))

                    If command = "Hide" Then
                        WriteDebugLog("ShowWindow:hWnd={0},nCmdShow={1}", hWnd, mdlWindowAPIs.SW_SHOWNOACTIVATE)
                        mdlWindowAPIs.ShowWindow(hWnd, mdlWindowAPIs.SW_SHOWNOACTIVATE)
                    Else
                        ' Mirrors the HIDE condition: attributes that were already alpha 0 with
                        ' LWA_ALPHA were not changed, so there is nothing to put back.
                        If dwflag <> mdlWindowAPIs.LWA_ALPHA OrElse a2 <> 0 Then
                            SetLayeredWindowAttributesX(hWnd, savedColor, a2, dwflag)
                        End If
                    End If
                    ' The original style is written back only when the window was not layered
                    ' before, which removes the layered bit added during HIDE.
                    If (gwlEx And mdlWindowAPIs.WS_EX_LAYERED) = 0 Then
                        SetWindowLongX(hWnd, GWL_EXSTYLE, New IntPtr(gwlEx))
                    End If
                    r("LayeredAttr") = "Restored"
                    restoredCount += 1
                End If
            Next
            If Mode = "RESTORE" Then
                ' Rows with saved Left2 to Bottom2 bounds are moved back and marked in Stretch, so
                ' each is moved only once. The width is computed as Right2 - Left2.
                Dim dr2() As DataRow = Item.Select("Stretch <> 'Restored' And Left2 IS NOT NULL", "Row ASC")
                For Each r2 In dr2
                    Dim hWnd2 As IntPtr = New IntPtr(CInt(r2("CurrentHwnd")))
                    Dim left2 As Integer = CInt(r2("Left2"))
                    Dim top2 As Integer = CInt(r2("Top2"))
                    Dim right2 As Integer = CInt(r2("Right2"))
                    Dim bottom2 As Integer = CInt(r2("Bottom2"))
                    SetWindowPosX2(hWnd2, r2, left2, top2, right2 - left2, bottom2 - top2)
                    r2("Stretch") = "Restored"
                    restoredCount += 1
                Next
            End If
        Catch ex As Exception
            Throw
        Finally
            WriteDebugLog("MoveElseWindow-{0}-End", Mode)
        End Try
        Return hideCount + restoredCount
    End Function

    ''' <summary>
    ''' Does nothing unless WinCaptureParm.MinStatusNormalized is on. The forward mode shows each
    ''' minimized row whose Capture is not 'None' and stores the forward marker as its WindowState.
    ''' The reverse mode minimizes exactly the rows carrying that marker and sets them back to
    ''' "Minimized". The return value counts the rows changed.
    ''' </summary>
    Private Function MinStatusNormalized(Mode As String) As Integer
        If Not WinCaptureParm.MinStatusNormalized Then Return 0

        Dim beforeWinHwnd As Integer = 0
        Dim restoredCount As Integer = 0

        For Each r As DataRow In Item.Select("Capture<>'None'", "Row ASC")
            Dim hWnd As New IntPtr(CInt(r("CurrentHwnd")))
            If Mode = "Minimized" & ChrW(&H21D2) & "Normal" AndAlso _
                r("WindowState").ToString.Equals("Minimized") Then
                GetWindowPlacementX(hWnd, m_place)
                ' The first shown window is set to SW_NORMAL. Later ones are shown without
                ' activation and placed after beforeWinHwnd in the z-order, so they keep the Row
                ' order.
                If beforeWinHwnd = 0 Then
                    ' m_place is read, only ShowCmd is changed, and it is written back, so the
                    ' window keeps its stored normal rectangle.
                    m_place.ShowCmd = mdlWindowAPIs.SW_NORMAL
                    SetWindowPlacementX(hWnd, m_place)
                Else
                    m_place.ShowCmd = mdlWindowAPIs.SW_SHOWNOACTIVATE
                    SetWindowPlacementX(hWnd, m_place)
                    SetWindowPosX(hWnd,
                                  beforeWinHwnd, 0, 0, 0, 0,
                                  (mdlWindowAPIs.SWP.SWP_NOACTIVATE Or mdlWindowAPIs.SWP.SWP_NOMOVE Or _
                                 mdlWindowAPIs.SWP.SWP_NOSIZE Or mdlWindowAPIs.SWP.SWP_NOOWNERZORDER Or _
                                 mdlWindowAPIs.SWP.SWP_SHOWWINDOW Or mdlWindowAPIs.SWP.SWP_NOSENDCHANGING))
                End If
                InvalidateRectX(hWnd, New mdlWindowAPIs.RECT, False)
                UpdateWindowX(hWnd)
                ' The row's stored points are re-read after the window has changed state, before
                ' WinCapture reads them.
                RegetWindowPoints(r)
                r("WindowState") = "Minimized" & ChrW(&H21D2) & "Normal"
                restoredCount += 1
            End If
            If Mode = "Normal" & ChrW(&H21D2) & "Minimized" AndAlso _
                r("WindowState").ToString.Equals("Minimized" & ChrW(&H21D2) & "Normal") Then
                GetWindowPlacementX(hWnd, m_place)
                m_place.ShowCmd = mdlWindowAPIs.SW_SHOWMINIMIZED
                SetWindowPlacementX(hWnd, m_place)
                r("WindowState") = "Minimized"
                restoredCount += 1
            End If
            ' Child rows get their points re-read in the forward mode. Every top-level row,
            ' minimized or not, becomes the next insert-after window.
            If CInt(r("TreeLevel")) > 0 Then
                If Mode = "Minimized" & ChrW(&H21D2) & "Normal" Then
                    RegetWindowPoints(r)
                End If
            Else
                beforeWinHwnd = hWnd.ToInt32
            End If
        Next
        Return restoredCount
    End Function

    ''' <summary>
    ''' Builds a folder target's full path from SAVE_DIRn_PATH, _SUBDIR, _FILENAME and _EXTENSION,
    ''' replacing {FNM}, {PNM} and the date and time tokens. It then fills {N1} to {N5} from the
    ''' counters and creates the folder.
    ''' </summary>
    Private Function MakeFileName _
            (ByVal Num As Integer, ByVal FName As String, ByVal PName As String) As String
        Dim Path As String = g_config.Tables("Startup").Rows(0)("SAVE_DIR" & Num & "_PATH").ToString
        Dim Subdir As String = g_config.Tables("Startup").Rows(0)("SAVE_DIR" & Num & "_SUBDIR").ToString
        Dim Filename As String = g_config.Tables("Startup").Rows(0)("SAVE_DIR" & Num & "_FILENAME").ToString
        Dim Extension As Integer = g_config.Tables("Startup").Rows(0)("SAVE_DIR" & Num & "_EXTENSION")

        Select Case Extension
            ' Extension 0, 1 and 2 add .PNG, .JPG and .BMP. Any other value adds no extension.
            Case 0 : Filename &= ".PNG"
            Case 1 : Filename &= ".JPG"
            Case 2 : Filename &= ".BMP"
        End Select
        Path = GetTruePath(System.IO.Path.Combine(Path, Subdir))
        ' Filename already contains the folder, so the token replacements below also reach its
        ' folder part. Path gets its own replacements for CreateDirectory.
        Filename = System.IO.Path.Combine(Path, Filename)

        Path = Path.Replace("{FNM}", FName)
        Path = Path.Replace("{PNM}", PName)
        Path = Path.Replace("{yyyy}", Now.ToString("yyyy"))
        Path = Path.Replace("{MM}", Now.ToString("MM"))
        Path = Path.Replace("{dd}", Now.ToString("dd"))
        Path = Path.Replace("{HH}", Now.ToString("HH"))
        Path = Path.Replace("{mm}", Now.ToString("mm"))
        Path = Path.Replace("{ss}", Now.ToString("ss"))

        Filename = Filename.Replace("{FNM}", FName)
        Filename = Filename.Replace("{PNM}", PName)
        Filename = Filename.Replace("{yyyy}", Now.ToString("yyyy"))
        Filename = Filename.Replace("{MM}", Now.ToString("MM"))
        Filename = Filename.Replace("{dd}", Now.ToString("dd"))
        Filename = Filename.Replace("{HH}", Now.ToString("HH"))
        Filename = Filename.Replace("{mm}", Now.ToString("mm"))
        Filename = Filename.Replace("{ss}", Now.ToString("ss"))

        ' Counters are replaced only in the file name part of the template, because Path is never
        ' searched for {N…}.
        For i As Integer = 1 To 5
            If Filename.IndexOf("{N" & i.ToString() & "}") >= 0 Then
                Dim c As Integer = g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i)
                Dim r As String = g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i & "_RESET")
                Dim s As Integer = g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i & "_SIZE")
                Dim last As String = g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i & "_LAST")
                If last.Length > 0 Then
                    Dim counterLast As Date = CDate(last)
                    ' DAY, MONTH and YEAR reset the counter when the last use falls in a different
                    ' calendar day, month or year. Any other text that does not start with WEEK-
                    ' never resets it.
                    If r = "DAY" Then
                        If Not counterLast.ToString("yyyyMMdd").Equals(Now.ToString("yyyyMMdd")) Then
                            c = 0
                        End If
                    ElseIf r = "MONTH" Then
                        If Not counterLast.ToString("yyyyMM").Equals(Now.ToString("yyyyMM")) Then
                            c = 0
                        End If
                    ElseIf r = "YEAR" Then
                        If Not counterLast.ToString("yyyy").Equals(Now.ToString("yyyy")) Then
                            c = 0
                        End If
                    ElseIf r.StartsWith("WEEK-") Then
                        Dim nowDate As Date = New Date(Now.Year, Now.Month, Now.Day)
                        Dim lastWeek As Integer = counterLast.DayOfWeek
                        Dim nowWeek As Integer = nowDate.DayOfWeek
                        Dim baseWeek As Integer
                        Select Case r
                            Case "WEEK-SUN" : baseWeek = DayOfWeek.Sunday
                            Case "WEEK-MON" : baseWeek = DayOfWeek.Monday
                            Case "WEEK-TUE" : baseWeek = DayOfWeek.Tuesday
                            Case "WEEK-WED" : baseWeek = DayOfWeek.Wednesday
                            Case "WEEK-THU" : baseWeek = DayOfWeek.Thursday
                            Case "WEEK-FRI" : baseWeek = DayOfWeek.Friday
                            Case "WEEK-SAT" : baseWeek = DayOfWeek.Saturday
                        End Select
                        Dim baseDay As Date
                        ' baseDay is the latest date on or before today that falls on the chosen
                        ' weekday. For example, today Wednesday (3) with WEEK-MON (1) goes 2 days
                        ' back, and today Sunday (0) goes 0 + 7 - 1 = 6 days back. An unmatched
                        ' WEEK- suffix leaves baseWeek at 0, which is Sunday.
                        If baseWeek <= nowWeek Then
                            baseDay = nowDate.AddDays(-1 * (nowWeek + 0 - baseWeek))
                        Else
                            baseDay = nowDate.AddDays(-1 * (nowWeek + 7 - baseWeek))
                        End If
                        If counterLast < baseDay Then
                            c = 0
                        End If
                    End If
                End If

                Dim f As String = New String("0"c, s)
                c += 1
                ' The counter wraps to 1 when it outgrows the width. With size 3, 999 + 1 = 1000
                ' has 4 digits, so it becomes "001". With size 0, the format is empty and the
                ' counter is always 1.
                If f.Length < c.ToString.Length Then
                    c = 1
                End If
                Filename = Filename.Replace("{N" & i.ToString() & "}", c.ToString(f))
                ' The new value and today's date are written back to the config row, so the next
                ' call continues from them.
                g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i.ToString()) = c
                g_config.Tables("Startup").Rows(0)("FILE_COUNTER" & i.ToString() & "_LAST") = Now.ToString("yyyy/MM/dd")
            End If
        Next

        If Not Directory.Exists(Path) Then
            Directory.CreateDirectory(Path)
        End If

        Return Filename
    End Function

    ''' <summary>
    ''' Resolves paths starting with .\ or ..\ against g_AppDataPath, then drops "." segments and
    ''' cancels each ".." against the nearest earlier segment. The last line replaces ":" with ":\"
    ''' because Path.Combine("C:", "b") yields the drive-relative "C:b". For example, C:\a\..\b\.\c
    ''' becomes "C:b\c" and then C:\b\c.
    ''' </summary>
    Public Function GetTruePath(ByVal iPath As String) As String
        Dim oPath As String = String.Empty
        Dim SPath() As String
        If iPath.StartsWith(".\") OrElse iPath.StartsWith("..\") Then
            SPath = Path.Combine(g_AppDataPath, iPath).Split("\"c)
        Else
            SPath = iPath.Split("\"c)
        End If
        For i = 0 To SPath.Length - 1
            ' A ".." segment clears itself and the nearest segment before it that is not yet
            ' cleared. Empty segments are skipped when the path is rebuilt.
            If SPath(i).Equals("..") Then
                Dim j As Integer = i - 1
                Do While j > 0 AndAlso SPath(j).Length = 0
                    j -= 1
                Loop
                SPath(j) = String.Empty
                SPath(i) = String.Empty
            End If
            If SPath(i).Equals(".") Then
                SPath(i) = String.Empty
            End If
        Next
        For Each p As String In SPath
            If (p.Length > 0) Then
                oPath = Path.Combine(oPath, p)
            End If
        Next
        ' A share path's leading "\\" was split into empty segments, so it is put back here.
        If iPath.StartsWith("\\") Then oPath = "\\" & oPath
        Return oPath.Replace(":", ":\")
    End Function

    ''' <summary>
    ''' Reads PTNn_FONT_NAME, _SIZE and _STYLE from dr. The style text is searched for each style
    ''' name, so "Bold, Italic" gives Bold Or Italic. The size is converted to Short, so "10.5"
    ''' rounds to the even 10.
    ''' </summary>
    Public Function GetFont(ByRef dr As DataRow, ByVal ptnNo As Integer) As Font
        Dim name As String = dr("PTN" & ptnNo & "_FONT_NAME").ToString
        Dim sizeInPoints As String = dr("PTN" & ptnNo & "_FONT_SIZE").ToString
        Dim sFontStyle As String = dr("PTN" & ptnNo & "_FONT_STYLE").ToString

        Dim style As FontStyle = FontStyle.Regular
        If sFontStyle.IndexOf("Bold") >= 0 Then
            style = style Xor FontStyle.Bold
        End If
        If sFontStyle.IndexOf("Italic") >= 0 Then
            style = style Xor FontStyle.Italic
        End If
        If sFontStyle.IndexOf("Strikeout") >= 0 Then
            style = style Xor FontStyle.Strikeout
        End If
        If sFontStyle.IndexOf("Underline") >= 0 Then
            style = style Xor FontStyle.Underline
        End If

        Return New Font(name, CType(sizeInPoints, Short), style)
    End Function

    ''' <summary>
    ''' Each Graphics is disposed before the Bitmap it draws on. Dropping m_CaptureIDO does not
    ''' clear the clipboard, which received its own copy.
    ''' </summary>
    Private Sub ReleaseImage()
        If m_CaptureFM IsNot Nothing Then
            m_CaptureFM.Close()
            m_CaptureFM = Nothing
        End If

        If m_CaptureGraphics IsNot Nothing Then
            m_CaptureGraphics.Dispose()
            m_CaptureGraphics = Nothing
        End If

        If m_CaptureImage IsNot Nothing Then
            m_CaptureImage.Dispose()
            m_CaptureImage = Nothing
        End If

        If m_CaptureGraphics2 IsNot Nothing Then
            m_CaptureGraphics2.Dispose()
            m_CaptureGraphics2 = Nothing
        End If

        If m_CaptureImage2 IsNot Nothing Then
            m_CaptureImage2.Dispose()
            m_CaptureImage2 = Nothing
        End If

        m_CaptureIDO = Nothing
    End Sub

    ''' <summary>
    ''' Returns the window's normal (restored) rectangle from its placement, whatever its current
    ''' state, converting the stored edges into X, Y, Width and Height.
    ''' </summary>
    Public Function GetNormalPos(ByVal hWnd As IntPtr) As Rectangle
        Dim rNormal As New Rectangle
        GetWindowPlacementX(hWnd, m_place)
        rNormal.X = m_place.rcNormalPosition.Left
        rNormal.Y = m_place.rcNormalPosition.Top
        rNormal.Width = m_place.rcNormalPosition.Right - m_place.rcNormalPosition.Left
        rNormal.Height = m_place.rcNormalPosition.Bottom - m_place.rcNormalPosition.Top
        Return rNormal
    End Function
End Class
