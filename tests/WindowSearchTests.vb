''' <summary>
''' The window search (frmWindowSearch) as opened from the favorites editor for a button.
''' </summary>
Public Class WindowSearchTests

    <Fact>
    Public Sub CheckingAFilterMarksTheMatchingRowAndTestShowsThatWindow()
        ' Two windows of the same class, told apart only by process: a is red at 1000,700, b is
        ' green at 1100,850, both 100x80.
        Using a As Process = StartWindow("xlogo", "-bg red -geometry 100x80+1000+700", "XLogo"),
              b As Process = StartWindow("xlogo", "-bg green -geometry 100x80+1100+850", "XLogo")
            Try
                ' Maps each listed ProcessId to its row's colour; where a process has several
                ' rows, the last one listed wins.
                Dim rows As New Dictionary(Of String, Color)
                Dim shown As Bitmap = Nothing
                Dim search As Action(Of frmWindowSearch) =
                    Sub(ws)
                        ' The filter matches only a's windows.
                        ws.txtFilter.Text = "ProcessId = " & a.Id
                        ws.btnCheck.PerformClick()
                        ' The column is found by its header text, not by a fixed position.
                        Dim pid As Integer = ws.lvWindow.Columns.Cast(Of ColumnHeader).Single(Function(c) c.Text = "ProcessId").Index
                        For Each item As ListViewItem In ws.lvWindow.Items
                            rows(item.SubItems(pid).Text) = item.BackColor
                        Next
                        ' Tested at another level than searched: the list follows the windows tested.
                        ws.nudTreeLevel.Value = 1
                        ws.btnTest.PerformClick()
                        ' After Test the list holds one item for each row of g_window.Item.
                        Assert.Equal(g_window.Item.Rows.Count, ws.lvWindow.Items.Count)
                        ' Copied now, because the second Test below changes what the viewer shows.
                        If g_frmTestViewer.Visible Then shown = New Bitmap(g_frmTestViewer.picResult.Image)
                        ' A filter that matches nothing captures nothing, and there is nothing to show.
                        ws.txtFilter.Text = "ProcessId = -1"
                        ws.btnTest.PerformClick()
                        Assert.False(g_frmTestViewer.Visible)
                        ws.btnClose.PerformClick()
                    End Sub
                KeepSettings(Sub()
                                 InDialog(Of frmFavorite)(Sub() g_frmMainWindow.mniFavorite.PerformClick(),
                                                          Sub(fav)
                                                              ' This InDialog's timer runs inside frmFavorite's
                                                              ' modal loop; Edit must be clicked before the PTN0
                                                              ' window search button.
                                                              InDialog(Of frmWindowSearch)(Sub()
                                                                                               fav.btnEdit.PerformClick()
                                                                                               fav.btnWindowSearchPTN0.PerformClick()
                                                                                           End Sub, search)
                                                              ' Cancel drops the edit, so Close leaves the
                                                              ' favorites unchanged.
                                                              fav.btnCancel.PerformClick()
                                                              fav.btnClose.PerformClick()
                                                          End Sub)
                             End Sub)
                ' A matching row is white, and a row that does not match is grey, 200,200,200.
                Assert.Equal(Color.White.ToArgb, rows(a.Id.ToString).ToArgb)
                Assert.Equal(Color.FromArgb(&HC8, &HC8, &HC8).ToArgb, rows(b.Id.ToString).ToArgb)
                Assert.NotNull(shown)
                ' 100x80 plus the 1-px border on every side gives 102x82.
                Assert.Equal(New Size(102, 82), shown.Size)
                ' A point inside a's red background shows that a was captured and not b.
                Assert.Equal(Color.Red.ToArgb, shown.GetPixel(5, 5).ToArgb)
            Finally
                a.Kill()
                b.Kill()
            End Try
        End Using
    End Sub

End Class
