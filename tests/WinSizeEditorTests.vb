Imports System.Reflection

''' <summary>
''' The window size editor: applying a rectangle and hiding its markers around a capture.
''' </summary>
Public Class WinSizeEditorTests

    ''' <summary>
    ''' The editor keeps its markers in a private field, read here by reflection.
    ''' </summary>
    Private Shared Function Markers(ByVal ed As frmWinSizeEditor) As frmControlPosition()
        Return GetType(frmWinSizeEditor).GetField("m_ControlPosition", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ed)
    End Function

    ''' <summary>
    ''' ActivateBefore runs the loading step, and DoEvents lets the selection handler act on the row
    ''' chosen for p; First throws if p's window is not listed.
    ''' </summary>
    Private Shared Function OpenOn(ByVal p As Process) As frmWinSizeEditor
        Dim ed As New frmWinSizeEditor
        ed.Show()
        ed.ActivateBefore()
        ed.lvWindow.Items.Cast(Of ListViewItem).First(Function(i) CInt(CType(i.Tag, DataRow)("ProcessId")) = p.Id).Selected = True
        Application.DoEvents()
        Return ed
    End Function

    <Fact>
    Public Sub ApplyingARectangleMovesTheChosenWindowThere()
        Using p As Process = StartWindow("xlogo", "-geometry 200x150+300+200", "XLogo")
            Dim ed As frmWinSizeEditor = OpenOn(p)
            Try
                ' Left 100, top 120, width 300, height 200, so the right edge is 400 and the
                ' bottom is 320.
                ed.txtLeft.Text = "100" : ed.txtTop.Text = "120" : ed.txtWidth.Text = "300" : ed.txtHeight.Text = "200"
                ed.btnApply.PerformClick()
                Dim r As New mdlWindowAPIs.RECT
                ' The window's rectangle is read back through the handle held by the selected row.
                GetWindowRectX(New IntPtr(CInt(CType(ed.lvWindow.SelectedItems(0).Tag, DataRow)("CurrentHwnd"))), r)
                ' FromLTRB(100, 120, 400, 320) gives Rectangle(100, 120, 300, 200).
                Assert.Equal(New Rectangle(100, 120, 300, 200), Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom))
                ' Marker 0 sits at the new top-left corner.
                Assert.Equal(New Point(100, 120), Markers(ed)(0).Location)
                ' Marker 3 reaches the right edge: its Left plus its Panel2 width is 100 + 300 =
                ' 400.
                Assert.Equal(400, Markers(ed)(3).Left + Markers(ed)(3).Panel2.Width)
            Finally
                ' The editor is closed before the xlogo is killed, and both happen even when an
                ' assertion fails.
                ed.Close()
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ChangeControlPositionHidesAndShowsTheMarkers()
        Using p As Process = StartWindow("xlogo", "-geometry 120x90+500+300", "XLogo")
            Dim ed As frmWinSizeEditor = OpenOn(p)
            Try
                Assert.All(Markers(ed), Sub(m) Assert.True(m.Visible))
                ' True hides every marker, and False shows them again.
                ed.ChangeControlPosition(True)
                Assert.All(Markers(ed), Sub(m) Assert.False(m.Visible))
                ed.ChangeControlPosition(False)
                Assert.All(Markers(ed), Sub(m) Assert.True(m.Visible))
                ' Shown again at the window's top-left corner, 500,300 from the geometry.
                Assert.Equal(New Point(500, 300), Markers(ed)(0).Location)
            Finally
                ed.Close()
                p.Kill()
            End Try
        End Using
    End Sub

End Class
