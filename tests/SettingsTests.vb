''' <summary>
''' The encrypted settings file, InitConfig's columns and the old settings converter.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub SettingsWrittenOnQuitAreReadBackByTheNextStart()
        Start()
        g_config.Tables("Startup").Rows(0)("frmMainWindow.Left") = 123
        ' CommEnd writes the settings and clears g_config, which the next line checks, so the next
        ' CommStart must read the file.
        CommEnd(0)
        Assert.Null(g_config)
        Assert.True(CommStart())
        ' The value read back stays an Integer and is not turned into a string.
        Assert.IsType(Of Integer)(g_config.Tables("Startup").Rows(0)("frmMainWindow.Left"))
        Assert.Equal(123, g_config.Tables("Startup").Rows(0)("frmMainWindow.Left"))
        Assert.Equal(g_VersionInfo.FileMajorPart, g_config.Tables("Startup").Rows(0)("Version.Major"))
    End Sub

    <Fact>
    Public Sub InitColKeepsValuesAndFillsANewColumnOnEveryRow()
        Start()
        Dim t As DataTable = g_config.Tables("Favorite")
        ' A blank row, so the new column has a row it must fill besides any rows already there; it
        ' is the last row and is removed at the end.
        t.Rows.Add(t.NewRow)
        t.Rows(0)("PTN0_TITLE") = "Kept"
        ' An existing column keeps its values; the default is not written over them.
        InitCol("Favorite", "PTN0_TITLE", GetType(String), "Default")
        InitCol("Favorite", "TEST_NEW", GetType(Integer), 7)
        Assert.Equal("Kept", t.Rows(0)("PTN0_TITLE"))
        Assert.All(t.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(7, r("TEST_NEW")))
        ' Column and row are removed so the shared g_config is as it was for later tests.
        t.Columns.Remove("TEST_NEW")
        t.Rows.RemoveAt(t.Rows.Count - 1)
    End Sub

    <Theory>
    <InlineData("<actCapture.Config><Startup><FavoriteId>Old</FavoriteId></Startup><Favorite><FavoriteId>Old</FavoriteId></Favorite></actCapture.Config>", True)>
    <InlineData("not settings", False)>
    Public Sub AnUnreadableSettingsFileGoesThroughTheConverter(ByVal content As String, ByVal converted As Boolean)
        Start()
        ' The settings are written and unloaded, so the file on disk is current before it is
        ' overwritten.
        CommEnd(0)
        Dim config As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "actCapture", "actCapture.Config")
        Dim saved() As Byte = File.ReadAllBytes(config)
        File.WriteAllText(config, content)
        ' Armed before CommStart so the timer answers the message box shown while the file is read
        ' or converted.
        AnswerMessageBox(DialogResult.OK)
        Try
            Assert.Equal(converted, CommStart())
            If converted Then
                Assert.Equal("Old", g_config.Tables("Startup").Rows(0)("FavoriteId"))
                ' The converted settings are written back; the file no longer starts with "<" as
                ' plain XML does.
                Assert.NotEqual(AscW("<"c), CInt(File.ReadAllBytes(config)(0)))
                CommEnd(0)
            End If
        Finally
            ' Restoring the bytes and starting again leaves g_config loaded for later tests,
            ' whichever case ran.
            File.WriteAllBytes(config, saved)
            Assert.True(CommStart())
        End Try
    End Sub

End Class
