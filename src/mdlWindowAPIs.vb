Imports System.Runtime.InteropServices

''' <summary>
''' Windows API declarations (user32, gdi32, dwmapi, kernel32) and the small "...X" wrappers the
''' program calls. Functions whose parameters are clsWindow's private structures are declared in
''' clsWindow itself.
''' </summary>
Module mdlWindowAPIs

    ''' <summary>
    ''' Field order mirrors the Win32 RECT, with four 32-bit edges in sequence, because instances
    ''' are marshaled by reference into GetWindowRect, DwmGetWindowAttribute and InvalidateRect.
    ''' Width is Right minus Left; for example, Left 100 and Right 740 give 640.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Layout follows the Win32 window placement record. Length must hold the structure's byte size
    ''' before either placement call, which GetWindowPlacementX and SetWindowPlacementX set
    ''' themselves. rcNormalPosition keeps the restored bounds even while ShowCmd reports a
    ''' minimized or maximized state.
    ''' </summary>
    Public Structure WINDOW_PLACEMENT
        Public Length As Integer
        Public flags As Integer
        Public ShowCmd As Integer
        Public ptMinPosition As Point
        Public ptMaxPosition As Point
        Public rcNormalPosition As RECT
    End Structure

    ''' <summary>
    ''' Values for GetWindow's uCmd, passed through GetWindowX. NEXT and PREV step through the
    ''' Z-order among siblings, while CHILD returns the topmost child.
    ''' </summary>
    Public Enum GW_HWND As Integer
        GW_HWNDFIRST = 0
        GW_HWNDLAST = 1
        GW_HWNDNEXT = 2
        GW_HWNDPREV = 3
        GW_OWNER = 4
        GW_CHILD = 5
    End Enum

    ''' <summary>
    ''' The bits combine with Or into SetWindowPos's uFlags. For example, SWP_NOSIZE Or SWP_NOMOVE
    ''' Or SWP_NOACTIVATE gives &amp;H13, which leaves size and position alone and changes only the
    ''' Z-order without activating the window.
    ''' </summary>
    <Flags()> Public Enum SWP As Integer
        SWP_NOSIZE = &H1
        SWP_NOMOVE = &H2
        SWP_NOZORDER = &H4
        SWP_NOACTIVATE = &H10
        SWP_SHOWWINDOW = &H40
        SWP_NOOWNERZORDER = &H200
        SWP_NOSENDCHANGING = &H400
    End Enum

    ''' <summary>
    ''' These are nCmdShow values for ShowWindow and WINDOW_PLACEMENT.ShowCmd. SW_SHOWNORMAL and
    ''' SW_NORMAL are the same value, so either name restores a window.
    ''' </summary>
    Public Const SW_HIDE As Integer = 0
    Public Const SW_SHOWNORMAL As Integer = 1
    Public Const SW_NORMAL As Integer = 1
    Public Const SW_SHOWMINIMIZED As Integer = 2
    Public Const SW_SHOWMAXIMIZED As Integer = 3
    Public Const SW_SHOWNOACTIVATE As Integer = 4

    ''' <summary>
    ''' GA_ROOTOWNER goes to GetAncestor, WM_GETTEXT to SendMessage, WS_EX_LAYERED is an
    ''' extended-style bit, LWA_ALPHA is a layered-window flag, and DWMWA_EXTENDED_FRAME_BOUNDS is
    ''' the DwmGetWindowAttribute index that yields a RECT.
    ''' </summary>
    Public Const GA_ROOTOWNER As Integer = 3
    Public Const WM_GETTEXT As Integer = &HD
    Public Const WS_EX_LAYERED As Integer = &H80000
    Public Const LWA_ALPHA As Integer = &H2
    Public Const DWMWA_EXTENDED_FRAME_BOUNDS As Integer = 9
    ''' <summary>
    ''' WH_KEYBOARD_LL selects a low-level keyboard hook, and the hook callback receives WM_KEYUP or
    ''' WM_SYSKEYUP in wParam when a key is released. Alt-combined keys arrive as the SYS variant.
    ''' </summary>
    Public Const WH_KEYBOARD_LL As Integer = 13
    Public Const WM_KEYUP As Integer = &H101
    Public Const WM_SYSKEYUP As Integer = &H105

    ''' <summary>
    ''' A low-level keyboard hook's lParam points to a structure with this layout. dwExtraInfo is
    ''' IntPtr so its width follows the process bitness.
    ''' </summary>
    Public Structure KBDLLHOOKSTRUCT
        Public vkCode As Integer
        Public scanCode As Integer
        Public flags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr
    End Structure

    ''' <summary>
    ''' Callback shape for SetWindowsHookEx. The delegate instance handed to it must stay referenced
    ''' while the hook is installed, since the garbage collector does not see the native copy.
    ''' </summary>
    Public Delegate Function LowLevelKeyboardProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Public Declare Function GetWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal uCmd As Integer) As IntPtr
    Public Declare Function IsWindowVisible Lib "user32" (ByVal hWnd As IntPtr) As Integer
    Public Declare Function GetAncestor Lib "user32" (ByVal hWnd As IntPtr, ByVal gaFlags As Integer) As IntPtr
    ''' <summary>
    ''' The Ansi alias fills the StringBuilder with at most nMaxCount characters and returns the
    ''' count copied, or zero on failure.
    ''' </summary>
    Public Declare Ansi Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hWnd As IntPtr, ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
    ''' <summary>
    ''' The lParam byte array serves as an ANSI text buffer, for example when WM_GETTEXT copies a
    ''' window's caption into it.
    ''' </summary>
    Public Declare Ansi Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam() As Byte) As Integer
    Public Declare Ansi Function SendMessageTimeout Lib "user32" Alias "SendMessageTimeoutA" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr, ByVal fuFlags As Integer, ByVal uTimeout As Integer, ByRef lpdwResult As IntPtr) As IntPtr
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Integer
    Public Declare Function GetWindowPlacement Lib "user32" (ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOW_PLACEMENT) As Integer
    Public Declare Function SetWindowPlacement Lib "user32" (ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOW_PLACEMENT) As Integer
    Public Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Integer
    Public Declare Function InvalidateRect Lib "user32" (ByVal hWnd As IntPtr, ByVal lpRect As IntPtr, ByVal bErase As Integer) As Integer
    Public Declare Function UpdateWindow Lib "user32" (ByVal hWnd As IntPtr) As Integer
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Public Declare Function GetCursorInfo Lib "user32" (ByRef pci As clsWindow.CURSORINFO) As Integer
    Public Declare Function GetIconInfo Lib "user32" (ByVal hIcon As IntPtr, ByRef piconinfo As clsWindow.ICONINFO) As Integer
    Public Declare Function DrawIcon Lib "user32" (ByVal hDC As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal hIcon As IntPtr) As Integer
    Public Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Integer
    Public Declare Function PrintWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal hdcBlt As IntPtr, ByVal nFlags As Integer) As Integer
    Public Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' The ANSI entry point takes a module handle in hMod, which can come from GetModuleHandle, and
    ''' a thread id of 0 for a global low-level hook. The returned handle is what
    ''' UnhookWindowsHookEx and CallNextHookEx need.
    ''' </summary>
    Public Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As LowLevelKeyboardProc, ByVal hMod As IntPtr, ByVal dwThreadId As Integer) As IntPtr
    Public Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hhk As IntPtr) As Integer
    Public Declare Function CallNextHookEx Lib "user32" (ByVal hhk As IntPtr, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Declare Function GetPixel Lib "gdi32" (ByVal hdc As IntPtr, ByVal nXPos As Integer, ByVal nYPos As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Integer
    ''' <summary>
    ''' pvAttribute is marshaled by reference as a RECT, so cbAttribute must be that structure's
    ''' size, 16 bytes. A zero return value means success.
    ''' </summary>
    Public Declare Function DwmGetWindowAttribute Lib "dwmapi" (ByVal hwnd As IntPtr, ByVal dwAttribute As Integer, ByRef pvAttribute As RECT, ByVal cbAttribute As Integer) As Integer
    Public Declare Function DwmIsCompositionEnabled Lib "dwmapi" (ByRef pfEnabled As Integer) As Integer
    Public Declare Ansi Function GetModuleHandle Lib "kernel32" Alias "GetModuleHandleA" (ByVal lpModuleName As String) As IntPtr

    Public Function GetWindowX(ByVal hWnd As IntPtr, ByVal uCmd As GW_HWND) As IntPtr
        Return GetWindow(hWnd, uCmd)
    End Function

    Public Function IsWindowVisibleX(ByVal hWnd As IntPtr) As Integer
        Return IsWindowVisible(hWnd)
    End Function

    ''' <summary>
    ''' The buffer holds 256 characters, and longer class names are cut to fit. If GetClassName
    ''' fails, the buffer stays untouched and an empty string is returned.
    ''' </summary>
    Public Function GetClassNameX(ByVal hWnd As IntPtr) As String
        Dim sb As New System.Text.StringBuilder(256)
        GetClassName(hWnd, sb, sb.Capacity)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' ret receives SendMessageTimeout's own return value: zero when the window did not answer in
    ''' time or does not exist.
    ''' </summary>
    Public Function SendMessageTimeoutX(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer, ByVal fuFlags As Integer, ByVal uTimeout As Integer, ByRef ret As Integer) As Integer
        Dim result As IntPtr
        ' The message's own reply lands in result and is discarded. Only the success indicator
        ' reaches the caller: with uTimeout 500 and a hung window, the call returns within about
        ' 500 ms and ret is 0.
        ret = SendMessageTimeout(hWnd, Msg, New IntPtr(wParam), New IntPtr(lParam), fuFlags, uTimeout, result).ToInt32
        Return ret
    End Function

    Public Function GetWindowRectX(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Integer
        Return GetWindowRect(hWnd, lpRect)
    End Function

    Public Function GetWindowPlacementX(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOW_PLACEMENT) As Integer
        ' The Win32 call rejects the structure unless Length equals its marshaled size, so the
        ' size is filled in here rather than left to callers.
        lpwndpl.Length = Marshal.SizeOf(GetType(WINDOW_PLACEMENT))
        Return GetWindowPlacement(hWnd, lpwndpl)
    End Function

    Public Function SetWindowPlacementX(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOW_PLACEMENT) As Integer
        lpwndpl.Length = Marshal.SizeOf(GetType(WINDOW_PLACEMENT))
        Return SetWindowPlacement(hWnd, lpwndpl)
    End Function

    Public Function SetWindowPosX(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Integer
        ' hWndInsertAfter widens to a handle. 0 places the window at the top of the Z-order and -1
        ' makes it topmost, and both are ignored when uFlags includes SWP_NOZORDER.
        Return SetWindowPos(hWnd, New IntPtr(hWndInsertAfter), X, Y, cx, cy, uFlags)
    End Function

    Public Function GetWindowLongX(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
        Return GetWindowLong(hWnd, nIndex)
    End Function

    Public Function SetWindowLongX(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As Integer
        ' ToInt32 raises OverflowException when the handle-sized value does not fit in 32 bits,
        ' instead of truncating it.
        Return SetWindowLong(hWnd, nIndex, dwNewLong.ToInt32)
    End Function

    ''' <summary>
    ''' An empty rectangle (as callers pass with Nothing) invalidates the whole window.
    ''' </summary>
    Public Function InvalidateRectX(ByVal hWnd As IntPtr, ByVal lpRect As RECT, ByVal bErase As Boolean) As Integer
        ' New RECT has all four edges at zero, and Equals compares every field. A genuine 0,0,0,0
        ' rectangle therefore also invalidates the whole client area.
        If lpRect.Equals(New RECT) Then Return InvalidateRect(hWnd, IntPtr.Zero, CInt(bErase))
        ' InvalidateRect is declared with a pointer parameter, so the rectangle is copied to
        ' unmanaged memory. The Finally block frees it even if the call throws.
        Dim p As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(lpRect))
        Try
            Marshal.StructureToPtr(lpRect, p, False)
            Return InvalidateRect(hWnd, p, CInt(bErase))
        Finally
            Marshal.FreeHGlobal(p)
        End Try
    End Function

    Public Function UpdateWindowX(ByVal hWnd As IntPtr) As Integer
        Return UpdateWindow(hWnd)
    End Function

    Public Function GetCursorInfoX(ByRef pci As clsWindow.CURSORINFO) As Integer
        ' cbSize must be set to the marshaled size before each call, or GetCursorInfo fails and
        ' leaves pci unfilled.
        pci.cbSize = Marshal.SizeOf(GetType(clsWindow.CURSORINFO))
        Return GetCursorInfo(pci)
    End Function

    Public Function GetIconInfoX(ByVal hIcon As IntPtr, ByRef piconinfo As clsWindow.ICONINFO) As Integer
        ' On success, GetIconInfo creates the mask and colour bitmaps referenced in piconinfo. The
        ' caller owns them and releases them with DeleteObject.
        Return GetIconInfo(hIcon, piconinfo)
    End Function

    Public Function DwmGetWindowAttributeX(ByVal hwnd As IntPtr, ByVal dwAttribute As Integer, ByRef pvAttribute As RECT, ByVal cbAttribute As Integer) As Integer
        Return DwmGetWindowAttribute(hwnd, dwAttribute, pvAttribute, cbAttribute)
    End Function

End Module
