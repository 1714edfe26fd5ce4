Imports System.Reflection

''' <summary>
''' The favorites editor (menu お気に入りの編集): what it loads when it opens and what it saves.
''' </summary>
Public Class FavoriteTests

    ''' <summary>
    ''' Opens the editor from the bar's menu and runs work inside its modal loop once it has been
    ''' activated, then closes it with its close button.
    ''' </summary>
    Private Shared Sub InEditor(ByVal work As Action)
        Dim t As New Timer With {.Interval = 200}
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim failure As Exception = Nothing
        AddHandler t.Tick, Sub()
                               If g_frmFavorite.ActiveBefore AndAlso sw.ElapsedMilliseconds < 5000 Then Return
                               t.Stop()
                               Try
                                   Assert.False(g_frmFavorite.ActiveBefore)
                                   work()
                                   failure = Nothing
                               Catch ex As Exception
                                   failure = ex
                               End Try
                               g_frmFavorite.btnClose.PerformClick()
                           End Sub
        t.Start()
        g_frmMainWindow.mniFavorite.PerformClick()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    <Fact>
    Public Sub OpeningTheEditorLoadsTheCurrentFavorite()
        Start()
        Dim fav As DataRow = g_config.Tables("Favorite").Rows(0)
        fav("PTN1_TITLE") = "BBB"
        fav("PTN1_UNIT_HEIGHT_EX1") = 37
        g_config.Tables("Startup").Rows(0)("FavoriteId") = fav("FavoriteId")
        ' A new editor, as after a start, whose selection stays on the first favorite.
        g_frmFavorite.Dispose()
        g_frmFavorite = New frmFavorite
        InEditor(Sub()
                     Assert.Equal(fav("FavoriteId"), g_frmFavorite.txtName.Text)
                     Assert.Equal("BBB", g_frmFavorite.txtTitlePTN1.Text)
                     Dim unitHeight() As Integer = GetType(frmFavorite).GetField("m_UnitHeightEx1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g_frmFavorite)
                     Assert.Equal(37, unitHeight(1))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ABoldTitleSavedByTheEditorIsBoldAfterARestart()
        Start()
        g_config.Tables("Startup").Rows(0)("FavoriteId") = g_config.Tables("Favorite").Rows(0)("FavoriteId")
        InEditor(Sub()
                     g_frmFavorite.btnEdit.PerformClick()
                     g_frmFavorite.txtName.Text = "Bold"
                     g_frmFavorite.txtTitlePTN0.Text = "AAA"
                     g_frmFavorite.txtTitlePTN0.Font = New Font(g_frmFavorite.txtTitlePTN0.Font, FontStyle.Bold)
                     g_frmFavorite.btnSave.PerformClick()
                 End Sub)
        Assert.True(g_frmMainWindow.lblPTN0.Font.Bold)
        CommEnd(0)
        Assert.True(CommStart())
        Dim fav As DataRow = g_config.Tables("Favorite").Select("FavoriteId = 'Bold'")(0)
        Assert.Equal("AAA", fav("PTN0_TITLE"))
        Assert.Equal(FontStyle.Bold, g_window.GetFont(fav, 0).Style)
    End Sub

End Class
