' Runs one trial capture using the settings currently entered in the window search form, then
' shows the resulting image in this viewer. TestCapture expands the main query and the two extra
' queries through their sub queries. It marks matching rows of g_window.Item as capture or stretch
' targets, copies the search form's controls into g_window.WinCaptureParm and calls WinCapture,
' which writes a PNG to a fixed path under g_AppDataPath. CreateImage loads that PNG without
' keeping the file open, so TestCapture can delete it once its size is shown. ActivateBefore and
' the Closing handler restore and save the window bounds under the same key.
Option Explicit On

Imports System.IO
Imports System.Threading

Public Class frmTestViewer
    Inherits System.Windows.Forms.Form

    Public ActiveBefore As Boolean = False

#Region " Windows フォーム デザイナで生成されたコード "


    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub


#End Region

    ''' <summary>
    ''' フォームのサイズ、位置、状態をコンフィグファイルから復元します。
    ''' </summary>
    Public Sub ActivateBefore()

        ' The key "frmTestViewer" must match the one passed to SaveFormBounds in the Closing
        ' handler, so that the bounds saved on close are the ones read back here.
        RestoreFormBounds(Me, "frmTestViewer")

    End Sub

    ''' <summary>
    ''' Loads through a read-only stream that is closed before returning, so the file is not held
    ''' open and TestCapture can delete it right after loading. The image is copied into a new
    ''' bitmap, which no longer needs the stream. A missing file throws.
    ''' </summary>
    Public Shared Function CreateImage(ByVal filename As String) As Image
        Dim fs As New FileStream(filename, FileMode.Open, FileAccess.Read)
        Dim src As Image = Image.FromStream(fs)
        Dim img As Image = New Bitmap(src)
        src.Dispose()
        fs.Close()

        Return img
    End Function

    ''' <summary>
    ''' Runs the whole test on the calling thread. Any exception clears the status bar and is
    ''' rethrown to the caller, while the Finally block hides the progress message and logs the end
    ''' on every exit, including each early Exit Sub.
    ''' </summary>
    Public Sub TestCapture()
        Try
            WriteDebugLog("TestCapture-Start")
            ' When WriteStrTraceLog returns False nothing else runs and the old image is not even
            ' cleared; Finally still logs the end.
            If g_window.WriteStrTraceLog = False Then Exit Sub
            ' The old result is cleared first, so a run that fails later leaves no image from an
            ' earlier run.
            picResult.Image = Nothing
            WriteDebugLog("ShowMessage-Start")
            g_frmMessageWindow.ShowMessage("キャプチャ対象オブジェクトを検索中...", Color.Black)
            WriteDebugLog("ShowMessage-End")
            g_window.GetWindowParm.TreeLevel = g_frmWindowSearch.nudTreeLevel.Value
            g_window.GetWindowParm.GetIcon = False
            ' MinimizedFilter is True only when the first Startup row's text equals "true"
            ' ignoring case; any other text, such as "yes", gives False.
            g_window.GetWindowParm.MinimizedFilter = g_config.Tables("Startup").Rows(0).Item("MINIMIZED_FILTER").ToString.ToLower.Equals("true")

            g_window.GetWindows()

            ' Slot 0 holds the main query and slots 1 to 3 the sub queries. MakeSubQueryFilter
            ' expands slot 0 using the others and returns either the combined filter or one of two
            ' marker strings checked below.
            Dim queries(3) As String
            queries(0) = g_frmWindowSearch.tpMainQuery.Tag.ToString
            queries(1) = g_frmWindowSearch.tpSubQuery1.Tag.ToString
            queries(2) = g_frmWindowSearch.tpSubQuery2.Tag.ToString
            queries(3) = g_frmWindowSearch.tpSubQuery3.Tag.ToString
            queries(0) = g_window.MakeSubQueryFilter(0, queries, String.Empty, String.Empty, String.Empty)
            ' The marker strings are compared exactly, and either one aborts the run with a
            ' warning before any row is marked.
            If queries(0).Equals("<Loop!>") Then
                MessageBox.Show(
                   "サブクエリ指定が循環参照しています。",
                   "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If queries(0).Equals("<NotFound-Columns!>") Then
                MessageBox.Show(
                   "サブクエリのカラムが正しくありません。",
                   "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Rows matching the main query become capture targets (This). A row below the top
            ' level also marks the row whose CurrentHwnd equals its RootHwnd as Child, unless that
            ' row is already marked. Because rows are taken in Row order, a window first set to
            ' Child is still raised to This if it matches the query itself.
            Dim rows() As DataRow = g_window.Item.Select(queries(0), "Row ASC")
            For Each row As DataRow In rows
                row.Item("Capture") = "This"
                If CInt(row.Item("TreeLevel")) > 0 Then
                    Dim parent As DataRow = g_window.Item.Select(String.Format("CurrentHwnd={0}", row.Item("RootHwnd")))(0)
                    If parent.Item("Capture").ToString = "None" Then
                        parent.Item("Capture") = "Child"
                    End If
                End If
            Next
            ' Extra query 1 is processed before extra query 2, and Stretch is only set while it is
            ' still None, so a row matching both keeps EX1. A disabled or blank extra query is
            ' skipped.
            For i As Integer = 1 To 2
                Select Case i
                    Case 1
                        If g_frmWindowSearch.chkEnableEx1.Checked = True Then
                            queries(0) = g_frmWindowSearch.tpExQuery1.Tag.ToString
                        Else
                            queries(0) = String.Empty
                        End If
                    Case Else
                        If g_frmWindowSearch.chkEnableEx2.Checked = True Then
                            queries(0) = g_frmWindowSearch.tpExQuery2.Tag.ToString
                        Else
                            queries(0) = String.Empty
                        End If
                End Select
                If queries(0).Trim.Length = 0 Then Continue For

                ' Slot 0 now holds the extra query, and the sub queries are placed again in slots
                ' 1 to 3, so this expansion uses the same sub query texts as the main query.
                queries(1) = g_frmWindowSearch.tpSubQuery1.Tag.ToString
                queries(2) = g_frmWindowSearch.tpSubQuery2.Tag.ToString
                queries(3) = g_frmWindowSearch.tpSubQuery3.Tag.ToString
                queries(0) = g_window.MakeSubQueryFilter(0, queries, String.Empty, String.Empty, String.Empty)
                ' A marker result aborts the run here too, but rows already marked by the main
                ' query or by EX1 keep their marks in g_window.Item.
                If queries(0).Equals("<Loop!>") Then
                    MessageBox.Show(
                       "サブクエリ指定が循環参照しています。",
                       "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                If queries(0).Equals("<NotFound-Columns!>") Then
                    MessageBox.Show(
                       "サブクエリのカラムが正しくありません。",
                       "キャプチャ実行", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Dim rowsEx() As DataRow = g_window.Item.Select(queries(0), "Row ASC")
                For Each row As DataRow In rowsEx
                    ' A matching row gets a stretch mark only when the main query has marked it
                    ' or, below the top level, its root row. For example, a control at TreeLevel 2
                    ' whose root row has Capture Child becomes EX1, while one whose root row is
                    ' None is skipped.
                    If row.Item("Stretch").ToString = "None" Then
                        ' The handle is formatted into the filter text below; IntPtr.ToString
                        ' gives its decimal value, matching the numeric CurrentHwnd column.
                        Dim rootHwnd As New IntPtr(CInt(row.Item("RootHwnd")))
                        Dim status As String
                        If CInt(row.Item("TreeLevel")) > 0 Then
                            Dim prow As DataRow = g_window.Item.Select(String.Format("CurrentHwnd={0}", rootHwnd))(0)
                            status = prow.Item("Capture").ToString
                        Else
                            status = row.Item("Capture").ToString
                        End If
                        If status = "None" Then
                            Continue For
                        Else
                            row.Item("Stretch") = "EX" & i.ToString
                        End If
                    End If
                Next
            Next

            ' Line breaks in the query texts are replaced by the tokens <Cr> and <Lf>, so each
            ' stored filter is a single line of text.
            g_window.WinCaptureParm.Filter0 = g_frmWindowSearch.tpMainQuery.Tag.ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
            g_window.WinCaptureParm.Filter1 = g_frmWindowSearch.tpSubQuery1.Tag.ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
            g_window.WinCaptureParm.Filter2 = g_frmWindowSearch.tpSubQuery2.Tag.ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
            g_window.WinCaptureParm.Filter3 = g_frmWindowSearch.tpSubQuery3.Tag.ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
            ' The Ex arrays have three slots (0 to 2), and only slots 1 and 2 are filled, matching
            ' EX1 and EX2 in the Stretch column; slot 0 keeps its default False, Nothing or 0.
            g_window.WinCaptureParm.EnableEx = New Boolean(2) {}
            g_window.WinCaptureParm.FilterEx = New String(2) {}
            g_window.WinCaptureParm.OrderEx = New Integer(2) {}
            g_window.WinCaptureParm.UnitHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.MaxHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.BarHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.CompModeHeightEx = New Integer(2) {}
            g_window.WinCaptureParm.CompRateHeightEx = New Decimal(2) {}
            g_window.WinCaptureParm.UnitWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.MaxWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.BarWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.CompModeWidthEx = New Integer(2) {}
            g_window.WinCaptureParm.CompRateWidthEx = New Decimal(2) {}
            g_window.WinCaptureParm.EndColorEx = New Integer(2) {}
            g_window.WinCaptureParm.DistanceEx = New Integer(2) {}
            ' Copies each extra query's stretch settings from its own set of controls. Numeric
            ' up-down values are Decimal and are converted implicitly to Integer wherever the
            ' field is an Integer array.
            For i As Integer = 1 To 2
                Select Case i
                    Case 1
                        g_window.WinCaptureParm.FilterEx(i) = g_frmWindowSearch.tpExQuery1.Tag.ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
                        g_window.WinCaptureParm.EnableEx(i) = g_frmWindowSearch.chkEnableEx1.Checked
                        g_window.WinCaptureParm.OrderEx(i) = g_frmWindowSearch.cbxOrderEx1.SelectedIndex
                        g_window.WinCaptureParm.UnitHeightEx(i) = g_frmWindowSearch.nudUnitHeightEx1.Value
                        g_window.WinCaptureParm.MaxHeightEx(i) = g_frmWindowSearch.nudMaxHeightEx1.Value
                        g_window.WinCaptureParm.BarHeightEx(i) = g_frmWindowSearch.nudBarHeightEx1.Value
                        g_window.WinCaptureParm.CompModeHeightEx(i) = g_frmWindowSearch.cbxCompModeHeightEx1.SelectedIndex
                        g_window.WinCaptureParm.CompRateHeightEx(i) = g_frmWindowSearch.nudCompRateHeightEx1.Value
                        g_window.WinCaptureParm.UnitWidthEx(i) = g_frmWindowSearch.nudUnitWidthEx1.Value
                        g_window.WinCaptureParm.MaxWidthEx(i) = g_frmWindowSearch.nudMaxWidthEx1.Value
                        g_window.WinCaptureParm.BarWidthEx(i) = g_frmWindowSearch.nudBarWidthEx1.Value
                        g_window.WinCaptureParm.CompModeWidthEx(i) = g_frmWindowSearch.cbxCompModeWidthEx1.SelectedIndex
                        g_window.WinCaptureParm.CompRateWidthEx(i) = g_frmWindowSearch.nudCompRateWidthEx1.Value
                        g_window.WinCaptureParm.EndColorEx(i) = g_frmWindowSearch.lblEndColorEx1.BackColor.ToArgb
                        g_window.WinCaptureParm.DistanceEx(i) = g_frmWindowSearch.nudDistanceEx1.Value
                    Case Else
                        g_window.WinCaptureParm.FilterEx(i) = g_frmWindowSearch.tpExQuery2.Tag.ToString.Replace(vbCr, "<Cr>").Replace(vbLf, "<Lf>")
                        g_window.WinCaptureParm.EnableEx(i) = g_frmWindowSearch.chkEnableEx2.Checked
                        g_window.WinCaptureParm.OrderEx(i) = g_frmWindowSearch.cbxOrderEx2.SelectedIndex
                        g_window.WinCaptureParm.UnitHeightEx(i) = g_frmWindowSearch.nudUnitHeightEx2.Value
                        g_window.WinCaptureParm.MaxHeightEx(i) = g_frmWindowSearch.nudMaxHeightEx2.Value
                        g_window.WinCaptureParm.BarHeightEx(i) = g_frmWindowSearch.nudBarHeightEx2.Value
                        g_window.WinCaptureParm.CompModeHeightEx(i) = g_frmWindowSearch.cbxCompModeHeightEx2.SelectedIndex
                        g_window.WinCaptureParm.CompRateHeightEx(i) = g_frmWindowSearch.nudCompRateHeightEx2.Value
                        g_window.WinCaptureParm.UnitWidthEx(i) = g_frmWindowSearch.nudUnitWidthEx2.Value
                        g_window.WinCaptureParm.MaxWidthEx(i) = g_frmWindowSearch.nudMaxWidthEx2.Value
                        g_window.WinCaptureParm.BarWidthEx(i) = g_frmWindowSearch.nudBarWidthEx2.Value
                        g_window.WinCaptureParm.CompModeWidthEx(i) = g_frmWindowSearch.cbxCompModeWidthEx2.SelectedIndex
                        g_window.WinCaptureParm.CompRateWidthEx(i) = g_frmWindowSearch.nudCompRateWidthEx2.Value
                        g_window.WinCaptureParm.EndColorEx(i) = g_frmWindowSearch.lblEndColorEx2.BackColor.ToArgb
                        g_window.WinCaptureParm.DistanceEx(i) = g_frmWindowSearch.nudDistanceEx2.Value
                End Select
            Next
            g_window.WinCaptureParm.CapZahyoMode = g_frmWindowSearch.cbxCapZahyoMode.SelectedIndex
            g_window.WinCaptureParm.CapZahyoLeft = g_frmWindowSearch.nudCapZahyoLeft.Value
            g_window.WinCaptureParm.CapZahyoTop = g_frmWindowSearch.nudCapZahyoTop.Value
            g_window.WinCaptureParm.CapZahyoRight = g_frmWindowSearch.nudCapZahyoRight.Value
            g_window.WinCaptureParm.CapZahyoBottom = g_frmWindowSearch.nudCapZahyoBottom.Value
            ' Fixed settings for a test run: no mouse pointer, no clipboard copy, no capture range
            ' or bottom window, and every key-driven save and run flag is off.
            g_window.WinCaptureParm.MinStatusNormalized = True
            g_window.WinCaptureParm.DrawMouse = False
            g_window.WinCaptureParm.CaptureRange = Nothing
            g_window.WinCaptureParm.BottomHwnd = 0
            g_window.WinCaptureParm.BottomZOrder = 0
            g_window.WinCaptureParm.AlphaScreen = False
            g_window.WinCaptureParm.SaveClipboard = False
            ' The save arrays have four slots (0 to 3), and only slot 1 gets a path. The rest of
            ' this method reads SaveFileName(1), so moving the path to another index means
            ' changing every later use as well.
            g_window.WinCaptureParm.KeyEnableSave = New Boolean(3) {}
            g_window.WinCaptureParm.KeyEnableRun = New Boolean(3) {}
            g_window.WinCaptureParm.SaveFileName = New String(3) {}
            g_window.WinCaptureParm.SaveFileName(1) = Path.Combine(g_AppDataPath, "Logs\TestCapture.png")
            g_window.WinCaptureParm.KeyEnableSave(0) = False
            g_window.WinCaptureParm.KeyEnableSave(1) = False
            g_window.WinCaptureParm.KeyEnableSave(2) = False
            g_window.WinCaptureParm.KeyEnableSave(3) = False
            g_window.WinCaptureParm.KeyEnableRun(0) = False
            g_window.WinCaptureParm.KeyEnableRun(1) = False
            g_window.WinCaptureParm.KeyEnableRun(2) = False
            g_window.WinCaptureParm.KeyEnableRun(3) = False

            ' Stretching runs only when at least one extra query is enabled. StretchControl runs
            ' on a new thread, but Join blocks this thread until it ends, so the capture below
            ' always sees the finished stretch.
            If g_window.WinCaptureParm.EnableEx(1) OrElse
               g_window.WinCaptureParm.EnableEx(2) Then
                g_frmMessageWindow.ShowMessage("対象オブジェクトを引き伸ばし中...", Color.Black)
                g_window.WinCaptureParm.RunStretchControl = True
                With New Threading.Thread(AddressOf g_window.StretchControl)
                    .Start()
                    .Join()
                End With
            End If
            ' Reset on every path that reaches here, including when stretching was skipped.
            g_window.WinCaptureParm.RunStretchControl = False

            ' The progress message is hidden before WinCapture, so it is not on screen while the
            ' capture runs.
            g_frmMessageWindow.HideMessage()
            g_window.WinCapture()
            ' WinCapture writes no file when nothing is captured: there is then nothing to show,
            ' and the viewer, never shown, is let go of with its window.
            If Not File.Exists(g_window.WinCaptureParm.SaveFileName(1)) Then Me.Dispose() : Exit Sub
            picResult.Image = CreateImage(g_window.WinCaptureParm.SaveFileName(1))
            ' The first run shows the form. Later runs, when it is already visible, set TopMost on
            ' and off to bring it to the front without leaving it always on top.
            If Me.Visible = False Then
                MyBase.Show()
            Else
                Me.TopMost = True
                Me.TopMost = False
            End If
            ' Sizes use thousands separators, so 1920 becomes "1,920". The byte size is read from
            ' the PNG itself, which must happen before the file is deleted below.
            sbpWidth.Text = String.Format("Width : {0:#,##0} pixel", picResult.Width)
            sbpHeight.Text = String.Format("Height : {0:#,##0} pixel", picResult.Height)
            sbpSize.Text = String.Format("Size(PNG) : {0:#,##0} bytes", New FileInfo(g_window.WinCaptureParm.SaveFileName(1)).Length)
            g_window.WriteEndTraceLog()
            ' The delete succeeds while the image is still shown because CreateImage has already
            ' closed its stream.
            File.Delete(g_window.WinCaptureParm.SaveFileName(1))
        Catch ex As Exception
            ' On failure the status bar is cleared so that no stale sizes remain, and the
            ' exception reaches the caller after Finally runs.
            sbpWidth.Text = String.Empty
            sbpHeight.Text = String.Empty
            sbpSize.Text = String.Empty
            Throw
        Finally
            ' Runs after every exit, including each Exit Sub and the rethrow, so the progress
            ' message is hidden however the run ends.
            g_frmMessageWindow.HideMessage()
            WriteDebugLog("TestCapture-End")
        End Try
    End Sub

    Private Sub frmTestViewer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub

    Private Sub frmTestViewer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saves under the same key that ActivateBefore restores from.
        SaveFormBounds(Me, "frmTestViewer")
    End Sub

End Class
