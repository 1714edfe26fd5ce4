' Takes a snapshot of the visible desktop windows into the DataTable Item, one row per window, and
' adds helpers that move windows, read the cursor and evaluate filter expressions over the
' snapshot. GetWindows runs first. It saves the old rows to _item_bk, rebuilds the icon list and
' records whether desktop composition is on. GetWindowsSub then walks the top-level windows in
' z-order and recurses into child windows down to GetWindowParm.TreeLevel. Each kept row gets
' process, icon, style names, class, title and a rectangle from RegetWindowPoints, plus the
' AdjustmentX/AdjustmentY that SetWindowPosX2 learned for the same window in the last snapshot.
' MakeSubQueryFilter and SetReplaceFunction turn filters holding {SQn} subqueries and
' MAX/MIN/GREATEST/LEAST calls into plain DataTable.Select text.
Imports System.Runtime.InteropServices

Partial Public Class clsWindow : Implements IDisposable

    ''' <summary>
    ''' Window style bits, tested against WINDOWINFO.dwStyle when GetWindowsSub builds the
    ''' WindowStyles text. Some names share a bit value: WS_GROUP with WS_MINIMIZEBOX, WS_TABSTOP
    ''' with WS_MAXIMIZEBOX, and WS_THICKFRAME with WS_SIZEBOX. So one set bit can add two names.
    ''' </summary>
    Private Const WS_POPUP As Integer = &H80000000
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_MINIMIZE As Integer = &H20000000
    Private Const WS_VISIBLE As Integer = &H10000000
    Private Const WS_DISABLED As Integer = &H8000000
    Private Const WS_CLIPSIBLINGS As Integer = &H4000000
    Private Const WS_CLIPCHILDREN As Integer = &H2000000
    Private Const WS_MAXIMIZE As Integer = &H1000000
    Private Const WS_CAPTION As Integer = &HC00000
    Private Const WS_BORDER As Integer = &H800000
    Private Const WS_DLGFRAME As Integer = &H400000
    Private Const WS_VSCROLL As Integer = &H200000
    Private Const WS_HSCROLL As Integer = &H100000
    Private Const WS_SYSMENU As Integer = &H80000
    Private Const WS_THICKFRAME As Integer = &H40000
    Private Const WS_GROUP As Integer = &H20000
    Private Const WS_TABSTOP As Integer = &H10000
    Private Const WS_MINIMIZEBOX As Integer = &H20000
    Private Const WS_MAXIMIZEBOX As Integer = &H10000
    Private Const WS_TILED As Integer = &H0
    Private Const WS_ICONIC As Integer = WS_MINIMIZE
    Private Const WS_SIZEBOX As Integer = &H40000
    ''' <summary>
    ''' Extended style bits, tested against WINDOWINFO.dwExStyle. A combined mask such as
    ''' WS_EX_OVERLAPPEDWINDOW is added when any one of its bits is set, not only when all of them
    ''' are.
    ''' </summary>
    Private Const WS_EX_DLGMODALFRAME As Integer = &H1
    Private Const WS_EX_NOPARENTNOTIFY As Integer = &H4
    Private Const WS_EX_TOPMOST As Integer = &H8
    Private Const WS_EX_ACCEPTFILES As Integer = &H10
    Private Const WS_EX_TRANSPARENT As Integer = &H20
    Private Const WS_EX_MDICHILD As Integer = &H40
    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_WINDOWEDGE As Integer = &H100
    Private Const WS_EX_CLIENTEDGE As Integer = &H200
    Private Const WS_EX_CONTEXTHELP As Integer = &H400
    Private Const WS_EX_RIGHT As Integer = &H1000
    Private Const WS_EX_LEFT As Integer = &H0
    Private Const WS_EX_RTLREADING As Integer = &H2000
    Private Const WS_EX_LTRREADING As Integer = &H0
    Private Const WS_EX_LEFTSCROLLBAR As Integer = &H4000
    Private Const WS_EX_RIGHTSCROLLBAR As Integer = &H0
    Private Const WS_EX_CONTROLPARENT As Integer = &H10000
    Private Const WS_EX_STATICEDGE As Integer = &H20000
    Private Const WS_EX_APPWINDOW As Integer = &H40000
    Private Const WS_EX_OVERLAPPEDWINDOW As Integer = (WS_EX_WINDOWEDGE Or WS_EX_CLIENTEDGE)
    Private Const WS_EX_PALETTEWINDOW As Integer = (WS_EX_WINDOWEDGE Or WS_EX_TOOLWINDOW Or WS_EX_TOPMOST)
    Private Const WS_EX_LAYERED As Integer = &H80000
    Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000 ' Disable inheritence of mirroring by children
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000 ' Right to left mirroring
    Private Const WS_EX_COMPOSITED As Integer = &H2000000
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000

    ''' <summary>
    ''' Shared receive buffer for window titles. GetText needs it allocated, and its length caps how
    ''' many characters of a title are read.
    ''' </summary>
    Private m_buff() As Byte
    ''' <summary>
    ''' Placement scratch filled by RegetWindowPoints. For a child it first holds the root's
    ''' placement and is then overwritten with the child's own.
    ''' </summary>
    Private m_place As WINDOW_PLACEMENT

    ''' <summary>
    ''' Shell file info filled by SHGetFileInfoX in GetIconIndex; its iIcon is the value rows store
    ''' in the IconHwnd column.
    ''' </summary>
    Private m_shInfo As SHFILEINFO
    Private m_shInfoLength As Integer

    ''' <summary>
    ''' Icons for the current snapshot. Index 0 is the stock application icon added by FreeWindows,
    ''' and a row's IconIndex points into this list.
    ''' </summary>
    Private m_IconList As ImageList

    ''' <summary>
    ''' Running row number across the whole walk, child levels included, so the Row column gives the
    ''' order in which rows were added to Item.
    ''' </summary>
    Private m_row As Integer
    ''' <summary>
    ''' Holds "Aero" or "Classic" as set by GetWindowStyle; RegetWindowPoints reads it to choose how
    ''' a top-level rectangle is measured.
    ''' </summary>
    Private m_WindowStyle As String

    ''' <summary>
    ''' The current snapshot. Columns are read and written by name throughout, so the table must
    ''' already define them before GetWindows runs.
    ''' </summary>
    Public Item As DataTable
    ''' <summary>
    ''' Options for the walk: GetIcon turns icon lookup on, MinimizedFilter drops minimized
    ''' top-level windows, and TreeLevel is the deepest child level walked.
    ''' </summary>
    Public GetWindowParm As GET_WINDOW_PARM
    ''' <summary>
    ''' Copy of the previous snapshot, used by GetWindowsSub to carry AdjustmentX/AdjustmentY over
    ''' to windows that are still present.
    ''' </summary>
    Private _item_bk As DataTable

    Private Function GetPixelX(ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer) As Integer
        Return GetPixel(hdc, X, Y)
    End Function

    Private Function GetText(ByVal hWnd As IntPtr) As String

        ' WM_GETTEXT fills the one shared buffer for every window, so a title read here is only
        ' good until the next call.
        SendMessage(hWnd, WM_GETTEXT, m_buff.Length, m_buff)
        Return StripNulls(m_buff)

    End Function


    ' Freeing windows class
    Private Sub FreeWindows()
        ' The older backup is disposed and replaced with a copy of the rows about to be cleared.
        ' GetWindowsSub looks up adjustments in this copy by CurrentHwnd and ClassName.
        If Not IsNothing(_item_bk) Then
            _item_bk.Dispose()
        End If
        _item_bk = Item.Copy
        ' Row numbering restarts at 0 for each snapshot.
        m_row = 0
        Item.Clear()

        ' A fresh list per snapshot keeps icon indexes in step with the new rows. A list handed
        ' out earlier by GetIconList is disposed here, so callers must fetch it again after
        ' GetWindows.
        If m_IconList IsNot Nothing Then m_IconList.Dispose()
        m_IconList = New ImageList()
        m_IconList.ColorDepth = ColorDepth.Depth32Bit
        ' Pure black pixels in added icons are drawn as transparent.
        m_IconList.TransparentColor = Color.Black
        ' The stock icon takes index 0, so icons read from files start at index 1.
        m_IconList.Images.Add(SystemIcons.Application)

    End Sub

    ''' <summary>
    ''' The process that owns the window.
    ''' </summary>
    Public Function GetProcessId(ByVal hWnd As IntPtr) As Integer
        Dim pid As Integer = 0
        ' The process id comes back through the ByRef pid; the call's own return value is not
        ' used.
        GetWindowThreadProcessId(hWnd, pid)
        Return pid
    End Function

    ''' <summary>
    ''' "Aero" while the desktop composes windows, "Classic" otherwise.
    ''' </summary>
    Private Sub GetWindowStyle()
        Dim enabled As Integer = 0
        ' The composition flag comes back through enabled, and any non-zero value counts as on.
        DwmIsCompositionEnabled(enabled)
        m_WindowStyle = IIf(enabled <> 0, "Aero", "Classic")
    End Sub

    ''' <summary>
    ''' The cursor position and the colour of the screen under it.
    ''' </summary>
    Public Sub GetCursorPosColor(ByRef pt As Point, ByRef col As Color)
        pt = Cursor.Position
        ' GetDC on a zero handle gives a device context for the whole screen. It is released as
        ' soon as the one pixel has been read.
        Dim hdc As IntPtr = GetDC(IntPtr.Zero)
        Dim ref As Integer = GetPixelX(hdc, pt.X, pt.Y)
        ReleaseDC(IntPtr.Zero, hdc)
        ' GetPixel packs the colour with red in the low byte, then green, then blue. For example,
        ' &H336699 gives red &H99, green &H66 and blue &H33.
        col = Color.FromArgb(ref And &HFF, (ref >> 8) And &HFF, (ref >> 16) And &HFF)
    End Sub

    ''' <summary>
    ''' Moves and sizes the window to a rectangle in screen coordinates. A child is placed relative
    ''' to its parent's client area. Where the window lands off the asked position, the difference
    ''' is kept in the row's AdjustmentX/AdjustmentY and taken off the next time.
    ''' </summary>
    Public Sub SetWindowPosX2(ByVal hWnd As IntPtr, ByRef dr As DataRow, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
        Dim x As Integer = left
        Dim y As Integer = top
        ' SetWindowPos places a child in its parent's client coordinates, so the parent's client
        ' origin is subtracted. For a parent client area at (200,150), a screen target of
        ' (250,180) becomes (50,30).
        If CInt(dr("TreeLevel")) > 0 Then
            Dim info As WINDOWINFO
            info.cbSize = Marshal.SizeOf(info)
            GetWindowInfo(New IntPtr(CInt(dr("ParentHwnd"))), info)
            x -= info.rcClient.Left
            y -= info.rcClient.Top
        End If
        ' A missing adjustment counts as 0.
        Dim adjX As Integer = IIf(Convert.IsDBNull(dr("AdjustmentX")), 0, dr("AdjustmentX"))
        Dim adjY As Integer = IIf(Convert.IsDBNull(dr("AdjustmentY")), 0, dr("AdjustmentY"))
        ' The stored adjustment is subtracted from the target. Asked for left 100 with no
        ' adjustment, a window landing at 92 stores AdjustmentX = 0 + 92 - 100 = -8. The next call
        ' asks for 108, the window lands at 100, and the stored value stays -8.
        SetWindowPosX(hWnd, 0, x - adjX, y - adjY, width, height, _
                      mdlWindowAPIs.SWP.SWP_NOZORDER Or mdlWindowAPIs.SWP.SWP_NOACTIVATE Or mdlWindowAPIs.SWP.SWP_NOOWNERZORDER)
        Dim landed As RECT
        ' The landed screen position is compared with the screen target left/top rather than the
        ' client-relative x/y, so children are corrected the same way. If the rectangle cannot be
        ' read, the old adjustment is kept.
        If GetWindowRectX(hWnd, landed) <> 0 Then
            dr("AdjustmentX") = adjX + landed.Left - left
            dr("AdjustmentY") = adjY + landed.Top - top
        End If
    End Sub


    ' Setting windows
    Public Sub GetWindows()

        WriteDebugLog("GetWindows-Start")

        ' FreeWindows must come first: it empties Item, saves the old rows to _item_bk and
        ' rebuilds m_IconList, and the walk relies on all three.
        FreeWindows()

        ' m_WindowStyle has to be set before the walk, because RegetWindowPoints reads it for
        ' every top-level window.
        Call GetWindowStyle()

        Call GetScreenInfo()

        ' Zero parent, root and owner handles start the walk at the top-level windows, level 0.
        ' With GetWindowParm.TreeLevel at 0, no child windows are added.
        GetWindowsSub(IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, 0, 0, GetWindowParm.TreeLevel)

        WriteDebugLog("GetWindows-End")

        Return

    End Sub

    Public Function GetIconList() As ImageList
        Return m_IconList
    End Function

    ''' <summary>
    ''' Returns the position in m_IconList of the icon for an executable path and sets iHwnd to the
    ''' shell icon index kept in IconHwnd. A path already seen in this snapshot reuses its row's
    ''' values. Returns -1 without touching iHwnd when icons are off, and -1 with iHwnd 0 when the
    ''' shell gives no icon. An exception reaches the caller's Catch.
    ''' </summary>
    Private Function GetIconIndex(ByVal Path As String, ByRef iHwnd As Integer) As Integer

        If Not GetWindowParm.GetIcon Then Return -1

        Dim R() As DataRow = Nothing
        Dim hIcon As IntPtr = IntPtr.Zero
        Dim iIndex As Integer = 0
        Dim appIcon As System.Drawing.Icon = Nothing

        ' Get the icon for this window
        Try

            iIndex = -1
            iHwnd = 0
            ' Quotes in the path are doubled so the DataTable filter reads it as one string
            ' literal.
            R = Item.Select("AppPath='" & Path.Replace("'", "''") & "'")
            If R.Length > 0 Then
                iHwnd = R(0)("IconHwnd")
                iIndex = R(0)("IconIndex")
            Else
                hIcon = SHGetFileInfoX(Path, 0, m_shInfo, m_shInfoLength, 257)
                If Not hIcon.Equals(IntPtr.Zero) Then
                    ' Matching on the shell's icon index lets different files with the same icon
                    ' share one list entry.
                    R = Item.Select("IconHwnd=" & m_shInfo.iIcon)
                    If R.Length > 0 Then
                        iIndex = R(0)("IconIndex")
                    Else
                        appIcon = System.Drawing.Icon.FromHandle(m_shInfo.hIcon)
                        m_IconList.Images.Add(appIcon)
                        iIndex = m_IconList.Images.Count - 1
                    End If
                    ' The shell made this icon handle for the call; the ImageList holds its own copy.
                    DestroyIcon(m_shInfo.hIcon)
                    iHwnd = m_shInfo.iIcon
                End If
            End If

        Catch ex As Exception
            Throw
        Finally
            R = Nothing
            If Not appIcon Is Nothing Then
                appIcon.Dispose()
                appIcon = Nothing
            End If
        End Try

        Return iIndex

    End Function

    Public Function GetCursorIcon(ByRef rect As Rectangle) As System.Windows.Forms.Cursor

        Dim cinfo As CURSORINFO = Nothing
        GetCursorInfoX(cinfo)

        Dim iinfo As ICONINFO = Nothing
        ' With no cursor handle the result is Nothing and rect is left unchanged.
        If cinfo.hCursor.Equals(IntPtr.Zero) Then
            Return Nothing
        End If

        Dim myCur As New System.Windows.Forms.Cursor(cinfo.hCursor)

        ' Only the two bitmap handles are deleted, so xHotspot and yHotspot stay usable below.
        GetIconInfoX(cinfo.hCursor, iinfo)
        ' GetIconInfo makes the mask and color bitmaps for the caller, which must delete them.
        DeleteObject(New IntPtr(iinfo.hbmMask))
        DeleteObject(New IntPtr(iinfo.hbmColor))

        ' The rectangle starts at the cursor position and is moved back by the hotspot, so it
        ' covers where the image is drawn. A cursor at (500,300) with hotspot (10,5) and size
        ' 32x32 gives rect (490,295) 32x32.
        rect = New Rectangle(cinfo.Pos, myCur.Size)

        rect.X -= iinfo.xHotspot
        rect.Y -= iinfo.yHotspot

        Return myCur

    End Function

    ' - Recursive function to walk through all windows.
    Public Sub GetWindowsSub(ByVal rHwnd As IntPtr, ByVal pHwnd As IntPtr, ByVal oHwnd As IntPtr, ByVal PID As Integer, ByVal TreeLevel As Integer, ByVal MaxTreeLevel As Integer)

        WriteDebugLog("GetWindowsSub-Start")

        ' rHwnd is the top-level ancestor, pHwnd the window whose children are listed (zero at the
        ' top level), and oHwnd and PID the root owner and process. These are passed down
        ' unchanged to children. ZOrder counts only the rows kept in this sibling list, starting
        ' at 0 for each call.
        Dim iZOrderId As Integer = 0
        Dim R As DataRow = Nothing
        Dim proc As Process = Nothing
        Dim hIcon As Integer = 0
        Dim hWnd As IntPtr = IntPtr.Zero

        ' last window?
        If pHwnd.Equals(IntPtr.Zero) Then
            ' At the top level the walk starts from the first window at the main form's level and
            ' follows GW_HWNDNEXT, so rows come out front to back.
            hWnd = GetWindowX(g_frmMainWindow.Handle, GW_HWND.GW_HWNDFIRST)
        Else
            ' At lower levels the walk starts from the first child of pHwnd.
            hWnd = GetWindowX(pHwnd, GW_HWND.GW_CHILD)
        End If

        Do While Not hWnd.Equals(IntPtr.Zero)

            ' An invisible window is skipped together with all of its children.
            If IsWindowVisibleX(hWnd) <> 0 Then
                ' The row stays detached until every check has passed. Each dropped window jumps
                ' to nexthwnd before Rows.Add is reached.
                R = Item.NewRow()

                If pHwnd.Equals(IntPtr.Zero) Then
                    PID = 0
                    ' The root owner is worked out only at the top level and then handed to every
                    ' descendant.
                    oHwnd = GetAncestor(hWnd, GA_ROOTOWNER)
                    Try
                        Dim ret As Integer = 0
                        ' Message 0 is sent with a 1000 ms timeout, and a window that leaves ret
                        ' at 0 gets no row.
                        SendMessageTimeoutX(hWnd, 0, 0, 0, 0, 1000, ret)
                        If ret = 0 Then
                            R.Delete()
                            GoTo nexthwnd
                        End If

                        PID = GetProcessId(hWnd)
                        ' Reading MainModule throws for processes that cannot be opened. The Catch
                        ' below then keeps the window with a null path and icon instead of
                        ' dropping it.
                        proc = Process.GetProcessById(PID)
                        R("AppPath") = proc.MainModule.FileName
                        R("IconIndex") = GetIconIndex(proc.MainModule.FileName, hIcon)
                        R("IconHwnd") = hIcon
                        R("ProcessId") = PID
                        R("ParentHwnd") = System.DBNull.Value
                        R("RootHwnd") = hWnd.ToInt32
                        R("OwnerHwnd") = oHwnd.ToInt32

                        ' Windows of the process whose id is g_ApProsessId are dropped, even after
                        ' their fields have been filled.
                        If PID = g_ApProsessId Then
                            R.Delete()
                            GoTo nexthwnd
                        End If
                    Catch ex As Exception
                        ' PID is still 0 if the failure came before GetProcessId, and in that case
                        ' ProcessId is stored as null.
                        If PID <> 0 Then
                            R("ProcessId") = PID
                        Else
                            R("ProcessId") = System.DBNull.Value
                        End If
                        R("AppPath") = System.DBNull.Value
                        R("IconIndex") = System.DBNull.Value
                        R("IconHwnd") = System.DBNull.Value
                        R("ParentHwnd") = System.DBNull.Value
                        R("RootHwnd") = hWnd.ToInt32
                        R("OwnerHwnd") = oHwnd.ToInt32
                    End Try
                Else
                    ' A child row takes its process and owner from its top-level ancestor, and its
                    ' icon columns are not filled.
                    R("AppPath") = System.DBNull.Value
                    R("ProcessId") = PID
                    R("ParentHwnd") = pHwnd.ToInt32
                    R("RootHwnd") = rHwnd.ToInt32
                    R("OwnerHwnd") = oHwnd.ToInt32
                End If

                ' Get extended style
                Dim strWindowStyle As String = "|"
                ' The style text starts with "|" and each name adds a trailing "|", as in
                ' "|WS_VISIBLE|WS_CAPTION|", so one style can be found by searching for "|NAME|".
                ' If the window info cannot be read, the column is null.
                Dim info As WINDOWINFO
                info.cbSize = Marshal.SizeOf(info)
                If GetWindowInfo(hWnd, info) Then
                    ' Windows style
                    If (info.dwStyle And WS_POPUP) <> 0 Then strWindowStyle = strWindowStyle & "WS_POPUP|"
                    If (info.dwStyle And WS_CHILD) <> 0 Then strWindowStyle = strWindowStyle & "WS_CHILD|"
                    If (info.dwStyle And WS_MINIMIZE) <> 0 Then strWindowStyle = strWindowStyle & "WS_MINIMIZE|"
                    If (info.dwStyle And WS_VISIBLE) <> 0 Then strWindowStyle = strWindowStyle & "WS_VISIBLE|"
                    If (info.dwStyle And WS_DISABLED) <> 0 Then strWindowStyle = strWindowStyle & "WS_DISABLED|"
                    If (info.dwStyle And WS_CLIPSIBLINGS) <> 0 Then strWindowStyle = strWindowStyle & "WS_CLIPSIBLINGS|"
                    If (info.dwStyle And WS_CLIPCHILDREN) <> 0 Then strWindowStyle = strWindowStyle & "WS_CLIPCHILDREN|"
                    If (info.dwStyle And WS_MAXIMIZE) <> 0 Then strWindowStyle = strWindowStyle & "WS_MAXIMIZE|"
                    If (info.dwStyle And WS_CAPTION) <> 0 Then strWindowStyle = strWindowStyle & "WS_CAPTION|"
                    If (info.dwStyle And WS_BORDER) <> 0 Then strWindowStyle = strWindowStyle & "WS_BORDER|"
                    If (info.dwStyle And WS_DLGFRAME) <> 0 Then strWindowStyle = strWindowStyle & "WS_DLGFRAME|"
                    If (info.dwStyle And WS_VSCROLL) <> 0 Then strWindowStyle = strWindowStyle & "WS_VSCROLL|"
                    If (info.dwStyle And WS_HSCROLL) <> 0 Then strWindowStyle = strWindowStyle & "WS_HSCROLL|"
                    If (info.dwStyle And WS_SYSMENU) <> 0 Then strWindowStyle = strWindowStyle & "WS_SYSMENU|"
                    If (info.dwStyle And WS_THICKFRAME) <> 0 Then strWindowStyle = strWindowStyle & "WS_THICKFRAME|"
                    If (info.dwStyle And WS_GROUP) <> 0 Then strWindowStyle = strWindowStyle & "WS_GROUP|"
                    If (info.dwStyle And WS_TABSTOP) <> 0 Then strWindowStyle = strWindowStyle & "WS_TABSTOP|"
                    If (info.dwStyle And WS_MINIMIZEBOX) <> 0 Then strWindowStyle = strWindowStyle & "WS_MINIMIZEBOX|"
                    If (info.dwStyle And WS_MAXIMIZEBOX) <> 0 Then strWindowStyle = strWindowStyle & "WS_MAXIMIZEBOX|"
                    If (info.dwStyle And WS_TILED) <> 0 Then strWindowStyle = strWindowStyle & "WS_TILED|"
                    If (info.dwStyle And WS_ICONIC) <> 0 Then strWindowStyle = strWindowStyle & "WS_ICONIC|"
                    If (info.dwStyle And WS_SIZEBOX) <> 0 Then strWindowStyle = strWindowStyle & "WS_SIZEBOX|"
                    ' Windows extended style
                    If (info.dwExStyle And WS_EX_DLGMODALFRAME) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_DLGMODALFRAME|"
                    If (info.dwExStyle And WS_EX_NOPARENTNOTIFY) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_NOPARENTNOTIFY|"
                    If (info.dwExStyle And WS_EX_TOPMOST) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_TOPMOST|"
                    If (info.dwExStyle And WS_EX_ACCEPTFILES) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_ACCEPTFILES|"
                    If (info.dwExStyle And WS_EX_TRANSPARENT) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_TRANSPARENT|"
                    If (info.dwExStyle And WS_EX_MDICHILD) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_MDICHILD|"
                    If (info.dwExStyle And WS_EX_TOOLWINDOW) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_TOOLWINDOW|"
                    If (info.dwExStyle And WS_EX_WINDOWEDGE) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_WINDOWEDGE|"
                    If (info.dwExStyle And WS_EX_CLIENTEDGE) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_CLIENTEDGE|"
                    If (info.dwExStyle And WS_EX_CONTEXTHELP) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_CONTEXTHELP|"
                    If (info.dwExStyle And WS_EX_RIGHT) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_RIGHT|"
                    If (info.dwExStyle And WS_EX_LEFT) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_LEFT|"
                    If (info.dwExStyle And WS_EX_RTLREADING) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_RTLREADING|"
                    If (info.dwExStyle And WS_EX_LTRREADING) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_LTRREADING|"
                    If (info.dwExStyle And WS_EX_LEFTSCROLLBAR) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_LEFTSCROLLBAR|"
                    If (info.dwExStyle And WS_EX_RIGHTSCROLLBAR) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_RIGHTSCROLLBAR|"
                    If (info.dwExStyle And WS_EX_CONTROLPARENT) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_CONTROLPARENT|"
                    If (info.dwExStyle And WS_EX_STATICEDGE) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_STATICEDGE|"
                    If (info.dwExStyle And WS_EX_APPWINDOW) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_APPWINDOW|"
                    If (info.dwExStyle And WS_EX_OVERLAPPEDWINDOW) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_OVERLAPPEDWINDOW|"
                    If (info.dwExStyle And WS_EX_PALETTEWINDOW) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_PALETTEWINDOW|"
                    If (info.dwExStyle And WS_EX_LAYERED) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_LAYERED|"
                    If (info.dwExStyle And WS_EX_NOINHERITLAYOUT) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_NOINHERITLAYOUT|"
                    If (info.dwExStyle And WS_EX_LAYOUTRTL) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_LAYOUTRTL|"
                    If (info.dwExStyle And WS_EX_COMPOSITED) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_COMPOSITED|"
                    If (info.dwExStyle And WS_EX_NOACTIVATE) <> 0 Then strWindowStyle = strWindowStyle & "WS_EX_NOACTIVATE|"
                    R("WindowStyles") = strWindowStyle
                Else
                    R("WindowStyles") = System.DBNull.Value
                End If

                R("CurrentHwnd") = hWnd.ToInt32
                R("ClassName") = GetClassNameX(hWnd)
                R("TreeLevel") = TreeLevel
                R("ZOrder") = iZOrderId

                R("Title") = GetText(hWnd)

                ' get window size
                Call RegetWindowPoints(R)

                ' Only top-level rows carry a WindowState, so this filter never drops a child row.
                If GetWindowParm.MinimizedFilter AndAlso R("WindowState").ToString.Equals("Minimized") Then
                    R.Delete()
                    GoTo nexthwnd
                End If

                ' A window with no width or no height is dropped.
                If CType(R("Right"), Integer) <= CType(R("Left"), Integer) OrElse _
                    CType(R("Bottom"), Integer) <= CType(R("Top"), Integer) Then
                    R.Delete()
                    GoTo nexthwnd
                End If

                ' Coordinates at or beyond ±30000 mark windows parked far off screen, where
                ' Windows keeps minimized top-level windows. These are dropped as well.
                If CType(R("Left"), Integer) <= -30000 OrElse _
                    CType(R("Top"), Integer) <= -30000 Then
                    R.Delete()
                    GoTo nexthwnd
                End If
                If CType(R("Right"), Integer) >= 30000 OrElse _
                    CType(R("Bottom"), Integer) >= 30000 Then
                    R.Delete()
                    GoTo nexthwnd
                End If

                ' Defaults for the capture and stretch columns of a new row.
                R("Capture") = "None"
                R("Stretch") = "None"
                R("StretchType") = "None"
                R("StretchDummyChain") = "OFF"
                R("Row") = m_row
                Dim dra() As DataRow
                ' Adjustments learned by SetWindowPosX2 survive a refresh when the backup holds a
                ' row with the same handle and class name. The class name keeps a reused handle
                ' from inheriting another window's values.
                dra = _item_bk.Select(String.Format("CurrentHwnd={0} AND ClassName='{1}'", _
                                                     R("CurrentHwnd"), _
                                                     R("ClassName").ToString().Replace("'", "''")))
                If dra.Length > 0 Then
                    R("AdjustmentX") = dra(0)("AdjustmentX")
                    R("AdjustmentY") = dra(0)("AdjustmentY")
                End If
                ' Row and ZOrder advance only for rows that are kept.
                m_row += 1
                iZOrderId += 1
                Item.Rows.Add(R)

                ' At level 0 the window itself becomes the root passed down, while deeper levels
                ' keep the root they were given.
                If TreeLevel < MaxTreeLevel Then
                    If TreeLevel = 0 Then
                        GetWindowsSub(hWnd, hWnd, oHwnd, PID, TreeLevel + 1, MaxTreeLevel)
                    Else
                        GetWindowsSub(rHwnd, hWnd, oHwnd, PID, TreeLevel + 1, MaxTreeLevel)
                    End If
                End If
            End If

' Every dropped row jumps here, so the process object is released and the walk moves to the next
' sibling whether or not a row was added.
nexthwnd:
            ' The process object of a top-level window is done with once its row is filled.
            If proc IsNot Nothing Then proc.Dispose() : proc = Nothing
            ' get next window
            hWnd = GetWindowX(hWnd, GW_HWND.GW_HWNDNEXT)
        Loop

        WriteDebugLog("GetWindowsSub-End")
        Return

    End Sub

    ''' <summary>
    ''' Fills WindowState, Left, Top, Right and Bottom of a row from its CurrentHwnd, TreeLevel and
    ''' RootHwnd. Returns False and leaves those columns untouched when the placement of the window,
    ''' or of a child's root, cannot be read.
    ''' </summary>
    Public Function RegetWindowPoints(ByRef dr As DataRow) As Boolean

        '- Getting values.

        Dim TreeLevel As Integer = CType(dr("TreeLevel"), Integer)
        Dim showCmd As Integer = 0

        Dim windowRect As New RECT
        Dim windowRectNormal As New RECT
        Dim windowStatus As String = String.Empty
        ' Handles are stored in rows as Integer and rebuilt into IntPtr here.
        Dim Hwnd As IntPtr = New IntPtr(CType(dr("CurrentHwnd"), Integer))

        '----------Getting value
        Dim Code As Integer = -1
        Dim rootHwnd As IntPtr
        Dim rectSize As Integer = Marshal.SizeOf(GetType(RECT))

        '- Getting Windows placement.
        ' A child takes its show state from its root window. In the minimized case the child's
        ' rectangle is the root's normal origin plus the child's own normal position.
        If TreeLevel > 0 Then
            rootHwnd = New IntPtr(CType(dr("RootHwnd"), Integer))
            Code = GetWindowPlacementX(rootHwnd, m_place)
            If Code = 0 Then Return False

            ' Values retrieved with using GetWindowRect.
            GetWindowRectX(rootHwnd, windowRect)

            ' A child uses its root's show state, so a child of a minimized root is handled as
            ' minimized.
            showCmd = m_place.ShowCmd

            ' From here windowRect stands only for the root's normal origin, which the minimized
            ' case adds to below.
            windowRect.Left = m_place.rcNormalPosition.Left
            windowRect.Top = m_place.rcNormalPosition.Top

            ' m_place now switches to the child's own placement, whose rcNormalPosition the
            ' minimized case uses.
            GetWindowPlacementX(Hwnd, m_place)

            GetWindowRectX(Hwnd, windowRectNormal)
        Else
            Code = GetWindowPlacementX(Hwnd, m_place)
            If Code = 0 Then Return False

            ' Values retrieved with using GetWindowRect.
            If m_WindowStyle = "Aero" Then
                ' With composition on, DWM's extended frame bounds are used, which leave out the
                ' invisible resize border that GetWindowRect includes.
                DwmGetWindowAttributeX(Hwnd, _
                                       DWMWA_EXTENDED_FRAME_BOUNDS, _
                                       windowRectNormal, _
                                       rectSize)
            Else
                GetWindowRectX(Hwnd, windowRectNormal)
            End If
            ' The origin is zero, so a minimized top-level window keeps its normal position
            ' unchanged.
            windowRect.Left = 0
            windowRect.Top = 0

            showCmd = m_place.ShowCmd

            ' A maximized window is given the working area of the screen holding its centre. For
            ' example, (-8,-8)-(1928,1048) has centre (960,520), and on a 1920x1080 screen with a
            ' 40-pixel taskbar at the bottom it becomes (0,0)-(1920,1040).
            If showCmd = SW_SHOWMAXIMIZED Then
                Dim cx As Integer = CInt((windowRectNormal.Left + windowRectNormal.Right) / 2)
                Dim cy As Integer = CInt((windowRectNormal.Top + windowRectNormal.Bottom) / 2)
                Dim w As System.Drawing.Rectangle = System.Windows.Forms.Screen.GetWorkingArea(New System.Drawing.Point(cx, cy))
                windowRectNormal.Left = w.Left
                windowRectNormal.Top = w.Top
                windowRectNormal.Right = w.Right
                windowRectNormal.Bottom = w.Bottom
            End If

        End If

        ' Any show state other than normal, minimized or maximized is recorded as "Unknown" and
        ' keeps the measured rectangle.
        Select Case showCmd
            Case SW_SHOWNORMAL
                windowStatus = "Normal"
            Case SW_SHOWMINIMIZED
                windowStatus = "Minimized"
                ' For a child whose root's normal origin is (100,50) and whose own normal position
                ' is (10,20)-(210,120), the stored rectangle is (110,70)-(310,170).
                windowRectNormal.Left = windowRect.Left + m_place.rcNormalPosition.Left
                windowRectNormal.Top = windowRect.Top + m_place.rcNormalPosition.Top
                windowRectNormal.Right = windowRect.Left + m_place.rcNormalPosition.Right
                windowRectNormal.Bottom = windowRect.Top + m_place.rcNormalPosition.Bottom
            Case SW_SHOWMAXIMIZED
                windowStatus = "Maximized"
            Case Else
                windowStatus = "Unknown"
        End Select

        ' Child rows store an empty WindowState.
        If TreeLevel = 0 Then
            dr("WindowState") = windowStatus
        Else
            dr("WindowState") = String.Empty
        End If
        dr("Left") = windowRectNormal.Left
        dr("Top") = windowRectNormal.Top
        dr("Right") = windowRectNormal.Right
        dr("Bottom") = windowRectNormal.Bottom

        Return True

    End Function

    ' - Get Query SubString for Capture Filter
    Public Function MakeSubQueryFilter(ByVal Row As Integer, ByVal Filter() As String, ByVal RoutePath As String, ByVal Column As String, ByVal ColType As String) As String

        ' Filter(0) holds the main expression and Filter(1) to Filter(3) hold the subqueries,
        ' referenced as "{SQ1}.COLUMN" to "{SQ3}.COLUMN". Filter(Row) is changed in place, so the
        ' caller sees the expanded string even though the array is passed ByVal; a subquery's
        ' own text is put back after each reference to it.
        For i As Integer = 1 To 3
            ' Subqueries are handled in order, and the Do loop repeats until no reference to this
            ' one remains in Filter(Row).
            Dim SQIndex As String = "{SQ" + i.ToString + "}"

            Do
                Dim iFrom As Integer = Filter(Row).IndexOf(SQIndex)
                If iFrom < 0 Then Exit Do

                ' RoutePath lists the subqueries already being expanded on this path. If {SQ1}
                ' refers to {SQ2} and that refers back to {SQ1}, the result is "<Loop!>" instead
                ' of endless recursion. A second reference to the same subquery beside the first
                ' is not a loop, so each reference gets its own route and the subquery's own text.
                If RoutePath.IndexOf(SQIndex) >= 0 Then Return "<Loop!>"
                Dim route As String = RoutePath + "/" + SQIndex
                Dim subQuery As String = Filter(i)

                Dim ColName As String = String.Empty
                Dim [Type] As String = String.Empty
                Dim ColVal As String = String.Empty
                Dim complete As Boolean = False
                ' Finds which column name follows "{SQi}." at exactly this position. Column names
                ' come from this instance's Item and are compared in upper case.
                For j As Integer = 0 To Item.Columns.Count - 1
                    ColName = Item.Columns(j).ColumnName.ToUpper
                    [Type] = Item.Columns(j).DataType.ToString
                    If Filter(Row).ToUpper.IndexOf(SQIndex + "." + ColName, iFrom) = iFrom Then
                        Dim i2 As Integer = iFrom + (SQIndex + "." + ColName).Length
                        If Filter(Row).Length > i2 Then
                            ' A following letter or digit means the reference names a longer
                            ' column, so TOP does not match {SQ1}.TOPMOST and the search goes on.
                            If Char.IsLetter(Filter(Row).Substring(i2, 1)) OrElse _
                                Char.IsNumber(Filter(Row).Substring(i2, 1)) Then
                                Continue For
                            End If
                            ' Row i is expanded recursively into the list of that column's values
                            ' from the rows its own filter selects.
                            ColVal = MakeSubQueryFilter(i, Filter, route, ColName, [Type])
                            complete = True
                            Exit For
                        Else
                            ColVal = MakeSubQueryFilter(i, Filter, route, ColName, [Type])
                            complete = True
                            Exit For
                        End If
                    End If
                Next
                Filter(i) = subQuery
                If ColVal.Equals("<Loop!>") OrElse ColVal.Equals("<NotFound-Columns!>") Then Return ColVal

                If Not complete Then Return "<NotFound-Columns!>"
                ' The replace runs on upper-cased text, so Filter(Row) stays upper case from here
                ' on.
                Filter(Row) = Filter(Row).ToUpper.Replace(SQIndex & "." & ColName, ColVal)

                ' Function calls whose arguments have just become plain values are folded right
                ' away.
                Filter(Row) = SetReplaceFunction(Filter(Row))

            Loop
        Next

        ' Row 0 is the main expression and is returned as text. Any other row is a subquery: it is
        ' run against g_window.Item and replaced by the values of Column from the selected rows.
        If Not Row = 0 Then
            Dim RetVals As String = String.Empty
            ' Two selected rows whose LEFT is 0 and 100 give "0,100" for an Int32 column. A String
            ' column gives each value inside single quotes.
            Dim Rows() As DataRow = g_window.Item.Select(Filter(Row), String.Empty)
            For Each storeRow As DataRow In Rows
                If Not RetVals.Length = 0 Then RetVals += ","
                If ColType.Equals("System.String") Then RetVals += "'"
                ' A quote inside a string value is doubled, as the filter syntax wants.
                RetVals += storeRow(Column).ToString().Replace("'", "''")
                If ColType.Equals("System.String") Then RetVals += "'"
            Next
            ' An empty selection becomes the text NULL instead of an empty string.
            If RetVals.Length > 0 Then
                Filter(Row) = RetVals
            Else
                Filter(Row) = "NULL"
            End If
        End If

        Return SetReplaceFunction(Filter(Row))

    End Function

    ''' <summary>
    ''' Folds each MAX, MIN, GREATEST or LEAST call with literal arguments into its result in one
    ''' left-to-right scan. Quoted arguments compare as text and others as integers. For example,
    ''' "LEFT = MAX(0,100)" becomes "LEFT = 100" followed by seven spaces, keeping all 17
    ''' characters.
    ''' </summary>
    Public Function SetReplaceFunction(ByVal FilterString As String) As String

        ' True between single quotes, so brackets and names inside a quoted string are not treated
        ' as calls.
        Dim inQuote As Boolean = False
        Dim FunctionName As String = String.Empty

        ' Set once a quote is seen after a function name, which switches the comparison from
        ' integers to text. The quotes stay part of each argument and of the result.
        Dim textArgs As Boolean = False

        Dim iFrom As Integer = 0
        Dim iParen As Integer = 0
        Dim iTo As Integer = 0

        Dim MaxLen As Integer = FilterString.Length
        Dim c As String

        Try

            Dim i As Integer
            For i = 0 To MaxLen - 1
                ' Matching uses the upper-cased text, while arguments are cut from the unchanged
                ' string.
                c = FilterString.ToUpper.Substring(i, 1)
                Select Case c
                    Case "'"
                        inQuote = Not inQuote
                        If FunctionName.Length > 0 Then textArgs = True
                    Case " ", ",", vbTab, vbCr, vbLf
                        Continue For
                    Case "("
                        If inQuote Then Continue For
                        ' Records the latest opening bracket; iTo = 0 marks the call as still
                        ' open.
                        iParen = i : iTo = 0
                    Case ")"
                        ' A closing bracket with no pending function name is left as it is.
                        If inQuote OrElse FunctionName.Length = 0 Then Continue For
                        iTo = i
                        Dim RetValue As String = ""
                        ' The text between the brackets is split on commas, and the first value
                        ' starts the running result.
                        For Each v As String In _
                            FilterString.Substring(iParen + 1, iTo - iParen - 1).Split(",")
                            If RetValue.Length = 0 Then
                                RetValue = v
                            ElseIf FunctionName = "MAX" OrElse FunctionName = "GREATEST" Then
                                If textArgs Then
                                    If RetValue < v Then RetValue = v
                                Else
                                    ' CInt accepts surrounding spaces, so "MAX(1, 2)" yields " 2".
                                    ' A non-numeric unquoted argument makes CInt throw, and the
                                    ' Catch passes that to the caller.
                                    If CInt(RetValue) < CInt(v) Then RetValue = v
                                End If
                            ElseIf FunctionName = "MIN" OrElse FunctionName = "LEAST" Then
                                If textArgs Then
                                    If RetValue > v Then RetValue = v
                                Else
                                    If CInt(RetValue) > CInt(v) Then RetValue = v
                                End If
                            End If
                        Next
                        ' The result is padded to the width of the whole call, from the function
                        ' name to the closing bracket. This keeps the string length, i and MaxLen
                        ' valid for the rest of the scan.
                        RetValue = RetValue.PadRight(iTo - iFrom + 1)
                        If iTo = MaxLen - 1 Then
                            FilterString = FilterString.Substring(0, iFrom) & RetValue
                        Else
                            FilterString = FilterString.Substring(0, iFrom) & RetValue & _
                                FilterString.Substring(iTo + 1, MaxLen - iTo - 1)
                        End If
                        ' State is reset so a later call in the same string can be found.
                        FunctionName = "" : iFrom = 0 : textArgs = False
                    Case Else
                        ' A name is looked for at any letter outside quotes while no call is
                        ' pending, even inside a longer word. It needs at least one character
                        ' after it, and i then jumps to the name's last letter.
                        If FunctionName = "" AndAlso inQuote = False AndAlso _
                            Char.IsLetter(c) Then

                            If i + 3 < FilterString.Length AndAlso _
                                FilterString.ToUpper.Substring(i, 3) = "MAX" Then
                                FunctionName = "MAX"
                                iFrom = i : textArgs = False : i += 2
                            ElseIf i + 3 < FilterString.Length AndAlso _
                                FilterString.ToUpper.Substring(i, 3) = "MIN" Then
                                FunctionName = "MIN"
                                iFrom = i : textArgs = False : i += 2
                            ElseIf i + 8 < FilterString.Length AndAlso _
                                FilterString.ToUpper.Substring(i, 8) = "GREATEST" Then
                                FunctionName = "GREATEST"
                                iFrom = i : textArgs = False : i += 7
                            ElseIf i + 5 < FilterString.Length AndAlso _
                                FilterString.ToUpper.Substring(i, 5) = "LEAST" Then
                                FunctionName = "LEAST"
                                iFrom = i : textArgs = False : i += 4
                            Else
                                FunctionName = ""
                            End If
                        Else
                            ' After a name, any other non-space character clears it unless iParen
                            ' > 0 and iTo = 0, the state inside an open bracket. That way the
                            ' arguments inside a call do not cancel it.
                            If Not (iParen > 0 And iTo = 0) Then FunctionName = ""
                        End If
                End Select
            Next

            Return FilterString

        Catch ex As Exception
            Throw
        End Try

    End Function

End Class
