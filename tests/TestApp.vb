Imports System.Reflection

''' <summary>
''' Starts the program once for all tests as Main does (GlobalNew, CommStart, InitForm and the bar), with
''' the settings in the folder that run-tests.sh gives, and starts other programs' windows.
''' </summary>
Friend Module TestApp

    Private m_Started As Boolean

    Public Sub Start()
        If m_Started Then Return
        m_Started = True
        GetType(mdlMainModule).GetMethod("GlobalNew", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Assert.True(CommStart())
        GetType(mdlMainModule).GetMethod("InitForm", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        g_frmMainWindow.ActivateBefore()
    End Sub

    ''' <summary>
    ''' Answers the next message box the program shows, from a timer that runs in its modal loop.
    ''' </summary>
    Public Sub AnswerMessageBox(ByVal answer As DialogResult)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.GetType.Name = "MessageBoxForm" Then
                                       t.Stop()
                                       f.DialogResult = answer
                                       Return
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Shows a dialog with open and, from a timer that runs in its modal loop, hands the shown form of
    ''' type T to act once its Activated handler has loaded it (its ActiveBefore flag is cleared). An
    ''' exception in act closes the dialog and is thrown again here.
    ''' </summary>
    Public Sub InDialog(Of T As Form)(ByVal open As Action, ByVal act As Action(Of T))
        Dim err As Exception = Nothing
        Dim tm As New Timer With {.Interval = 100}
        Dim sw As Stopwatch = Stopwatch.StartNew
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                Dim loaded As Boolean = f IsNot Nothing AndAlso Not CObj(f).ActiveBefore
                                If Not loaded AndAlso sw.ElapsedMilliseconds < 5000 Then Return
                                tm.Stop()
                                Try
                                    If Not loaded Then Throw New TimeoutException(GetType(T).Name & " was not shown and loaded")
                                    act(f)
                                Catch ex As Exception
                                    err = ex
                                    If f IsNot Nothing Then f.Close()
                                End Try
                            End Sub
        tm.Start()
        open()
        tm.Dispose()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>
    ''' Runs body, then puts the settings back as they were and rebuilds the bar and hotkeys from them.
    ''' </summary>
    Public Sub KeepSettings(ByVal body As Action)
        Start()
        Dim saved As DataSet = g_config.Copy
        Try
            body()
        Finally
            g_config = saved
            g_frmMainWindow.ActivateBefore()
        End Try
    End Sub

    ''' <summary>
    ''' Presses keys on the X server (xdotool key names), as a person would.
    ''' </summary>
    Public Sub Key(ByVal names As String)
        Process.Start("xdotool", "key " & names).WaitForExit()
    End Sub

    ''' <summary>
    ''' Runs the message loop until done is true or ms have passed; returns done.
    ''' </summary>
    Public Function PumpUntil(ByVal done As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew
        While Not done() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' A new InputDevice row, not yet added, with no timer or mouse and every save and command on.
    ''' </summary>
    Public Function Device(ByVal name As String, ByVal favorite As String, ByVal button As String) As DataRow
        Dim dr As DataRow = g_config.Tables("InputDevice").NewRow
        dr("DeviceName") = name
        dr("ActionFavorite") = favorite
        dr("ActionButton") = button
        dr("ActionTimer") = "OFF"
        dr("DrawMouse") = "OFF"
        For Each c As String In {"KeyEnableSaveClip", "KeyEnableSaveDir1", "KeyEnableSaveDir2", "KeyEnableSaveDir3", "KeyEnableRunClip", "KeyEnableRunDir1", "KeyEnableRunDir2", "KeyEnableRunDir3"}
            dr(c) = "ON"
        Next
        Return dr
    End Function

    ''' <summary>
    ''' Starts an X program and waits until its window is listed by the stand-in.
    ''' </summary>
    Public Function StartWindow(ByVal program As String, ByVal args As String, ByVal className As String) As Process
        Start()
        Dim p As Process = Process.Start(program, args)
        For i As Integer = 1 To 100
            g_window.GetWindowParm.TreeLevel = 0
            g_window.GetWindows()
            If g_window.Item.Select(String.Format("ProcessId = {0} AND ClassName = '{1}'", p.Id, className)).Length > 0 Then
                Threading.Thread.Sleep(300)
                Return p
            End If
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException(program)
    End Function

End Module
