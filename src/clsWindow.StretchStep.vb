' Grows a window one step wider or taller, enlarges its chain of ancestor windows to hold it,
' captures the result into a bitmap and checks the bitmap's edge strips to decide whether the
' content's real extent has been found. StretchControlSub reads the step, maximum, bar, mode,
' rate, color and distance settings for one index from g_window's capture parameters. It then
' walks the DataRow table Item upward through ParentHwnd links, resizes every level from the top
' down and captures with PrintWindowCapture. PeaceLock must run before the PeaceCompare calls, and
' the Finally block unlocks and disposes the bitmap.
Option Strict Off

Partial Public Class clsWindow
    Implements IDisposable
    ''' <summary>
    ''' StretchControlSub reads its settings from g_window's copy of these parameters, not from this
    ''' instance's field.
    ''' </summary>
    Public WinCaptureParm As WIN_CAPTURE_PARM

    ''' <summary>
    ''' Width and Height are in/out: the caller gets back the grown or trimmed size. Returns True
    ''' when no step applies (already at maximum, zero step, or a mode other than "W"/"H"), when the
    ''' capture returns 0, or when the edge check fits and the size has been trimmed. Returns False
    ''' only when the edge check after growth does not fit. r1 gives the origin for the capture and
    ''' ancestor bounds, and r2 gives the lower limit for trimming.
    ''' </summary>
    Private Function StretchControlSub(ByRef dr As DataRow, _
                                        ByVal r1 As RECT, _
                                        ByVal r2 As RECT, _
                                        ByRef Width As Integer, _
                                        ByRef Height As Integer, _
                                        ByVal exNumber As Integer, _
                                        ByVal StretchMode As String) As Boolean
        Dim bmp As Bitmap = Nothing
        Dim g As Graphics = Nothing
        Dim r As Rectangle = Nothing
        Dim r_cmp As Rectangle = Nothing
        Dim rFit As Boolean = False
        Dim addMode As Boolean = False
        Dim TmpHwnd As IntPtr = IntPtr.Zero
        Try
            WriteDebugLog("StretchControlSub-Start")

            ' Each setting is indexed by exNumber; the local step copies are changed below without
            ' touching the stored parameters.
            Dim STEP_H As Integer = g_window.WinCaptureParm.UnitHeightEx(exNumber)
            Dim STEP_W As Integer = g_window.WinCaptureParm.UnitWidthEx(exNumber)
            Dim MAX_H As Integer = g_window.WinCaptureParm.MaxHeightEx(exNumber)
            Dim MAX_W As Integer = g_window.WinCaptureParm.MaxWidthEx(exNumber)
            Dim BAR_H As Integer = g_window.WinCaptureParm.BarHeightEx(exNumber)
            Dim BAR_W As Integer = g_window.WinCaptureParm.BarWidthEx(exNumber)
            Dim MODE_H As Integer = g_window.WinCaptureParm.CompModeHeightEx(exNumber)
            Dim MODE_W As Integer = g_window.WinCaptureParm.CompModeWidthEx(exNumber)
            Dim RATE_H As Decimal = g_window.WinCaptureParm.CompRateHeightEx(exNumber)
            Dim RATE_W As Decimal = g_window.WinCaptureParm.CompRateWidthEx(exNumber)
            Dim END_COLOR As Integer = g_window.WinCaptureParm.EndColorEx(exNumber)
            Dim DISTANCE As Integer = g_window.WinCaptureParm.DistanceEx(exNumber)

            Dim half_h As Integer = 0
            Dim half_w As Integer = 0
            Select Case StretchMode
                Case "W" '幅方向に拡張できる場合
                    If Width >= MAX_W Then
                        Return True
                    End If
                    ' Only one direction grows per call: zeroing the other step makes the later
                    ' STEP_H blocks skip and leaves Height unchanged.
                    STEP_H = 0
                    If STEP_W = 0 Then
                        Return True
                    End If
                    ' A step no larger than the bar is raised to one pixel beyond it, e.g. BAR_W
                    ' 20 with STEP_W 15 gives 21.
                    If STEP_W <= BAR_W Then
                        STEP_W = BAR_W + 1
                    End If
                    ' STEP_W / 2 is a floating division, so an odd step rounds down, e.g. 21 gives
                    ' 10.
                    half_w = CInt(Math.Floor(STEP_W / 2))
                Case "H" '高さ方向に拡張できる場合
                    If Height >= MAX_H Then
                        Return True
                    End If
                    STEP_W = 0
                    If STEP_H = 0 Then
                        Return True
                    End If
                    If STEP_H <= BAR_H Then
                        STEP_H = BAR_H + 1
                    End If
                    half_h = CInt(Math.Floor(STEP_H / 2))
                Case Else
                    Return True
            End Select

            ' Example: Width 300, STEP_W 21, MAX_W 310 gives 321, clamped to 310; that equality
            ' with MAX_W later sets addMode.
            Width += STEP_W
            If Width > MAX_W Then
                Width = MAX_W
            End If
            Height = Height + STEP_H
            If Height > MAX_H Then
                Height = MAX_H
            End If

            '自分の親のダミー連鎖をはがす
            TmpHwnd = New IntPtr(CInt(dr("CurrentHwnd")))

            '最後に変更したrowと要素番号を覚えておく
            Dim treeLevel As Integer = CInt(dr("TreeLevel"))
            ' Arrays are indexed by tree level, 0 for the topmost ancestor and treeLevel for this
            ' row, so each holds treeLevel + 1 entries.
            Dim iHwnd(treeLevel) As IntPtr
            Dim r_new(treeLevel) As RECT
            Dim dr_new(treeLevel) As DataRow
            Dim ParentHwnd As IntPtr

            dr_new(treeLevel) = dr
            '一旦全部大きな枠にする
            r_new(treeLevel).Left = CInt(dr("Left"))
            r_new(treeLevel).Top = CInt(dr("Top"))
            r_new(treeLevel).Right = CInt(dr("Left")) + Width
            r_new(treeLevel).Bottom = CInt(dr("Top")) + Height
            iHwnd(treeLevel) = TmpHwnd

            '深い方からダミー連鎖をはがして、トップごとリサイズする
            ParentHwnd = New IntPtr(CInt(IIf(Convert.IsDBNull(dr("ParentHwnd")), 0, dr("ParentHwnd"))))
            For i As Integer = treeLevel - 1 To 0 Step -1
                ' Each ancestor is found by matching its CurrentHwnd to the child's ParentHwnd; if
                ' no row matches, indexing (0) throws and the Catch rethrows it.
                Dim drs As DataRow = Item.Select(String.Format("CurrentHwnd = {0}", ParentHwnd))(0)
                dr_new(i) = drs
                r_new(i).Left = CInt(drs("Left"))
                r_new(i).Top = CInt(drs("Top"))
                r_new(i).Right = CInt(drs("Right"))
                r_new(i).Bottom = CInt(drs("Bottom"))
                ' Ancestors only grow: an edge that falls short of r1's origin plus the new size
                ' is moved out to it, otherwise it is kept.
                If r_new(i).Right < r1.Left + Width Then
                    r_new(i).Right = r1.Left + Width
                End If
                If r_new(i).Bottom < r1.Top + Height Then
                    r_new(i).Bottom = r1.Top + Height
                End If
                drs("StretchDummyChain") = "ON"
                iHwnd(i) = New IntPtr(CInt(drs("CurrentHwnd")))
                ' Under Option Strict Off a nonzero i counts as True, so the parent link is not
                ' read at level 0, the topmost row.
                If i Then
                    ParentHwnd = New IntPtr(CInt(drs("ParentHwnd")))
                End If
            Next

            '親ダミー解除とSTEP_W,STEP_Hで作った領域をリサイズ(大きなリサイズを防ぐため)
            For i As Integer = 0 To treeLevel
                ' Resizes from the topmost ancestor at index 0 down to this window, each with its
                ' own row.
                SetWindowPosX2(iHwnd(i), dr_new(i), r_new(i).Left, r_new(i).Top, r_new(i).Right - r_new(i).Left, r_new(i).Bottom - r_new(i).Top)
            Next

            'ビットマップにイメージを格納
            bmp = New Bitmap(Width, Height, Imaging.PixelFormat.Format24bppRgb)
            g = Graphics.FromImage(bmp)
            Dim rightBackup, bottomBackup As Integer
            ' The row's Right/Bottom hold the enlarged extent only during the capture and are then
            ' restored, so the stored bounds keep the previous size.
            rightBackup = CInt(dr("Right"))
            bottomBackup = CInt(dr("Bottom"))
            dr("Right") = r1.Left + Width
            dr("Bottom") = r1.Top + Height
            ' Pauses 100 ms after the resize calls before capturing.
            Threading.Thread.Sleep(100)
            Dim ProcOK As Integer = PrintWindowCapture(g, New Rectangle(r1.Left, r1.Top, Width, Height), dr)
            dr("Right") = rightBackup
            dr("Bottom") = bottomBackup
            ' A capture result of 0 ends the attempt as True with the grown size and no
            ' comparison.
            If ProcOK = 0 Then
                Return True
            End If


            'ビットマップをロック
            PeaceLock(bmp)

            ' データベースからマッチ率計算に使うためのしきい値を取得
            '   [COMP_RATE_W] … 比較対象画素の同一率(99.00% 形式(パーセント表示、分母は割り算の小数点３桁切り上げ))
            '   [COMP_RATE_H] … 比較対象画素の同一率(99.00% 形式(小数点３桁切り上げ))
            '   [COMP_MODE_W] … 0:WIDTHに対して減らすだけ １：拡大していき比較も行う(今は拡大してって無しなので場合によってはエラーになる)
            '   [COMP_MODE_H] … 0:HEIGHTに対して減らすだけ １：拡大していき比較も行う(今は拡大してって無しなので場合によってはエラーになる)
            '   [END_COLOR] … 比較色情報
            '   [DISTANCE] … 端と端の部分でこの数の画素（BAR）数があれば、位置情報（画素情報）が決定されたことにする
            '                0:決定後の照合処理全体の処理移行を行う(全然対象にならない） 1:改段ごとに実施
            If (STEP_W <> 0 AndAlso Width = MAX_W) OrElse (STEP_H <> 0 AndAlso Height = MAX_H) Then
                ' Reaching the maximum skips the edge comparison and goes straight to trimming,
                ' where addMode makes the first cut BAR_W/BAR_H instead of a full step.
                addMode = True
                rFit = True
            Else
                'ビットマップの端をチェック(幅に対するチェック)
                If STEP_W Then
                    If MODE_W = 0 Then
                        ' Example with Width 321, STEP_W 21, BAR_W 20, half_w 10: r covers x 280
                        ' to 289 and r_cmp covers x 291 to 300, the two halves of the added step
                        ' just inside the bar. In other modes the whole step strip is passed as
                        ' both rectangles.
                        r = New Rectangle(Width - STEP_W - BAR_W, 0, half_w, Height - BAR_H)
                        r_cmp = New Rectangle(Width - half_w - BAR_W, 0, half_w, Height - BAR_H)
                    Else
                        r = New Rectangle(Width - STEP_W - BAR_W, 0, STEP_W, Height - BAR_H)
                        r_cmp = r
                    End If
                    rFit = PeaceCompare(TmpHwnd, r, r_cmp, MODE_W, RATE_W, END_COLOR, DISTANCE, StretchMode, STEP_W)
                End If
                'ビットマップの端をチェック(高さに対するチェック)
                If STEP_H Then
                    If MODE_H = 0 Then
                        r = New Rectangle(0, Height - STEP_H - BAR_H, Width - BAR_W, half_h)
                        r_cmp = New Rectangle(0, Height - half_h - BAR_H, Width - BAR_W, half_h)
                    Else
                        r = New Rectangle(0, Height - STEP_H - BAR_H, Width - BAR_W, STEP_H)
                        r_cmp = r
                    End If
                    rFit = PeaceCompare(TmpHwnd, r, r_cmp, MODE_H, RATE_H, END_COLOR, DISTANCE, StretchMode, STEP_H)
                End If
            End If

            'ビットマップの端が同じだったら縮小チェック実施
            If rFit Then
                If STEP_W Then
                    'ビットマップの幅が一番抵抗ないため
                    Width = Width - CInt(IIf(addMode, BAR_W, STEP_W))
                    ' Trims one column at a time: column Width is compared with the next column in
                    ' mode 0, or alone otherwise. The loop also stops once Width reaches r2's
                    ' width.
                    Do While Width > r2.Right - r2.Left
                        r = New Rectangle(Width, 0, 1, Height - BAR_H)
                        If MODE_W = 0 Then
                            r_cmp = New Rectangle(Width + 1, 0, 1, Height - BAR_H)
                        Else
                            r_cmp = r
                        End If
                        rFit = PeaceCompare(TmpHwnd, r, r_cmp, MODE_W, RATE_W, END_COLOR, DISTANCE, StretchMode, -1)
                        If rFit = False Then
                            '比較結果が合わなければ今の位置(-1しちゃった分を戻すため、　barWidth を　足す)
                            Width = Width + BAR_W
                            Exit Do
                        Else '比較結果が合っていればその後もう一歩縮小
                            Width = Width - 1
                        End If
                    Loop
                End If
                If STEP_H Then
                    'ビットマップの高さで比較
                    Height = Height - CInt(IIf(addMode, BAR_H, STEP_H))
                    ' The height trim works row by row in the same way, stopping at r2's height.
                    Do While Height > r2.Bottom - r2.Top
                        r = New Rectangle(0, Height, Width - BAR_W, 1)
                        If MODE_H = 0 Then
                            r_cmp = New Rectangle(0, Height + 1, Width - BAR_W, 1)
                        Else
                            r_cmp = r
                        End If
                        rFit = PeaceCompare(TmpHwnd, r, r_cmp, MODE_H, RATE_H, END_COLOR, DISTANCE, StretchMode, -1)
                        If rFit = False Then
                            '比較結果が合わなければ今の位置(-1しちゃった分を戻すため、　barHeight を　足す)
                            Height = Height + BAR_H
                            Exit Do
                        Else
                            '比較結果が合っていればその後もう一歩縮小
                            Height = Height - 1
                        End If
                    Loop
                End If
                '望んだ高さと幅のトラッキング
                SetWindowPosX2(TmpHwnd, dr, r1.Left, r1.Top, Width, Height)
                ' The trim above leaves rFit False at the first row that differs, but the area has
                ' been found and the window set to it.
                Return True
            End If

            '特定を試みた領域が正しかったかどうか
            Return rFit
        Catch ex As Exception
            Throw
        Finally
            ' Unlocking and disposal run on every exit after the bitmap is created, including the
            ' early Return after a capture result of 0.
            If bmp IsNot Nothing Then
                PeaceUnlock(bmp)
                bmp.Dispose()
                g.Dispose()
            End If
            ' The end log is written on every path, including a rethrown exception.
            WriteDebugLog("StretchControlSub-End")
        End Try
    End Function

End Class
