Imports System.Reflection

''' <summary>
''' The favorites editor (menu お気に入りの編集): what it loads when it opens and what it saves.
''' </summary>
Public Class FavoriteTests

    Private Shared Sub InEditor(ByVal work As Action(Of frmFavorite))
        ' The editor is opened by clicking the menu item; InDialog runs the work while it is
        ' shown, and btnClose closes it afterwards so the dialog does not stay open.
        InDialog(Of frmFavorite)(AddressOf g_frmMainWindow.mniFavorite.PerformClick,
                                 Sub(f)
                                     work(f)
                                     f.btnClose.PerformClick()
                                 End Sub)
    End Sub

    <Fact>
    Public Sub OpeningTheEditorLoadsTheCurrentFavorite()
        Start()
        Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
        fav("PTN1_TITLE") = "BBB"
        fav("PTN1_UNIT_HEIGHT_EX1") = 37
        ' The Startup FavoriteId is pointed at this row, so it is the favorite the editor should
        ' open on.
        g_config.Tables("Startup").Rows(0)("FavoriteId") = fav("FavoriteId")
        ' A new editor, as after a start, whose selection stays on the first favorite.
        g_frmFavorite.Dispose()
        g_frmFavorite = New frmFavorite
        InEditor(Sub(f)
                     Assert.Equal(fav("FavoriteId"), f.txtName.Text)
                     Assert.Equal("BBB", f.txtTitlePTN1.Text)
                     ' m_UnitHeightEx1 is a private field, read through reflection; slot 1 belongs
                     ' to PTN1, set to 37 above.
                     Dim unitHeight() As Integer = GetType(frmFavorite).GetField("m_UnitHeightEx1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                     Assert.Equal(37, unitHeight(1))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ABoldTitleSavedByTheEditorIsBoldAfterARestart()
        Start()
        ' The editor opens on the first favorite, which is the one copied and saved under the new
        ' name below.
        g_config.Tables("Startup").Rows(0)("FavoriteId") = g_config.Tables("Favorite").Rows(0)("FavoriteId")
        InEditor(Sub(f)
                     ' btnEdit is clicked before the fields are changed, and btnSave afterwards
                     ' saves a favorite named "Bold".
                     f.btnEdit.PerformClick()
                     f.txtName.Text = "Bold"
                     f.txtTitlePTN0.Text = "AAA"
                     f.txtTitlePTN0.Font = New Font(f.txtTitlePTN0.Font, FontStyle.Bold)
                     f.btnSave.PerformClick()
                 End Sub)
        ' After the save, the bar's first label already shows the bold font.
        Assert.True(g_frmMainWindow.lblPTN0.Font.Bold)
        ' CommEnd and then CommStart end the program's session and load the settings again, so the
        ' checks below read what was saved, not what was left in memory.
        CommEnd(0)
        Assert.True(CommStart())
        Dim fav As DataRow = g_config.Tables("Favorite").Select("FavoriteId = 'Bold'")(0)
        Assert.Equal("AAA", fav("PTN0_TITLE"))
        ' GetFont builds the font of button 0 from the favorite row, and after the reload it must
        ' still be bold.
        Assert.Equal(FontStyle.Bold, g_window.GetFont(fav, 0).Style)
    End Sub

    <Fact>
    Public Sub TheFavoriteShownIsTheOneSavedAndDeletedWhenTheTableIsInAnotherOrder()
        KeepSettings(Sub()
                         Dim t As DataTable = g_config.Tables("Favorite")
                         ' Added in the reverse of their SORT_NO order, so the selector lists Early first.
                         For Each name As String In {"Late", "Early"}
                             Dim r As DataRow = t.NewRow
                             ' Each new row starts as a copy of the first favorite and only its
                             ' name, sort number and first title are changed.
                             r.ItemArray = t.Rows(0).ItemArray
                             r("FavoriteId") = name
                             r("SORT_NO") = If(name = "Late", 99, 98)
                             r("PTN0_TITLE") = name
                             t.Rows.Add(r)
                         Next
                         InEditor(Sub(f)
                                      ' The favorite is chosen by its text, not its position, so
                                      ' the editor has to find Late even though the table and the
                                      ' list hold the favorites in different orders.
                                      f.cboFavorite.Text = "Late"
                                      f.btnEdit.PerformClick()
                                      f.txtTitlePTN0.Text = "Edited"
                                      f.btnSave.PerformClick()
                                      ' The edit must go to Late only; Early keeps its own title.
                                      Assert.Equal("Edited", t.Select("FavoriteId = 'Late'")(0)("PTN0_TITLE"))
                                      Assert.Equal("Early", t.Select("FavoriteId = 'Early'")(0)("PTN0_TITLE"))
                                      ' The answer is set up before btnDel is clicked, so the
                                      ' confirmation box is answered with OK and the delete goes
                                      ' ahead.
                                      AnswerMessageBox(DialogResult.OK)
                                      f.btnDel.PerformClick()
                                      ' Only Late is gone after the delete; Early is still there
                                      ' once.
                                      Assert.Empty(t.Select("FavoriteId = 'Late'"))
                                      Assert.Single(t.Select("FavoriteId = 'Early'"))
                                      ' Mono leaves the answered box owned by the editor; it is let go of while the
                                      ' editor's fonts still live, not by a finalizer when the run ends.
                                      For Each box As Form In f.OwnedForms
                                          box.Dispose()
                                      Next
                                  End Sub)
                     End Sub)
    End Sub

End Class
