Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Installs a low-level keyboard hook (WH_KEYBOARD_LL) when created and raises KeyUp for every
''' key released anywhere on the desktop. The hook procedure may be called on another thread
''' (the X stand-in calls it from its own thread), so KeyUp is raised on the thread that created
''' the instance, which must be the UI thread. The hook is removed when the process exits.
''' </summary>
Public Class clsKeyboardHooker

    Public Event KeyUp(ByVal sender As Object, ByVal e As clsKeyBoardHookerEventArgs)

    Private m_hHook As IntPtr
    ' Kept in a field for the life of the instance so the delegate handed to SetWindowsHookEx is
    ' never collected while the hook is installed.
    Private m_HookProc As LowLevelKeyboardProc
    Private m_Context As SynchronizationContext

    Public Sub New()

        ' A form's field initializer runs before its handle exists, so the thread is reached
        ' through a Windows Forms context. Any other context (none, or a test runner's) is not
        ' tied to this thread, and a Windows Forms one is created here instead.
        If TypeOf SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
            m_Context = SynchronizationContext.Current
        Else
            m_Context = New WindowsFormsSynchronizationContext
        End If

        ' The module is named rather than passed as Nothing: Mono's marshalling of a Declare's
        ' string throws NullReferenceException for Nothing.
        m_HookProc = AddressOf HookProc
        m_hHook = SetWindowsHookEx(WH_KEYBOARD_LL, m_HookProc, GetModuleHandle(Process.GetCurrentProcess.MainModule.ModuleName), 0)

        ' The program ends with Environment.Exit, which still raises ProcessExit.
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf Unhook

    End Sub

    Private Sub Unhook(ByVal sender As Object, ByVal e As EventArgs)

        If m_hHook <> IntPtr.Zero Then
            UnhookWindowsHookEx(m_hHook)
            m_hHook = IntPtr.Zero
        End If

    End Sub

    Private Function HookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

        If nCode >= 0 AndAlso (wParam.ToInt32 = WM_KEYUP OrElse wParam.ToInt32 = WM_SYSKEYUP) Then
            Dim kb As KBDLLHOOKSTRUCT = CType(Marshal.PtrToStructure(lParam, GetType(KBDLLHOOKSTRUCT)), KBDLLHOOKSTRUCT)
            ' Post does not wait, so the key is never held up by the handler.
            m_Context.Post(AddressOf RaiseKeyUp, New clsKeyBoardHookerEventArgs(kb.vkCode))
        End If
        Return CallNextHookEx(m_hHook, nCode, wParam, lParam)

    End Function

    Private Sub RaiseKeyUp(ByVal state As Object)

        RaiseEvent KeyUp(Me, DirectCast(state, clsKeyBoardHookerEventArgs))

    End Sub

End Class

''' <summary>
''' The key of a KeyUp: vkCode is its Windows virtual-key code (the Keys value without modifiers).
''' </summary>
Public Class clsKeyBoardHookerEventArgs
    Inherits EventArgs

    Public ReadOnly vkCode As Integer

    Public Sub New(ByVal vkCode As Integer)
        Me.vkCode = vkCode
    End Sub

End Class
