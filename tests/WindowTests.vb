''' <summary>
''' Listing the desktop's windows through the Windows API stand-in, and the filter rules.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub GetWindowsListsAnXlogoWithItsGeometry()
        Using p As Process = StartWindow("xlogo", "-geometry 210x160+310+220", "XLogo")
            Try
                ' Level 1 also lists child windows, which the ParentHwnd check below needs.
                g_window.GetWindowParm.TreeLevel = 1
                g_window.GetWindows()
                ' Exactly one top-level row belongs to this process.
                Dim rows() As DataRow = g_window.Item.Select("ClassName = 'XLogo' AND ProcessId = " & p.Id)
                Assert.Single(rows)
                Dim r As DataRow = rows(0)
                Assert.Equal("xlogo", r("Title"))
                Assert.Equal("/usr/bin/xlogo", r("AppPath"))
                Assert.Equal("Normal", r("WindowState"))
                ' The rectangle is the whole window: xlogo's 1-px border on every side included.
                Assert.Equal(New Rectangle(310, 220, 212, 162), Rectangle.FromLTRB(r("Left"), r("Top"), r("Right"), r("Bottom")))
                ' At least one level-1 row has the xlogo's window as its parent.
                Assert.NotEmpty(g_window.Item.Select("TreeLevel = 1 AND ParentHwnd = " & r("CurrentHwnd").ToString))
                ' The running program's own windows are left out of the list.
                Assert.Empty(g_window.Item.Select("ProcessId = " & Process.GetCurrentProcess.Id))
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SubQueriesAreExpandedIntoTheMainFilter()
        Start()
        ' The title holds a quote, used by the last subquery case.
        Using p As Process = StartWindow("xlogo", "-geometry 90x80+40+600 -title ""it's""", "XLogo")
            Try
                ' Refreshes the list so that the subqueries can find the new window.
                g_window.GetWindows()
                ' Slot 0 is the main filter and slot 1 is {SQ1}; {SQ1}.PROCESSID becomes the value
                ' from the row that slot 1 matches, and the column name comes back in capitals.
                Dim q() As String = {"ProcessId = {SQ1}.PROCESSID", "ProcessId = " & p.Id, "", ""}
                Assert.Equal("PROCESSID = " & p.Id, g_window.MakeSubQueryFilter(0, q, "", "", ""))
                ' SQ1 refers to SQ2 and SQ2 refers back to SQ1, so the expansion reports a loop.
                Assert.Equal("<Loop!>", g_window.MakeSubQueryFilter(0, {"Left = {SQ1}.LEFT", "Left = {SQ2}.LEFT", "Left = {SQ1}.LEFT", ""}, "", "", ""))
                ' A column that the list does not have gives the not-found marker.
                Assert.Equal("<NotFound-Columns!>", g_window.MakeSubQueryFilter(0, {"Left = {SQ1}.NOSUCH", "Left = 0", "", ""}, "", "", ""))
                ' When the subquery matches no row, the IN list becomes (NULL).
                Assert.Equal("CLASSNAME IN (NULL)", g_window.MakeSubQueryFilter(0, {"ClassName IN ({SQ1}.CLASSNAME)", "Left = -12345", "", ""}, "", "", ""))
                ' One subquery used twice is no loop, and a quote in a value is doubled.
                Assert.Equal("PROCESSID = " & p.Id & " AND LEFT = 40", g_window.MakeSubQueryFilter(0, {"ProcessId = {SQ1}.PROCESSID AND Left = {SQ1}.LEFT", "ProcessId = " & p.Id, "", ""}, "", "", "").TrimEnd)
                Assert.Equal("TITLE = 'it''s'", g_window.MakeSubQueryFilter(0, {"Title = {SQ1}.TITLE", "ProcessId = " & p.Id, "", ""}, "", "", "").TrimEnd)
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("Left = MAX(3,12,9)", "Left = 12")>
    <InlineData("Left = min(3, 12)", "Left = 3")>
    <InlineData("Title = MAX('9','10')", "Title = '9'")>
    <InlineData("Title = 'MAX(1,2)'", "Title = 'MAX(1,2)'")>
    Public Sub MaxAndMinAreFolded(ByVal filter As String, ByVal expected As String)
        ' The result keeps the filter's length, padded with trailing blanks: "Left = MAX(3,12,9)"
        ' is 18 characters and "Left = 12" is 9, so TrimEnd is needed before comparing.
        Dim folded As String = New clsWindow().SetReplaceFunction(filter)
        Assert.Equal(expected.TrimEnd, folded.TrimEnd)
        Assert.Equal(filter.Length, folded.Length)
    End Sub

End Class
