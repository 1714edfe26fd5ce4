Option Explicit On

''' <summary>
''' Shared helpers for paths, command lines, hotkeys, byte data and form bounds; several depend
''' on g_AppDataPath from mdlCommModule.
''' </summary>
Module mdlCommFunctions

    ''' <summary>
    ''' 環境変数や".\"、"..\"を含むパスよりフルパスを取得する
    ''' </summary>
    ''' <param name="iPath">処理対象のパス</param>
    ''' <returns>取得した絶対パス</returns>
    ''' <remarks></remarks>
    Public Function GetTruePath(ByVal iPath As String) As String

        Dim oPath() As String
        Dim rtnPath As String = String.Empty

        'カレントディレクトリの場合は、データ格納パスを基にする
        If iPath.StartsWith(".\") = True OrElse iPath.StartsWith("..\") = True Then
            ' Relative paths are resolved against the data folder in g_AppDataPath, not the
            ' process current directory.
            oPath = IO.Path.Combine(g_AppDataPath, iPath).Split("\"c)
        Else
            oPath = iPath.Split("\"c)
        End If

        '"..\"が含まれている場合は、その手前のパスを削除する
        For i As Integer = 0 To oPath.Length - 1
            ' A ".." segment blanks itself and the nearest segment before it that is not yet
            ' blank. For example, "C:\A\B\..\C" becomes "C:", "A", "", "", "C".
            If oPath(i).Equals("..") Then
                Dim j As Integer = i - 1
                Do While j > 0 AndAlso oPath(j).Length = 0
                    j -= 1
                Loop
                oPath(j) = String.Empty
                oPath(i) = String.Empty
            End If
            If oPath(i).Equals(".") Then
                oPath(i) = String.Empty
            End If
        Next

        '"\日本語名\..\"を単純に削除すると"\日本語件"が途中で切れてしまうため、
        '以下のようにパスを結合する
        For Each PathD As String In oPath
            ' Blank segments are skipped, which also removes the empty pieces left by doubled or
            ' trailing backslashes.
            If PathD.Length > 0 Then
                rtnPath = IO.Path.Combine(rtnPath, PathD)
            End If
        Next

        '上記手順でドライブ名から"\"が抜けるので、それを復活させる
        rtnPath = rtnPath.Replace(":", ":\")
        ' A share path's leading "\\" was split into blank segments, so it is put back here.
        If iPath.StartsWith("\\") Then rtnPath = "\\" & rtnPath

        Return rtnPath

    End Function

    ''' <summary>
    ''' コマンドラインよりEXEのパスを取得する
    ''' </summary>
    ''' <param name="Path">コマンドライン文字列</param>
    ''' <param name="ExePath">抽出したEXEパス</param>
    ''' <param name="Arg">起動時パラメータ</param>
    ''' <remarks></remarks>
    Public Sub DivCommandLine(ByVal Path As String, ByRef ExePath As String, ByRef Arg As String)

        '配列を作成
        Dim cmdlist() As String
        Dim cmdw As String
        Dim iQuotation As Boolean = False

        ' Trimming first keeps the Substring offsets below consistent with the text the tokens
        ' came from.
        Path = Path.Trim
        If Path.Length = 0 Then
            '何もない場合
            ExePath = String.Empty
            Arg = String.Empty
            Return
        End If

        ' mailto links are returned whole because their text is not a file path followed by
        ' arguments.
        If Path.Length >= 7 _
            AndAlso Path.ToLower.Substring(0, 7) = "mailto:" Then
            'mailto形式はパラメータなし
            ExePath = Path
            Arg = String.Empty
            Return
        End If

        '一度、引数とパスの区切りをスペースから"\t"に変換する
        cmdw = String.Empty
        For Each cmdc As Char In Path

            ' Spaces inside double quotes are kept, and only unquoted spaces become tabs, so a
            ' quoted path with spaces stays one token.
            If cmdc.Equals(Chr(34)) = True Then
                'ダブルクォーテーションの場合
                iQuotation = Not iQuotation
                cmdw = cmdw & cmdc

            ElseIf iQuotation = False AndAlso cmdc.Equals(" "c) = True Then
                'コマンドライン区切りの場合
                cmdw = cmdw & vbTab

            Else
                '上記以外は分離確定
                cmdw = cmdw & cmdc

            End If

        Next
        cmdlist = cmdw.Split(ControlChars.Tab)

        '第1項目は起動するファイル
        ExePath = cmdlist(0)

        '第2項目以降は起動パラメータ
        If cmdlist.Length = 1 Then
            Arg = String.Empty
        Else
            ' Arg is cut from the trimmed original rather than rebuilt from tokens, so spacing and
            ' quotes in the arguments stay as typed. For example, """C:\Program Files\a.exe"" -x
            ' 1" gives Arg "-x  1".
            Arg = Path.Substring(ExePath.Length + 1, Path.Length - ExePath.Length - 1)
        End If

        ' Quotes are stripped only after Arg is taken, because the offset above depends on the
        ' quoted length of ExePath.
        If ExePath.StartsWith(Chr(34)) = True AndAlso _
            ExePath.EndsWith(Chr(34)) = True Then
            ExePath = ExePath.Substring(1, ExePath.Length - 2)
        End If

    End Sub

    ''' <summary>
    ''' Opens a folder or URL with the desktop's own handler. Mono on Linux does not hand such a
    ''' target to xdg-open itself (it throws Win32Exception), so xdg-open is then started by name.
    ''' </summary>
    Public Sub ShellOpen(ByVal Target As String)
        Try
            Process.Start(Target)
        Catch ex As System.ComponentModel.Win32Exception When Environment.OSVersion.Platform = PlatformID.Unix
            Process.Start("xdg-open", Chr(34) & Target & Chr(34))
        End Try
    End Sub

    ''' <summary>
    ''' Restores a form's state and restore bounds saved under "{name}.WindowState", "{name}.Left",
    ''' "{name}.Top", "{name}.Width" and "{name}.Height" in the Startup row.
    ''' </summary>
    Public Sub RestoreFormBounds(ByVal frm As Form, ByVal name As String)

        ' WindowState is applied before the bounds, so each branch below knows whether the saved
        ' rectangle is the live position or only the restore position.
        frm.WindowState = g_config.Tables("Startup").Rows(0)(name & ".WindowState")
        Dim rect As Rectangle = g_window.GetNormalPos(frm.Handle)
        rect.X = g_config.Tables("Startup").Rows(0)(name & ".Left")
        rect.Y = g_config.Tables("Startup").Rows(0)(name & ".Top")
        rect.Width = g_config.Tables("Startup").Rows(0)(name & ".Width")
        rect.Height = g_config.Tables("Startup").Rows(0)(name & ".Height")
        Select Case frm.WindowState
            Case FormWindowState.Normal
                g_window.SetNormalPos(frm.Handle, rect)
                '通常状態でタイトルバーが画面外だった場合、強制的に移動
                If frm.Left < Screen.GetWorkingArea(frm).Left Then
                    frm.Left = Screen.GetWorkingArea(frm).Left
                End If
                If frm.Top < Screen.GetWorkingArea(frm).Top Then
                    frm.Top = Screen.GetWorkingArea(frm).Top
                End If
            Case Else
                ' When maximized or minimized, Left and Top give the current position, not the
                ' restore position. The saved rectangle is clamped instead, before it becomes the
                ' restore bounds.
                If rect.X < Screen.GetWorkingArea(frm).Left Then
                    rect.X = Screen.GetWorkingArea(frm).Left
                End If
                If rect.Y < Screen.GetWorkingArea(frm).Top Then
                    rect.Y = Screen.GetWorkingArea(frm).Top
                End If
                g_window.SetNormalPos(frm.Handle, rect)
        End Select

    End Sub

    ''' <summary>
    ''' Saves the restore bounds rather than the current bounds, so a maximized form keeps its
    ''' normal size. RestoreFormBounds reads these values back.
    ''' </summary>
    Public Sub SaveFormBounds(ByVal frm As Form, ByVal name As String)
        Dim rect As Rectangle = g_window.GetNormalPos(frm.Handle)
        g_config.Tables("Startup").Rows(0)(name & ".WindowState") = CShort(frm.WindowState)
        g_config.Tables("Startup").Rows(0)(name & ".Left") = rect.X
        g_config.Tables("Startup").Rows(0)(name & ".Top") = rect.Y
        g_config.Tables("Startup").Rows(0)(name & ".Width") = rect.Width
        g_config.Tables("Startup").Rows(0)(name & ".Height") = rect.Height
    End Sub

    ''' <summary>
    ''' ファイル選択ダイアログの表示
    ''' </summary>
    ''' <param name="sender">処理対象パスの格納オブジェクト</param>
    ''' <remarks></remarks>
    Public Sub OpenFileSelectDialog(ByVal sender As Object, ByVal Description As String)

        Dim oExePath As String = String.Empty
        Dim oArg As String = String.Empty
        ' The existing arguments are kept and appended again after the newly chosen file.
        DivCommandLine(sender.Text, oExePath, oArg)

        'ファイル選択ダイアログのオブジェクト作成
        Dim oPrgDlg As New OpenFileDialog
        Dim oFile As IO.FileInfo = Nothing

        'ファイル選択ダイアログのプロパティ設定
        ' An empty box has no file to start from, and FileInfo would throw on the empty path.
        If oExePath.Length > 0 Then
            oFile = New IO.FileInfo(oExePath)
            oPrgDlg.FileName = oFile.Name
            oPrgDlg.InitialDirectory = oFile.DirectoryName
        End If

        '[ファイルの種類]に表示するフィルタのセット
        oPrgDlg.Filter = "実行ファイル(*.exe)|*.exe|すべてのファイル(*.*)|*.*"

        ' FilterIndex is 1-based, so this selects the executable filter.
        oPrgDlg.FilterIndex = 1

        'ダイアログのタイトルの設定
        oPrgDlg.Title = Description

        'ダイアログ表示時にカレントディレクトリを復元する
        oPrgDlg.RestoreDirectory = True

        '存在しないファイルが指定されたとき警告を表示する
        oPrgDlg.CheckFileExists = True

        '存在しないパスが指定されたとき警告を表示する
        oPrgDlg.CheckPathExists = True

        '設定を反映
        If oPrgDlg.ShowDialog() = DialogResult.OK Then

            ' The chosen path is quoted when it holds a space, so that DivCommandLine keeps it
            ' whole, and is followed by a space and the previous arguments.
            sender.Text = IIf(oPrgDlg.FileName.Contains(" "), Chr(34) & oPrgDlg.FileName & Chr(34), oPrgDlg.FileName) & " " & oArg
            sender.SelectAll()
            sender.Focus()

        End If


        oPrgDlg.Dispose()
        oPrgDlg = Nothing
        oFile = Nothing

    End Sub

    ''' <summary>
    ''' キーコードよりキー文字列を取得する
    ''' </summary>
    ''' <param name="iHotKeyData">キーコード</param>
    ''' <returns>キー文字列</returns>
    ''' <remarks></remarks>
    Public Function GetHotKeyName(ByVal iHotKeyData As Integer, ByVal ModifierKeys As Keys) As String

        'キーコード→文字列
        Dim HotKeyName As String = String.Empty

        'キーコードとして取得する
        Dim oHotKey As System.Windows.Forms.Keys = CType(iHotKeyData, Keys)
        If oHotKey.Equals(Windows.Forms.Keys.None) = True Then
            Return String.Empty
        End If

        '修飾キーがあれば除く
        If (ModifierKeys And Keys.Control) = Keys.Control Then
            HotKeyName = HotKeyName & "Ctrl + "
            oHotKey = oHotKey - Keys.Control
        End If
        If (ModifierKeys And Keys.Shift) = Keys.Shift Then
            HotKeyName = HotKeyName & "Shift + "
            oHotKey = oHotKey - Keys.Shift
        End If
        If (ModifierKeys And Keys.Alt) = Keys.Alt Then
            HotKeyName = HotKeyName & "Alt + "
            oHotKey = oHotKey - Keys.Alt
        End If

        ' When nothing is left, or only a modifier key itself remains, the prefixes are discarded
        ' too, so a hotkey can never be modifiers alone.
        Select Case oHotKey
            Case Is = 0
                HotKeyName = String.Empty
            Case Is = Keys.ControlKey
                HotKeyName = String.Empty
            Case Is = Keys.ShiftKey
                HotKeyName = String.Empty
            Case Is = Keys.Menu
                HotKeyName = String.Empty
            ' Snapshot is written as "PrintScreen" because GetHotKeyData matches that name
            ' explicitly.
            Case Is = Keys.Snapshot
                HotKeyName = HotKeyName & "PrintScreen"
            Case Else
                'すでに不要な修飾キーコードは除外済みのため、
                'キーコードの名前を求める
                HotKeyName = HotKeyName & oHotKey.ToString
        End Select

        Return HotKeyName

    End Function

    ''' <summary>
    ''' キー文字列よりキーコードを取得する
    ''' </summary>
    ''' <param name="HotKeyName">キー文字列</param>
    ''' <returns>キーコード</returns>
    ''' <remarks></remarks>
    Public Function GetHotKeyData(ByVal HotKeyName As String) As Keys

        '文字列→キーコード
        Dim rtnVal As Keys = Keys.None
        If HotKeyName.Length = 0 Then
            Return rtnVal
        End If

        If HotKeyName.IndexOf("Ctrl + ") >= 0 Then
            HotKeyName = HotKeyName.Replace("Ctrl + ", String.Empty)
            rtnVal = rtnVal + Keys.Control
        End If
        If HotKeyName.Length = 0 Then
            Return rtnVal
        End If

        If HotKeyName.IndexOf("Shift + ") >= 0 Then
            HotKeyName = HotKeyName.Replace("Shift + ", String.Empty)
            rtnVal = rtnVal + Keys.Shift
        End If
        If HotKeyName.Length = 0 Then
            Return rtnVal
        End If

        If HotKeyName.IndexOf("Alt + ") >= 0 Then
            HotKeyName = HotKeyName.Replace("Alt + ", String.Empty)
            rtnVal = rtnVal + Keys.Alt
        End If
        If HotKeyName.Length = 0 Then
            Return rtnVal
        End If

        If HotKeyName.IndexOf("PrintScreen") >= 0 Then
            HotKeyName = HotKeyName.Replace("PrintScreen", String.Empty)
            rtnVal = rtnVal + Keys.Snapshot
        End If
        If HotKeyName.Length = 0 Then
            Return rtnVal
        End If

        ' The remaining text must equal a Keys member name exactly, including case. When nothing
        ' matches, only the modifier flags are returned.
        For Each keyItem As Keys In [Enum].GetValues(GetType(Keys))
            If keyItem.ToString.Equals(HotKeyName) = True Then
                HotKeyName = HotKeyName.Replace(keyItem.ToString, String.Empty)
                rtnVal = rtnVal + keyItem
                Exit For
            End If
        Next

        Return rtnVal

    End Function

    ''' <summary>
    ''' バイト配列中のNULLを除去する
    ''' </summary>
    ''' <param name="lp">バイト配列</param>
    ''' <returns>除去後文字列</returns>
    ''' <remarks></remarks>
    Public Function StripNulls(ByRef lp() As Byte) As String

        ' The whole buffer is decoded before the cut.
        Dim rtnText As String = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetString(lp)

        ' InStr is 1-based, so subtracting 1 gives the 0-based position, or -1 when there is no
        ' NUL. For example, bytes 41 42 00 43 give "AB".
        Dim nullPos As Int32 = InStr(rtnText, vbNullChar) - 1

        If nullPos >= 0 Then
            rtnText = Left(rtnText, nullPos)
        End If

        Return rtnText

    End Function

    Public Function MaxInteger(ByVal ParamArray Args() As Integer) As Integer

        ' An empty argument list returns 0 instead of failing.
        If Args.Length < 1 Then
            Return 0
        End If
        Dim rtnInt As Integer = -999999999
        For Each iArg As Integer In Args
            If rtnInt < iArg Then
                rtnInt = iArg
            End If
        Next
        Return rtnInt

    End Function

    Public Function MinInteger(ByVal ParamArray Args() As Integer) As Integer

        ' An empty argument list returns 0 instead of failing.
        If Args.Length < 1 Then
            Return 0
        End If
        Dim rtnInt As Integer = 999999999
        For Each iArg As Integer In Args
            If rtnInt > iArg Then
                rtnInt = iArg
            End If
        Next
        Return rtnInt

    End Function

    Public Function SequenceEqual(ByRef b1() As Byte, ByRef b2() As Byte) As Boolean

        ' Arrays of different lengths are never equal. Otherwise the comparison stops at the first
        ' differing byte.
        If b1.Length <> b2.Length Then
            Return False
        End If
        For i As Integer = 0 To b1.Length - 1
            If b1(i).Equals(b2(i)) = False Then
                Return False
            End If
        Next
        Return True

    End Function

End Module
