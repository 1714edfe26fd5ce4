' Writes a trace log around a window capture and sets a window's restored position.
' WriteStrTraceLog runs when tracing is on. It records the start time, clears the timeout list and
' writes a start line. WriteEndTraceLog then calls MakeTreeTitle, which fills the TreeTitle column
' of the Item table by walking the window tree. It then builds one text block and passes it to
' WriteTraceLog. That block holds the capture parameters, an optional stretch comparison table, a
' column-aligned table of every captured window and the elapsed time. The start routine must run
' first, because m_StartTime and m_SendMessageTimeouts are set there and read at the end.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Partial Public Class clsWindow
    Implements IDisposable

    ''' <summary>
    ''' Reset to an empty string in WriteStrTraceLog. WriteEndTraceLog prints it without its last
    ''' character, and only when it is not empty.
    ''' </summary>
    Private m_SendMessageTimeouts As String
    ''' <summary>
    ''' Set when the start line is written and subtracted from the end time to give TotalTime.
    ''' </summary>
    Private m_StartTime As Date

    '***************************************************************************
    ' 機能：ウィンドウの通常位置の設定
    '***************************************************************************
    Public Sub SetNormalPos(ByVal hWnd As IntPtr, ByVal rc As Rectangle)
        ' Reads the current placement into m_place first, so the placement fields that are not
        ' changed here are written back as they were.
        GetWindowPlacementX(hWnd, m_place)

        ' ウィンドウを通常位置にする
        m_place.rcNormalPosition.Left = rc.X
        m_place.rcNormalPosition.Top = rc.Y
        ' A Rectangle gives width and height but the placement wants right and bottom edges. For
        ' X=10, Y=20, Width=300, Height=200 the edges are Left 10, Top 20, Right 310, Bottom 220.
        m_place.rcNormalPosition.Right = rc.Width + rc.X
        m_place.rcNormalPosition.Bottom = rc.Height + rc.Y
        SetWindowPlacementX(hWnd, m_place)
    End Sub

    '***************************************************************************
    ' 機能：開始トレースログの書き込み
    '***************************************************************************
    Public Function WriteStrTraceLog() As Boolean
        ' TRACE_OUTPUT is compared to "true" without regard to case. When tracing is off, nothing
        ' is written and the capture goes on.
        If g_config.Tables("Startup").Rows(0).Item("TRACE_OUTPUT").ToString.ToLower.Equals("true") Then
            ' Taken before the write, so the end line's TotalTime includes the time spent writing
            ' this start line.
            m_StartTime = Now
            m_SendMessageTimeouts = String.Empty
            Try
                WriteTraceLog(String.Format("<<< Capture-Start:{0} >>>", m_StartTime.ToString("yyyy/MM/dd HH:mm:ss.fff")))
                Return True
            Catch ex As Exception
                ' A failed write shows the error and returns False. When tracing is off the
                ' function still returns True.
                MessageBox.Show("トレースファイルの出力に失敗しました。他のアプリケーションでトレースファイルをロックしていないか確認して下さい。ロックしていた場合は、開放してから、キャプチャ処理を実行して下さい。" & Environment.NewLine & Environment.NewLine & ex.Message, _
                    "actCapture TraceLog Output Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End If
        Return True
    End Function

    '***************************************************************************
    ' 機能：終了トレースログの書き込み
    '***************************************************************************
    Public Sub WriteEndTraceLog()
        ' Reads the same TRACE_OUTPUT flag as WriteStrTraceLog. When the flag is off, nothing at
        ' all is built.
        If g_config.Tables("Startup").Rows(0).Item("TRACE_OUTPUT").ToString.ToLower.Equals("true") Then
            ' キャプチャしたウィンドウをツリー表示するためのデータを作成する
            MakeTreeTitle(0, 0, String.Empty)

            Dim i As Integer
            ' The array holds one line per Item row plus two more: index 0 is the header, index 1
            ' is the dash rule, and data lines start at index 2.
            Dim qtb(Item.Rows.Count + 1) As String
            Dim sum_currentLen As Integer
            ' 並び替えしたデータテーブルを作成する
            Dim rows() As DataRow = Item.Select(String.Empty, "Row ASC")

            ' Column widths are measured in Shift-JIS bytes, so a full-width character counts as
            ' two columns and Japanese titles stay aligned.
            Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("SHIFT-JIS")
            qtb(0) = "Operation"
            qtb(1) = "---------"
            ' The Operation column is at least as wide as its own header, 9 bytes.
            sum_currentLen = sjisEnc.GetByteCount(qtb(0))
            i = 2

            For Each _row As DataRow In rows
                ' The cell is built from parts joined by "+": StretchType when Stretch is
                ' "Restored", then either "Capture" or "Stealth". When neither part applies, the
                ' cell stays empty.
                If _row("Stretch").ToString.Equals("Restored") Then
                    qtb(i) = _row("StretchType").ToString
                Else
                    qtb(i) = ""
                End If
                If _row("Capture").ToString.Equals("This") Then
                    If qtb(i).Length > 0 Then qtb(i) &= "+"
                    qtb(i) &= "Capture"
                Else
                    If _row("LayeredAttr").ToString = "Restored" Then
                        If qtb(i).Length > 0 Then qtb(i) &= "+"
                        qtb(i) &= "Stealth"
                    Else
                        qtb(i) &= ""
                    End If
                End If
                If sum_currentLen < sjisEnc.GetByteCount(qtb(i)) Then _
                    sum_currentLen = sjisEnc.GetByteCount(qtb(i))
                i += 1
            Next

            ' PadRight counts characters, so the byte surplus is taken off the target width. With
            ' "ウィンドウ" (5 chars, 10 bytes) and a width of 15, it pads to 10 characters, which is 15
            ' bytes. The rule line is padded with "-" and every other line with spaces.
            For i = 0 To Item.Rows.Count + 1
                qtb(i) = qtb(i).PadRight(sum_currentLen - _
                    (sjisEnc.GetByteCount(qtb(i)) - qtb(i).Length), _
                    IIf(i = 1, "-", " "))
            Next

            qtb(0) &= " Title    "
            qtb(1) &= " ---------"
            ' NOTE: ダミー行の文字列の長さ（サイズ）を基準にする
            sum_currentLen = sjisEnc.GetByteCount(qtb(0))
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= " " & _row("TreeTitle").ToString
                If sum_currentLen < sjisEnc.GetByteCount(qtb(i)) Then _
                    sum_currentLen = sjisEnc.GetByteCount(qtb(i))
                i += 1
            Next
            For i = 0 To Item.Rows.Count + 1
                qtb(i) = qtb(i).PadRight(sum_currentLen - _
                    (sjisEnc.GetByteCount(qtb(i)) - qtb(i).Length), _
                    IIf(i = 1, "-", " "))
            Next

            qtb(0) &= " TreeLevel"
            qtb(1) &= " ---------"
            i = 2
            For Each _row As DataRow In rows
                ' Fixed-width numeric columns are right-aligned with format alignment, so they
                ' need no byte-based padding pass.
                qtb(i) &= String.Format(" {0,9}", _row("TreeLevel"))
                i += 1
            Next

            qtb(0) &= " ZOrder"
            qtb(1) &= " ------"
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= String.Format(" {0,6}", _row("ZOrder"))
                i += 1
            Next

            qtb(0) &= " ProcessId"
            qtb(1) &= " ---------"
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= String.Format(" {0,9}", _row("ProcessId"))
                i += 1
            Next

            qtb(0) &= " CurrentHwnd"
            qtb(1) &= " -----------"
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= String.Format(" {0,11}", _row("CurrentHwnd"))
                i += 1
            Next

            qtb(0) &= "  ParentHwnd"
            qtb(1) &= " -----------"
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= String.Format(" {0,11}", _row("ParentHwnd"))
                i += 1
            Next

            qtb(0) &= "    RootHwnd"
            qtb(1) &= " -----------"
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= String.Format(" {0,11}", _row("RootHwnd"))
                i += 1
            Next

            qtb(0) &= "   OwnerHwnd"
            qtb(1) &= " -----------"
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= String.Format(" {0,11}", _row("OwnerHwnd"))
                i += 1
            Next

            qtb(0) &= " ClassName"
            qtb(1) &= " ---------"
            ' ClassName and AppPath are free text. Like Title, each is padded to the longest whole
            ' line so that the following columns line up.
            sum_currentLen = sjisEnc.GetByteCount(qtb(0))
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= " " & _row("ClassName").ToString
                If sum_currentLen < sjisEnc.GetByteCount(qtb(i)) Then _
                    sum_currentLen = sjisEnc.GetByteCount(qtb(i))
                i += 1
            Next
            For i = 0 To Item.Rows.Count + 1
                qtb(i) = qtb(i).PadRight(sum_currentLen - _
                    (sjisEnc.GetByteCount(qtb(i)) - qtb(i).Length), _
                    IIf(i = 1, "-", " "))
            Next

            qtb(0) &= " AppPath  "
            qtb(1) &= " ---------"
            ' NOTE: ダミー行の文字列の長さ（サイズ）を基準にする
            sum_currentLen = sjisEnc.GetByteCount(qtb(0))
            i = 2
            For Each _row As DataRow In rows
                qtb(i) &= " " & _row("AppPath").ToString
                If sum_currentLen < sjisEnc.GetByteCount(qtb(i)) Then _
                    sum_currentLen = sjisEnc.GetByteCount(qtb(i))
                i += 1
            Next
            For i = 0 To Item.Rows.Count + 1
                qtb(i) = qtb(i).PadRight(sum_currentLen - _
                    (sjisEnc.GetByteCount(qtb(i)) - qtb(i).Length), _
                    IIf(i = 1, "-", " "))
            Next

            ' When either EX filter is enabled, each edge is shown as its stretched value plus the
            ' shift from the stored value, in 16 columns instead of 7.
            If WinCaptureParm.EnableEx(1) OrElse WinCaptureParm.EnableEx(2) Then
                qtb(0) &= "   Left(Stretch)"
                qtb(1) &= " ---------------"
                i = 2
                For Each _row As DataRow In rows
                    Dim px As Integer = 0
                    ' A null Left2 means the row has no stretched value, so px stays 0 and the
                    ' plain Left is printed. For example, Left 100 and Left2 90 give px 10,
                    ' printed as "90(+10)" with padding.
                    If Not Convert.IsDBNull(_row("Left2")) Then _
                        px = CInt(_row("Left")) - CInt(_row("Left2"))
                    If px > 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Left2"), "+" & px.ToString)
                    ElseIf px < 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Left2"), px)
                    Else
                        ' The nine trailing spaces stand in for the "(xxxxxxx)" part, so rows
                        ' without a shift keep the same width.
                        qtb(i) &= String.Format(" {0,6}         ", _row("Left"))
                    End If
                    i += 1
                Next
            Else
                qtb(0) &= "   Left"
                qtb(1) &= " ------"
                i = 2
                For Each _row As DataRow In rows
                    qtb(i) &= String.Format(" {0,6}", _row("Left"))
                    i += 1
                Next
            End If

            If WinCaptureParm.EnableEx(1) OrElse WinCaptureParm.EnableEx(2) Then
                qtb(0) &= "    Top(Stretch)"
                qtb(1) &= " ---------------"
                i = 2
                For Each _row As DataRow In rows
                    Dim px As Integer = 0
                    If Not Convert.IsDBNull(_row("Top2")) Then _
                        px = CInt(_row("Top")) - CInt(_row("Top2"))
                    If px > 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Top2"), "+" & px.ToString)
                    ElseIf px < 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Top2"), px)
                    Else
                        qtb(i) &= String.Format(" {0,6}         ", _row("Top"))
                    End If
                    i += 1
                Next
            Else
                qtb(0) &= "    Top"
                qtb(1) &= " ------"
                i = 2
                For Each _row As DataRow In rows
                    qtb(i) &= String.Format(" {0,6}", _row("Top"))
                    i += 1
                Next
            End If

            If WinCaptureParm.EnableEx(1) OrElse WinCaptureParm.EnableEx(2) Then
                qtb(0) &= "  Right(Stretch)"
                qtb(1) &= " ---------------"
                i = 2
                For Each _row As DataRow In rows
                    Dim px As Integer = 0
                    If Not Convert.IsDBNull(_row("Right2")) Then _
                        px = CInt(_row("Right")) - CInt(_row("Right2"))
                    If px > 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Right2"), "+" & px.ToString)
                    ElseIf px < 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Right2"), px)
                    Else
                        qtb(i) &= String.Format(" {0,6}         ", _row("Right"))
                    End If
                    i += 1
                Next
            Else
                qtb(0) &= "  Right"
                qtb(1) &= " ------"
                i = 2
                For Each _row As DataRow In rows
                    qtb(i) &= String.Format(" {0,6}", _row("Right"))
                    i += 1
                Next
            End If

            If WinCaptureParm.EnableEx(1) OrElse WinCaptureParm.EnableEx(2) Then
                qtb(0) &= " Bottom(Stretch)"
                qtb(1) &= " ---------------"
                i = 2
                For Each _row As DataRow In rows
                    Dim px As Integer = 0
                    If Not Convert.IsDBNull(_row("Bottom2")) Then _
                        px = CInt(_row("Bottom")) - CInt(_row("Bottom2"))
                    If px > 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Bottom2"), "+" & px.ToString)
                    ElseIf px < 0 Then
                        qtb(i) &= String.Format(" {0,6}({1,7})", _row("Bottom2"), px)
                    Else
                        qtb(i) &= String.Format(" {0,6}         ", _row("Bottom"))
                    End If
                    i += 1
                Next
            Else
                qtb(0) &= " Bottom"
                qtb(1) &= " ------"
                i = 2
                For Each _row As DataRow In rows
                    qtb(i) &= String.Format(" {0,6}", _row("Bottom"))
                    i += 1
                Next
            End If

            qtb(0) &= " WindowState"
            qtb(1) &= " -----------"
            i = 2
            For Each _row As DataRow In rows
                ' The last column is padded by characters only. It is the end of the line, so no
                ' later column depends on its width.
                qtb(i) &= " " & _row("WindowState").ToString.PadRight(11)
                i += 1
            Next

            ' Parameter lines come first in the block, then the optional stretch table, then the
            ' window table, then the end line.
            Dim sb As New System.Text.StringBuilder
            sb.AppendFormat("Favorite         :{0}{1}", WinCaptureParm.FName, Environment.NewLine)
            sb.AppendFormat("Button           :{0}{1}", WinCaptureParm.PName, Environment.NewLine)
            ' AppendFormat turns "{{---}}" into the literal text "Filter{---}".
            sb.AppendFormat("Filter{{---}}      :{0}{1}", WinCaptureParm.Filter0, Environment.NewLine)
            sb.AppendFormat("Filter{{SQ1}}      :{0}{1}", WinCaptureParm.Filter1, Environment.NewLine)
            sb.AppendFormat("Filter{{SQ2}}      :{0}{1}", WinCaptureParm.Filter2, Environment.NewLine)
            sb.AppendFormat("Filter{{SQ3}}      :{0}{1}", WinCaptureParm.Filter3, Environment.NewLine)
            If WinCaptureParm.EnableEx(1) Then _
                sb.AppendFormat("Filter{{EX1}}      :{0}{1}", WinCaptureParm.FilterEx(1), Environment.NewLine)
            If WinCaptureParm.EnableEx(2) Then _
                sb.AppendFormat("Filter{{EX2}}      :{0}{1}", WinCaptureParm.FilterEx(2), Environment.NewLine)
            sb.AppendFormat("CaptureStyle     :{0}-Style{1}", m_WindowStyle, Environment.NewLine)
            ' In Classic style the three bottom-form and alpha settings are replaced by a fixed
            ' notice instead of their values.
            If m_WindowStyle = "Classic" Then
                sb.Append("BottomFormHwnd   :It's the invalid function in Classic-Style." & Environment.NewLine)
                sb.Append("BottomFormZOrder :It's the invalid function in Classic-Style." & Environment.NewLine)
                sb.Append("AlphaScreen      :It's the invalid function in Classic-Style." & Environment.NewLine)
            Else
                sb.AppendFormat("BottomFormHwnd   :{0}{1}", WinCaptureParm.BottomHwnd, Environment.NewLine)
                sb.AppendFormat("BottomFormZOrder :{0}{1}", WinCaptureParm.BottomZOrder, Environment.NewLine)
                sb.AppendFormat("AlphaScreen      :{0}{1}", IIf(WinCaptureParm.AlphaScreen, "ON", "OFF"), Environment.NewLine)
            End If
            sb.AppendFormat("StretchControl   :{0}{1}", IIf(WinCaptureParm.EnableEx(1) OrElse WinCaptureParm.EnableEx(2), "ON", "OFF"), Environment.NewLine)
            sb.AppendFormat("CaptureRange     :{0}{1}", WinCaptureParm.CaptureRange, Environment.NewLine)
            sb.AppendFormat("SaveClipboard    :{0}{1}", IIf(WinCaptureParm.SaveClipboard, "ON", "OFF"), Environment.NewLine)
            sb.AppendFormat("SaveFileName1    :{0}{1}", WinCaptureParm.SaveFileName(1), Environment.NewLine)
            sb.AppendFormat("SaveFileName2    :{0}{1}", WinCaptureParm.SaveFileName(2), Environment.NewLine)
            sb.AppendFormat("SaveFileName3    :{0}{1}", WinCaptureParm.SaveFileName(3), Environment.NewLine)
            ' Depends on WriteStrTraceLog having run with tracing on, since that is where this
            ' field becomes an empty string instead of Nothing.
            If m_SendMessageTimeouts.Length > 0 Then _
                sb.AppendFormat("TimeoutHandles   :{0}{1}", _
                    m_SendMessageTimeouts.Substring(0, m_SendMessageTimeouts.Length - 1), Environment.NewLine)

            If WinCaptureParm.EnableEx(1) OrElse WinCaptureParm.EnableEx(2) Then
                sb.Append(Environment.NewLine)
                sb.Append("Stretch    Compare Incr ......Rate....... ..........BaseRect......... .CompareRect(Image-M-Only)." & Environment.NewLine)
                sb.Append("      Hwnd    Mode         Calc    Border      X      Y  Width Height      X      Y  Width Height" & Environment.NewLine)
                sb.Append("---------- - ----- ---- ------- - ------- ------ ------ ------ ------ ------ ------ ------ ------" & Environment.NewLine)
                Dim ts As String = ""
                ' m_peace_log is read from index 1 up to m_peace_log_cnt. With a count of 0 only
                ' the table headings are written.
                For i = 1 To m_peace_log_cnt
                    With m_peace_log(i)
                        ' The mark column shows how Rate compares with MinRate as ">", "<" or "=".
                        If .Rate > .MinRate Then
                            ts = ">"
                        ElseIf .Rate < .MinRate Then
                            ts = "<"
                        ElseIf .Rate = .MinRate Then
                            ts = "="
                        End If
                        ' Mode 0 rows are labelled "Image" and print both rectangles. Any other
                        ' mode is labelled "Color" and prints only BaseRect, with blanks in the
                        ' CompareRect columns.
                        If .Mode = 0 Then
                            sb.AppendFormat("{1,10} {2} {3} {4,4} {5,7:##0.00} {6} {7,7:##0.00} {8,6} {9,6} {10,6} {11,6} {12,6} {13,6} {14,6} {15,6}{0}",
                                            Environment.NewLine, .hWnd, .Order, "Image", .Incr, .Rate, ts, .MinRate, .Rect1.X, .Rect1.Y, .Rect1.Width, .Rect1.Height, .Rect2.X, .Rect2.Y, .Rect2.Width, .Rect2.Height)
                        Else
                            sb.AppendFormat("{1,10} {2} {3} {4,4} {5,7:##0.00} {6} {7,7:##0.00} {8,6} {9,6} {10,6} {11,6}                            {0}",
                                            Environment.NewLine, .hWnd, .Order, "Color", .Incr, .Rate, ts, .MinRate, .Rect1.X, .Rect1.Y, .Rect1.Width, .Rect1.Height)
                        End If
                    End With
                Next
            End If

            sb.Append(Environment.NewLine)
            ' NOTE: ↓はダミー行をカウントしないためなし（全行出力）
            For i = 0 To Item.Rows.Count + 1
                sb.Append(qtb(i) & Environment.NewLine)
            Next
            Dim eTime As Date = Now
            ' TotalTime is in seconds with three decimals. For example, 1234 ms prints as "1.234".
            Dim ets As System.TimeSpan = eTime.Subtract(m_StartTime)
            sb.AppendFormat("<<< Capture-E n d:{0} (TotalTime:{1}sec) >>>{2}", _
                            eTime.ToString("yyyy/MM/dd HH:mm:ss.fff"), (ets.TotalMilliseconds / 1000).ToString("#,##0.000"), Environment.NewLine)
            ' Every brace in the finished text, including those in titles, class names and paths,
            ' is doubled before the hand-off. For example, "Filter{---}" reaches WriteTraceLog as
            ' "Filter{{---}}".
            WriteTraceLog(sb.ToString.Replace("{", "{{").Replace("}", "}}"))
        End If
    End Sub

    '***************************************************************************
    ' 機能：Item: tb_FGWindows のウィンドウツリーのためのタイトル作成
    '***************************************************************************
    Public Sub MakeTreeTitle(ByVal hWnd As Integer, ByVal TreeLevel As Integer, ByVal TreeString As String)
        Dim rows() As DataRow
        Dim treeTitle As String = String.Empty
        Dim treeStringNext As String = String.Empty
        ' Called with level 0 for the root, so the first pass works at level 1. At that level it
        ' takes the rows whose ParentHwnd is null, in ZOrder order.
        TreeLevel += 1
        If TreeLevel = 1 Then
            rows = Item.Select("ParentHwnd IS NULL", "ZOrder ASC")
        Else
            ' Deeper levels select the children of the window passed in, also ordered by ZOrder.
            rows = Item.Select("ParentHwnd=" & hWnd, "ZOrder ASC")
        End If

        For i As Integer = 0 To rows.Length - 1
            If TreeLevel > 1 Then
                If i < rows.Length - 1 Then
                    treeTitle = TreeString & "┣"
                    treeStringNext = TreeString & "┃"
                Else
                    treeTitle = TreeString & "┗"
                    treeStringNext = TreeString & "　"
                End If
            End If
            ' An empty title is shown as a pair of double quotes. In other titles CR, LF and tab
            ' become <Cr>, <Lf> and <Tab>, so each window stays on one log line.
            If rows(i).Item("Title").ToString.Length = 0 Then
                rows(i).Item("TreeTitle") = treeTitle & """"""
            Else
                rows(i).Item("TreeTitle") = treeTitle & rows(i).Item("Title").ToString.Replace(ControlChars.Cr, "<Cr>").Replace(ControlChars.Lf, "<Lf>").Replace(ControlChars.Tab, "<Tab>")
            End If
            ' Recursion is depth-first on CurrentHwnd, so each row's TreeTitle is set before any
            ' of its children's.
            MakeTreeTitle(CInt(rows(i).Item("CurrentHwnd")), TreeLevel, treeStringNext)
        Next i
        rows = Nothing
    End Sub

End Class
