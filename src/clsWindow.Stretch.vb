' Resizes the windows recorded in the Item table whose Stretch value starts with EX, then moves
' and grows the windows around them so the layout still fits. StretchControl runs the pass. For
' each EX row it gets the new width and height by calling StretchControlSub once per axis key. It
' then moves the later siblings at every ancestor level, shifts their descendants through the
' recursive ChainChildMove, and grows each ancestor so its right and bottom margins are kept. Each
' touched row keeps its first-seen rectangle in Left2..Bottom2 and its current one in
' Left..Bottom, and every move goes through SetWindowPosX2 with that row. A final pass compares
' the two rectangles to set each row's Stretch and StretchType.
Partial Public Class clsWindow
    Implements IDisposable

    ''' <summary>
    ''' Cleared together with m_peace_log_cnt at the start of every StretchControl call, so each
    ''' pass begins with no entries.
    ''' </summary>
    Private m_peace_log As PeaceCompParm()

    Public Sub StretchControl()

        Try
            WriteDebugLog("StretchControl-Start")

            m_peace_log_cnt = 0
            m_peace_log = Nothing

            Dim orderBy() As String
            ' Rows are processed from the highest Row value down. Only Stretch values beginning
            ' with EX are taken, and rows whose ClassName is one of the four listed are skipped
            ' even when marked EX.
            For Each dr As DataRow In Me.Item.Select("Stretch Like 'EX%' AND ClassName not in ('Shell_TrayWnd','Progman','WorkerW','Button')", "Row DESC")

                Dim hWnd As New IntPtr(CType(dr.Item("CurrentHwnd"), Int32))
                ' A null ParentHwnd becomes 0, which keeps both ancestor walks below from running.
                Dim phWnd As New IntPtr(CInt(IIf(Convert.IsDBNull(dr.Item("ParentHwnd")), 0, dr.Item("ParentHwnd"))))

                ''キャプチャ拡張Noを取得
                Dim in_kakucyo As Integer = CType(dr.Item("Stretch").ToString.Substring(2, 1), Integer)
                ' in_kakucyo is read from the third character of Stretch (EX2 gives 2). A shorter
                ' or non-numeric value makes that conversion throw, and the exception leaves
                ' StretchControl.
                Dim win_size As RECT
                win_size.Left = CType(dr.Item("Left"), Int32)
                win_size.Top = CType(dr.Item("Top"), Int32)
                win_size.Right = CType(dr.Item("Right"), Int32)
                win_size.Bottom = CType(dr.Item("Bottom"), Int32)

                ' The original rectangle falls back to the current one while Left2..Bottom2 are
                ' null. So the first stretch of a window records its bounds from before any
                ' stretching, and later passes keep that first record.
                Dim win_size_org As RECT
                win_size_org.Left = CInt(IIf(Convert.IsDBNull(dr.Item("Left2")), dr.Item("Left"), dr.Item("Left2")))
                win_size_org.Top = CInt(IIf(Convert.IsDBNull(dr.Item("Top2")), dr.Item("Top"), dr.Item("Top2")))
                win_size_org.Right = CInt(IIf(Convert.IsDBNull(dr.Item("Right2")), dr.Item("Right"), dr.Item("Right2")))
                win_size_org.Bottom = CInt(IIf(Convert.IsDBNull(dr.Item("Bottom2")), dr.Item("Bottom"), dr.Item("Bottom2")))


                ' w and h start as the current size. After the StretchControlSub loop the code
                ' treats them as the new size, while win_size keeps the edges from before
                ' stretching.
                Dim w As Integer = win_size.Right - win_size.Left
                Dim h As Integer = win_size.Bottom - win_size.Top

                ''キャプチャ拡張Noからオーダーバイ順を取得
                Select Case g_window.WinCaptureParm.OrderEx(in_kakucyo)
                    ' OrderEx picks the axes and their order: H alone, W alone, H then W, or W
                    ' then H. Any other value gives a single call with an empty key.
                    Case 0 : ReDim orderBy(0) : orderBy(0) = "H"
                    Case 1 : ReDim orderBy(0) : orderBy(0) = "W"
                    Case 2 : ReDim orderBy(1) : orderBy(0) = "H" : orderBy(1) = "W"
                    Case 3 : ReDim orderBy(1) : orderBy(0) = "W" : orderBy(1) = "H"
                    Case Else : ReDim orderBy(0) : orderBy(0) = ""
                End Select

                For idx As Integer = 0 To orderBy.Length - 1
                    ' Each key is retried until StretchControlSub returns True. There is no retry
                    ' limit, so the loop ends only when that call succeeds.
                    Do
                    Loop While StretchControlSub(dr, win_size, win_size_org, w, h, in_kakucyo, orderBy(idx)) = False
                Next

                ' Only a changed size leads to writing back and relayout. The row keeps its
                ' top-left corner, takes the extent w by h, and gets its original rectangle in the
                ' *2 columns.
                If w <> (win_size.Right - win_size.Left) OrElse
                   h <> (win_size.Bottom - win_size.Top) Then
                    dr.Item("Left") = win_size.Left
                    dr.Item("Top") = win_size.Top
                    dr.Item("Right") = win_size.Left + w
                    dr.Item("Bottom") = win_size.Top + h

                    dr.Item("Left2") = win_size_org.Left
                    dr.Item("Top2") = win_size_org.Top
                    dr.Item("Right2") = win_size_org.Right
                    dr.Item("Bottom2") = win_size_org.Bottom

                    ' Walks up the parent chain and checks every child of each ancestor, so
                    ' siblings of the target move first, then siblings of each ancestor. The walk
                    ' only advances through a row whose CurrentHwnd is the ancestor, so each
                    ' ancestor handle needs a row in the table for the loop to end.
                    Dim pWnd As IntPtr = phWnd
                    While pWnd.ToInt32 <> 0
                        For Each ndr As DataRow In Me.Item.Select(
                            String.Format("CurrentHwnd = {0}", pWnd))
                            For Each dndr As DataRow In Me.Item.Select(
                                String.Format("ParentHwnd = {0}", pWnd))
                                Dim cWnd As New IntPtr(CType(dndr.Item("CurrentHwnd"), Int32))
                                Dim moveFlag As Boolean = False

                                Dim incPW As Integer = 0
                                Dim incPH As Integer = 0

                                Dim cur_shape As RECT
                                cur_shape.Left = CInt(dndr.Item("Left"))
                                cur_shape.Top = CInt(dndr.Item("Top"))
                                cur_shape.Right = CInt(dndr.Item("Right"))
                                cur_shape.Bottom = CInt(dndr.Item("Bottom"))

                                Dim org_shape As RECT
                                org_shape.Left = CInt(IIf(Convert.IsDBNull(dndr.Item("Left2")), dndr.Item("Left"), dndr.Item("Left2")))
                                org_shape.Top = CInt(IIf(Convert.IsDBNull(dndr.Item("Top2")), dndr.Item("Top"), dndr.Item("Top2")))
                                org_shape.Right = CInt(IIf(Convert.IsDBNull(dndr.Item("Right2")), dndr.Item("Right"), dndr.Item("Right2")))
                                org_shape.Bottom = CInt(IIf(Convert.IsDBNull(dndr.Item("Bottom2")), dndr.Item("Bottom"), dndr.Item("Bottom2")))

                                ' A child whose original top is at or below the target's original
                                ' bottom keeps its original gap under the target's new bottom.
                                ' Example: target top 20, original bottom 100, new h 120, child
                                ' original top 110 gives a new top of 20+120+10 = 150, and incPH
                                ' is 150 minus the child's current top. The target's own row is
                                ' among these children but fails the test when its original height
                                ' is positive.
                                If h <> (win_size.Bottom - win_size.Top) Then
                                    If org_shape.Top >= win_size_org.Bottom Then
                                        ' Bottom is turned into a height before Top changes and
                                        ' back into an edge afterwards, so the child keeps its
                                        ' size.
                                        cur_shape.Bottom -= cur_shape.Top

                                        '絶対値差と差の比較
                                        ''※他もあるなら安直に処理できない！
                                        incPH = win_size.Top + h + (org_shape.Top - win_size_org.Bottom) - cur_shape.Top
                                        cur_shape.Top = win_size.Top + h + (org_shape.Top - win_size_org.Bottom)

                                        cur_shape.Bottom += cur_shape.Top

                                        moveFlag = True
                                    End If
                                End If
                                If w <> (win_size.Right - win_size.Left) Then
                                    ' The same rule applies horizontally to children that started
                                    ' at or right of the target's original right edge. incPW takes
                                    ' the horizontal shift.
                                    If org_shape.Left >= win_size_org.Right Then
                                        cur_shape.Right -= cur_shape.Left

                                        '絶対値差と差の比較
                                        incPW = win_size.Left + w + (org_shape.Left - win_size_org.Right) - cur_shape.Left
                                        cur_shape.Left = win_size.Left + w + (org_shape.Left - win_size_org.Right)

                                        cur_shape.Right += cur_shape.Left

                                        moveFlag = True
                                    End If
                                End If
                                If moveFlag = True Then
                                    ' Only a child that actually moved is repositioned and
                                    ' recorded. An axis that did not move keeps its increment at
                                    ' 0.
                                    SetWindowPosX2(cWnd, dndr, cur_shape.Left, cur_shape.Top,
                                             cur_shape.Right - cur_shape.Left, cur_shape.Bottom - cur_shape.Top)

                                    ' Both the current and original rectangles are stored before
                                    ' recursing, so ChainChildMove and the later ancestor walk
                                    ' read the updated values.
                                    dndr.Item("Left") = cur_shape.Left
                                    dndr.Item("Top") = cur_shape.Top
                                    dndr.Item("Right") = cur_shape.Right
                                    dndr.Item("Bottom") = cur_shape.Bottom
                                    dndr.Item("Left2") = org_shape.Left
                                    dndr.Item("Top2") = org_shape.Top
                                    dndr.Item("Right2") = org_shape.Right
                                    dndr.Item("Bottom2") = org_shape.Bottom

                                    ''自身の子供にも同じ処理を適用する
                                    ChainChildMove(cWnd, incPW, incPH)

                                End If

                            Next

                            ' Step up to this ancestor's own parent; a null parent ends the walk.
                            pWnd = New IntPtr(CInt(IIf(Convert.IsDBNull(ndr.Item("ParentHwnd")), 0, _
                                                  ndr.Item("ParentHwnd"))))
                        Next
                    End While

                    ' A second walk starts again from the target's parent and reads the positions
                    ' written above. It grows each ancestor so it still encloses its children with
                    ' their original right and bottom margins; Left and Top of an ancestor are
                    ' never changed.
                    While (phWnd.ToInt32 <> 0)
                        For Each ndr As DataRow In Me.Item.Select(
                        String.Format("CurrentHwnd = {0}", phWnd))

                            Dim moveFlag As Boolean = False

                            Dim w1 As RECT
                            w1.Left = CType(ndr.Item("Left"), Int32)
                            w1.Top = CType(ndr.Item("Top"), Int32)
                            w1.Right = CType(ndr.Item("Right"), Int32)
                            w1.Bottom = CType(ndr.Item("Bottom"), Int32)

                            Dim w1org As RECT
                            w1org.Left = CInt(IIf(Convert.IsDBNull(ndr.Item("Left2")), ndr.Item("Left"), ndr.Item("Left2")))
                            w1org.Top = CInt(IIf(Convert.IsDBNull(ndr.Item("Top2")), ndr.Item("Top"), ndr.Item("Top2")))
                            w1org.Right = CInt(IIf(Convert.IsDBNull(ndr.Item("Right2")), ndr.Item("Right"), ndr.Item("Right2")))
                            w1org.Bottom = CInt(IIf(Convert.IsDBNull(ndr.Item("Bottom2")), ndr.Item("Bottom"), ndr.Item("Bottom2")))

                            For Each dr2 As DataRow In Me.Item.Select(
                            String.Format("ParentHwnd = {0}", phWnd))

                                Dim w2 As RECT
                                w2.Left = CType(dr2.Item("Left"), Int32)
                                w2.Top = CType(dr2.Item("Top"), Int32)
                                w2.Right = CType(dr2.Item("Right"), Int32)
                                w2.Bottom = CType(dr2.Item("Bottom"), Int32)

                                Dim w2org As RECT
                                w2org.Left = CInt(IIf(Convert.IsDBNull(dr2.Item("Left2")), dr2.Item("Left"), dr2.Item("Left2")))
                                w2org.Top = CInt(IIf(Convert.IsDBNull(dr2.Item("Top2")), dr2.Item("Top"), dr2.Item("Top2")))
                                w2org.Right = CInt(IIf(Convert.IsDBNull(dr2.Item("Right2")), dr2.Item("Right"), dr2.Item("Right2")))
                                w2org.Bottom = CInt(IIf(Convert.IsDBNull(dr2.Item("Bottom2")), dr2.Item("Bottom"), dr2.Item("Bottom2")))

                                ' Both branches set Right to the child's right plus the original
                                ' margin, and both only ever enlarge it. After all children, Right
                                ' fits the child needing the most room. Example: ancestor original
                                ' right 500, child original right 480 (margin 20). If the child
                                ' now ends at 530 while the ancestor ends at 500, Right becomes
                                ' 550. With a child at 490, a current margin of 10 is widened back
                                ' to 20.
                                If w1org.Right > w2org.Right AndAlso w1.Right < w2.Right Then
                                    w1.Right = w2.Right + (w1org.Right - w2org.Right)
                                    moveFlag = True
                                ElseIf (w1org.Right - w2org.Right) > (w1.Right - w2.Right) Then
                                    w1.Right += -(w1.Right - w2.Right) + (w1org.Right - w2org.Right)
                                    moveFlag = True
                                End If
                                ' Bottom follows the same rule with the original bottom margin.
                                If w1org.Bottom > w2org.Bottom AndAlso w1.Bottom < w2.Bottom Then
                                    w1.Bottom = w2.Bottom + (w1org.Bottom - w2org.Bottom)
                                    moveFlag = True
                                ElseIf (w1org.Bottom - w2org.Bottom) > (w1.Bottom - w2.Bottom) Then
                                    w1.Bottom += -(w1.Bottom - w2.Bottom) + (w1org.Bottom - w2org.Bottom)
                                    moveFlag = True
                                End If
                            Next

                            ' Each ancestor is moved once, after all of its children have been
                            ' checked, and its first-seen rectangle is kept.
                            If moveFlag = True Then
                                SetWindowPosX2(phWnd, ndr, w1.Left, w1.Top, _
                                         w1.Right - w1.Left, w1.Bottom - w1.Top)

                                ndr.Item("Left") = w1.Left
                                ndr.Item("Top") = w1.Top
                                ndr.Item("Right") = w1.Right
                                ndr.Item("Bottom") = w1.Bottom
                                ndr.Item("Left2") = w1org.Left
                                ndr.Item("Top2") = w1org.Top
                                ndr.Item("Right2") = w1org.Right
                                ndr.Item("Bottom2") = w1org.Bottom
                            End If
                            phWnd = New IntPtr(CInt(IIf(Convert.IsDBNull(ndr.Item("ParentHwnd")), 0,
                                                  ndr.Item("ParentHwnd"))))

                        Next
                    End While
                End If
                ''次のstretch設定値を取得
            Next

            '' ダミーチェーンウィンドウはダミーフラグを消して位置を元に戻す
            For Each dr As DataRow In Me.Item.Select(
                    "StretchDummyChain ='ON' AND Left2 IS NULL", "Row DESC")

                Dim hWnd As New IntPtr(CType(dr.Item("CurrentHwnd"), Int32))

                Dim w As Integer
                Dim h As Integer
                Dim left As Integer
                Dim top As Integer
                left = CType(dr.Item("Left"), Integer)
                top = CType(dr.Item("Top"), Integer)

                w = CType(dr.Item("Right"), Integer) - left
                h = CType(dr.Item("Bottom"), Integer) - top

                ' Left2 IS NULL selects dummy rows that the stretch pass above never recorded.
                ' Their stored Left..Bottom are pushed to the window unchanged before the flag is
                ' turned off.
                SetWindowPosX2(hWnd, dr, left, top, w, h)

                dr.Item("StretchDummyChain") = "OFF"

            Next

            '' Left2がNOT NULLでLeftとLeft2が等しい場合には	Stretch = "None"
            For Each dr As DataRow In Me.Item.Select(
                    "Left2 IS NOT NULL", "Row DESC")
                Dim r1 As RECT
                r1.Left = CType(dr.Item("Left"), Int32)
                r1.Top = CType(dr.Item("Top"), Int32)
                r1.Right = CType(dr.Item("Right"), Int32)
                r1.Bottom = CType(dr.Item("Bottom"), Int32)

                ' r1 is the current rectangle and r2 the saved original. Only rows that have a
                ' saved original take part in this classification.
                Dim r2 As RECT
                r2.Left = CType(dr.Item("Left2"), Int32)
                r2.Top = CType(dr.Item("Top2"), Int32)
                r2.Right = CType(dr.Item("Right2"), Int32)
                r2.Bottom = CType(dr.Item("Bottom2"), Int32)
                'Left2がNOT NULLでLeftとLeft2が等しい場合には	Stretch = "None"
                If r1.Equals(r2) Then
                    ' A window that ended where it started goes back to the unstretched state. Its
                    ' StretchType and saved original are cleared, so a later pass records a fresh
                    ' original.
                    dr.Item("Stretch") = "None"
                    dr.Item("StretchType") = DBNull.Value
                    dr.Item("Left2") = DBNull.Value
                    dr.Item("Top2") = DBNull.Value
                    dr.Item("Right2") = DBNull.Value
                    dr.Item("Bottom2") = DBNull.Value

                ElseIf dr.Item("Stretch").ToString.Substring(0, 2) = "EX" Then
                    ' EX targets keep their Stretch value. +Move(Chain) is added when the top-left
                    ' corner also differs from the original.
                    If (r1.Left <> r2.Left OrElse
                           r1.Top <> r2.Top) Then
                        dr.Item("StretchType") = String.Format("Stretch(Target:{0})+Move(Chain)", dr.Item("Stretch"))
                    Else
                        dr.Item("StretchType") = String.Format("Stretch(Target:{0})", dr.Item("Stretch"))
                    End If
                Else

                    ' Any other changed row becomes Chain, and StretchType tells how it changed.
                    ' The same corner means only the size changed, the same size means it only
                    ' moved, and otherwise both. The Substring(0, 2) test above needs Stretch to
                    ' be at least two characters long.
                    If r1.Left = r2.Left AndAlso
                           r1.Top = r2.Top Then
                        dr.Item("Stretch") = "Chain"
                        dr.Item("StretchType") = "Stretch(Chain)"
                    Else
                        If r1.Right - r1.Left = r2.Right - r2.Left AndAlso
                           r1.Bottom - r1.Top = r2.Bottom - r2.Top Then
                            dr.Item("Stretch") = "Chain"
                            dr.Item("StretchType") = "Move(Chain)"
                        Else
                            dr.Item("Stretch") = "Chain"
                            dr.Item("StretchType") = "Stretch(Chain)+Move(Chain)"
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            ' Rethrows the exception unchanged; the Finally block still writes the end log entry.
            Throw
        Finally
            WriteDebugLog("StretchControl-End")
        End Try

    End Sub

    ''' <summary>
    ''' Recursively shifts every descendant of pHwnd by incX and incY without resizing, moving each
    ''' window before its own children. Each moved row keeps its first-seen rectangle in
    ''' Left2..Bottom2. The recursion follows ParentHwnd links, so those links must form a tree for
    ''' it to end.
    ''' </summary>
    Private Sub ChainChildMove(ByVal pHwnd As IntPtr, ByVal incX As Integer, ByVal incY As Integer)

        For Each dr As DataRow In Me.Item.Select(String.Format("ParentHwnd={0}", pHwnd), String.Empty)
            Dim chWnd As New IntPtr(CType(dr.Item("CurrentHwnd"), Int32))

            Dim cur_shape As RECT
            cur_shape.Left = CType(dr.Item("Left"), Int32)
            cur_shape.Top = CType(dr.Item("Top"), Int32)
            cur_shape.Right = CType(dr.Item("Right"), Int32)
            cur_shape.Bottom = CType(dr.Item("Bottom"), Int32)

            Dim org_shape As RECT
            org_shape.Left = CInt(IIf(Convert.IsDBNull(dr.Item("Left2")), dr.Item("Left"), dr.Item("Left2")))
            org_shape.Top = CInt(IIf(Convert.IsDBNull(dr.Item("Top2")), dr.Item("Top"), dr.Item("Top2")))
            org_shape.Right = CInt(IIf(Convert.IsDBNull(dr.Item("Right2")), dr.Item("Right"), dr.Item("Right2")))
            org_shape.Bottom = CInt(IIf(Convert.IsDBNull(dr.Item("Bottom2")), dr.Item("Bottom"), dr.Item("Bottom2")))

            '移動量だけ動かす
            cur_shape.Left += incX
            ' An increment of 0 leaves that axis alone. Example: incX 0 and incY 40 move a child
            ' with top 110 and bottom 130 to 150 and 170.
            cur_shape.Top += incY
            cur_shape.Right += incX
            cur_shape.Bottom += incY

            SetWindowPosX2(chWnd, dr, cur_shape.Left, cur_shape.Top,
             cur_shape.Right - cur_shape.Left, cur_shape.Bottom - cur_shape.Top)

            dr.Item("Left") = cur_shape.Left
            dr.Item("Top") = cur_shape.Top
            dr.Item("Right") = cur_shape.Right
            dr.Item("Bottom") = cur_shape.Bottom
            ' The original is written back, either unchanged or first recorded from the current
            ' rectangle, so the final classification in StretchControl sees this row as moved.
            dr.Item("Left2") = org_shape.Left
            dr.Item("Top2") = org_shape.Top
            dr.Item("Right2") = org_shape.Right
            dr.Item("Bottom2") = org_shape.Bottom

            'ウィンドウを同様に動かす
            ChainChildMove(chWnd, incX, incY)

        Next

    End Sub

End Class
