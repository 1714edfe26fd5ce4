''' <summary>
''' The bar's menu: switching the favorite, opening a save folder and the online help.
''' </summary>
Public Class MenuTests

    <Fact>
    Public Sub SwitchingTheFavoriteShowsItsTitlesAndKeepsTheChoice()
        KeepSettings(Sub()
                         Dim t As DataTable = g_config.Tables("Favorite")
                         Dim other As DataRow = t.NewRow
                         ' The new favorite copies row 0 and then gets its own name and six
                         ' titles, Other0 to Other5.
                         other.ItemArray = t.Rows(0).ItemArray
                         other("FavoriteId") = "Other"
                         For i As Integer = 0 To 5
                             other("PTN" & i & "_TITLE") = "Other" & i
                         Next
                         t.Rows.Add(other)
                         ' ActivateBefore runs after the row is added and before the change menu
                         ' is searched for the "Other" item.
                         g_frmMainWindow.ActivateBefore()

                         ' The menu is expected to hold exactly one item with the text "Other";
                         ' clicking it switches the favorite.
                         g_frmMainWindow.mniCange.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Other").PerformClick()

                         ' The choice is written to the Startup FavoriteId, and exactly one menu
                         ' item, "Other", carries the check mark.
                         Assert.Equal("Other", g_config.Tables("Startup").Rows(0)("FavoriteId"))
                         With g_frmMainWindow
                             Assert.Equal({"Other0", "Other1", "Other2", "Other3", "Other4", "Other5"}, {.lblPTN0.Text, .lblPTN1.Text, .lblPTN2.Text, .lblPTN3.Text, .lblPTN4.Text, .lblPTN5.Text})
                             Assert.Equal("Other", .mniCange.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Checked).Text)
                         End With
                     End Sub)
    End Sub

    <Fact>
    Public Sub ASaveFolderAndTheHelpPageGoToTheOpenerAndAMissingFolderDoesNot()
        KeepSettings(Sub()
                         ' ACTCAPTURE_OPENED names a log file with one line for each thing passed
                         ' to the opener.
                         Dim log As String = Environment.GetEnvironmentVariable("ACTCAPTURE_OPENED")
                         Dim opened As Func(Of String()) = Function() If(File.Exists(log), File.ReadAllLines(log), New String() {})
                         ' Lines written before this test are counted and skipped, so only this
                         ' test's openings are compared.
                         Dim before As Integer = opened().Length
                         Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "Saved")).FullName
                         Dim missing As String = Path.Combine(Path.GetTempPath, "NoSuchFolder")
                         g_config.Tables("Startup").Rows(0)("SAVE_DIR1_PATH") = folder
                         g_config.Tables("Startup").Rows(0)("SAVE_DIR2_PATH") = missing
                         g_frmMainWindow.ActivateBefore()
                         Dim items As IEnumerable(Of MenuItem) = g_frmMainWindow.mniExplorer.MenuItems.Cast(Of MenuItem)

                         ' The box shown for the missing folder is answered with OK ahead of time,
                         ' so the click does not wait.
                         AnswerMessageBox(DialogResult.OK)
                         items.Single(Function(m) m.Text = missing).PerformClick()
                         items.Single(Function(m) m.Text = folder).PerformClick()
                         g_frmMainWindow.mniOnlineHelp.PerformClick()

                         ' Only the existing folder and the help page should be logged: two new
                         ' lines, not three.
                         Assert.True(PumpUntil(Function() opened().Length >= before + 2, 5000))
                         ' A further half second of pumping lets any late third line be written
                         ' before the compare.
                         PumpUntil(Function() False, 500)
                         ' Both lists are sorted, because the order in which the two openings
                         ' reach the log is not fixed.
                         Assert.Equal({folder, "http://www.help-site.example/softwares/actCapture/index.html"}.OrderBy(Function(s) s), opened().Skip(before).OrderBy(Function(s) s))
                     End Sub)
    End Sub

End Class
