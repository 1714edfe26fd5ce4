''' <summary>
''' The options dialog (frmOption) as opened from the bar's menu.
''' </summary>
Public Class OptionTests

    <Fact>
    Public Sub ADeviceAndAFolderAppliedAreSavedAndCaptureThereAndADuplicateDeviceIsRefused()
        Using p As Process = StartWindow("xlogo", "-geometry 120x100+600+400", "XLogo")
            Try
                ' KeepSettings copies g_config before the body and puts the copy back afterwards,
                ' so the F8 device, the save folder and the filter set here do not carry over into
                ' other tests.
                KeepSettings(Sub()
                                 Dim startup As DataRow = g_config.Tables("Startup").Rows(0)
                                 ' Narrows the startup favorite's first pattern to the xlogo
                                 ' started above, so a BTN0 capture through the active favorite
                                 ' finds that one window.
                                 g_config.Tables("Favorite").Select("FavoriteId = '" & startup("FavoriteId").ToString & "'")(0)("PTN0_FILTER") = "ProcessId = " & p.Id
                                 Dim devices As Integer = g_config.Tables("InputDevice").Rows.Count
                                 Dim dir As String = Path.Combine(Path.GetTempPath, "OptionShots")
                                 Dim listed As Integer
                                 ' InDialog's timer runs inside the dialog's modal loop, so every
                                 ' step below happens while frmOption is open and loaded.
                                 InDialog(Of frmOption)(Sub() g_frmMainWindow.mniOption.PerformClick(),
                                                        Sub(f)
                                                            f.cbxSaveToDir1.Checked = True
                                                            f.txtSaveToDir1.Text = dir
                                                            f.TabControl1.SelectedTab = f.TabPage5
                                                            f.cbxKeys.Text = "F8"
                                                            f.cbxKeyFavorite.SelectedItem = "ActiveFavorite:"
                                                            f.cbxKeyButton.SelectedItem = "BTN0:"
                                                            ' The first Add lists F8; the second Add of the same
                                                            ' key raises a message box, which the timer armed
                                                            ' just before answers with OK, so the list grows by
                                                            ' one and not by two.
                                                            f.btnAddKey.PerformClick()
                                                            AnswerMessageBox(DialogResult.OK)
                                                            f.btnAddKey.PerformClick()
                                                            ' Read before Save, because Save closes the form.
                                                            listed = f.lvKeys.Items.Count
                                                            f.btnSave.PerformClick()
                                                        End Sub)
                                 Assert.Equal(devices + 1, listed)
                                 Assert.Equal(devices + 1, g_config.Tables("InputDevice").Rows.Count)
                                 Assert.Single(g_config.Tables("InputDevice").Select("DeviceName = 'F8'"))
                                 Assert.Equal(dir, startup("SAVE_DIR1_PATH"))
                                 Assert.True(startup("SAVE_DIR1_ENABLED"))

                                 ' New String(3) gives four empty slots, indexes 0 to 3, so the
                                 ' wait below ends only when the capture has filled the Dir1 slot.
                                 g_window.WinCaptureParm.SaveFileName = New String(3) {}
                                 ' Pressed on the X server, so the hotkey the bar rebuilt from the
                                 ' saved settings must fire it.
                                 Key("F8")
                                 Assert.True(PumpUntil(Function() g_window.WinCaptureParm.SaveFileName(1) IsNot Nothing, 5000))
                                 Assert.StartsWith(dir, g_window.WinCaptureParm.SaveFileName(1))
                                 Assert.True(File.Exists(g_window.WinCaptureParm.SaveFileName(1)))
                             End Sub)
            Finally
                ' In Finally, so the xlogo is gone even when an assertion fails.
                p.Kill()
            End Try
        End Using
    End Sub

End Class
