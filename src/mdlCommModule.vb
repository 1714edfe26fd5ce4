' Holds the program's shared state and runs startup and shutdown around it. The shared state is
' the settings DataSet, the data folder, and the executable's version and write time. CommStart
' chooses the data folder, copies a default settings file if none exists, decrypts the file into
' g_config through DecryptXml, calls InitConfig and attaches both exception handlers. CommEnd
' encrypts g_config back to the same file only for exit code 0, then disposes it and detaches the
' handlers. Both handlers end through CommEnd(1), so settings changed during a failed run are not
' written. EncryptXml and DecryptXml share the key and IV from GenerateKeyFromPassword.
Option Explicit On
Option Strict On

Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32

Module mdlCommModule

#Region ":: Const"

    ''' <summary>
    ''' These two values are the only input to the key and IV derivation. Changing either one means
    ''' existing settings files no longer decrypt correctly, and DecryptXml then goes down its
    ''' failure path.
    ''' </summary>
    Private Const XML_PASSWORD As String = "YOUR_XML_PASSWORD"
    Private Const XML_SALT As String = "YOUR_XML_SALT"

#End Region

    '共通変数
    ''' <summary>
    ''' 設定情報格納用のデータセット
    ''' </summary>
    ''' <remarks></remarks>
    Public g_config As DataSet

    ''' <summary>
    ''' データ格納パス
    ''' </summary>
    ''' <remarks></remarks>
    Public g_AppDataPath As String

    ''' <summary>
    ''' EXEファイルバージョン情報
    ''' </summary>
    ''' <remarks></remarks>
    Public g_VersionInfo As FileVersionInfo

    ''' <summary>
    ''' EXEファイル更新日付
    ''' </summary>
    ''' <remarks></remarks>
    Public g_LastUpd As DateTime

    '以下内部変数

    ''' <summary>
    ''' 設定ファイル保存先フルパス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ConfigName As String

    ''' <summary>
    ''' 処理時間計測用
    ''' </summary>
    ''' <remarks></remarks>
    Private m_debugTime() As DateTime

    ''' <summary>
    ''' 処理時間計測用
    ''' </summary>
    ''' <remarks></remarks>
    Private m_debugTimeNest As Integer = 0

    ''' <summary>
    ''' Appends one entry to a per-day file under Logs in the data folder. The entry holds the time,
    ''' machine, OS, user and working set, plus the exception's source and message.
    ''' </summary>
    Private Sub WriteExceptionLog(ByRef ex As Exception)

        Dim logPath As String = g_AppDataPath & "\Logs"
        Dim logName As String = logPath & String.Format("\Exception_{0}.log", Date.Now.ToString("yyyyMMdd"))
        Dim logFile As Boolean = System.IO.File.Exists(logName)

        If IO.Directory.Exists(logPath) = False Then
            IO.Directory.CreateDirectory(logPath)
        End If

        Dim olog As IO.StreamWriter = Nothing

        ' If the file cannot be opened, for example because another writer holds it, the next name
        ' is tried. The names tried are Exception_{date}.log, then _r1 through _r8. If the ninth
        ' attempt also fails, nothing is written.
        For i As Integer = 1 To 9
            Try
                olog = New IO.StreamWriter(logName, True, System.Text.Encoding.Default)
                Exit For
            Catch ex2 As Exception
                logName = logPath & String.Format("\Exception_{0}_r{1}.log", Date.Now.ToString("yyyyMMdd"), i)
                logFile = System.IO.File.Exists(logName)
                If i = 9 Then
                    Exit Sub
                End If
            End Try
        Next

        ' logFile records whether the file finally opened already existed. The separator line
        ' therefore appears only between entries, never at the top of a new file.
        If logFile = True Then
            olog.WriteLine("--------------------------------------------------------")
        End If
        olog.WriteLine("<<< Write Exception Start. >>>")
        olog.WriteLine(Strings.Space(4) & "[DateTime   ]:{0}", Date.Now.ToString("yyyy/MM/dd HH:mm:ss"))
        olog.WriteLine(Strings.Space(4) & "[MachineName]:{0}", Environment.MachineName)
        olog.WriteLine(Strings.Space(4) & "[OSVersion  ]:{0}", Environment.OSVersion)
        olog.WriteLine(Strings.Space(4) & "[UserName   ]:{0}", Environment.UserName)
        ' WorkingSet is in bytes, so two divisions by 1024 give megabytes. For example, 52428800
        ' bytes is printed as 50.00MB.
        olog.WriteLine(Strings.Space(4) & "[WorkingSet ]:{0:#,##0.00}MB", Environment.WorkingSet / 1024 / 1024)
        olog.WriteLine(Strings.Space(4) & "[Source     ]:{0}", ex.Source)
        olog.WriteLine(Strings.Space(4) & "[Message    ]:{0}", ex.Message)
        olog.WriteLine("<<< Write Exception End. >>>")
        olog.Flush()
        olog.Close()
        olog = Nothing

    End Sub

    ''' <summary>
    ''' トレースログ書き込み
    ''' デバッグログをファイル出力する
    ''' </summary>
    ''' <param name="WriteString">書き込み内容</param>
    ''' <remarks></remarks>
    Public Sub WriteDebugLog(ByVal WriteString As String, ByVal ParamArray Args() As Object)

    End Sub

    ''' <summary>
    ''' トレースログ書き込み
    ''' アプリケーションの操作履歴をトレース出力する
    ''' </summary>
    ''' <param name="WriteString">書き込み内容</param>
    ''' <remarks></remarks>
    Public Sub WriteTraceLog(ByVal WriteString As String, ByVal ParamArray Args() As Object)

        ' Tracing is on only when TRACE_OUTPUT reads "true" in any letter case. g_config must be
        ' loaded, so a call before CommStart or after CommEnd throws.
        If g_config.Tables("Startup").Rows(0).Item("TRACE_OUTPUT").ToString.ToLower.Equals("true") = False Then
            Exit Sub
        End If

        Dim logPath As String = g_AppDataPath & "\Logs"
        Dim logName As String = logPath & String.Format("\Trace_{0}.log", Date.Now.ToString("yyyyMMdd"))
        Dim logFile As Boolean = System.IO.File.Exists(logName)

        If IO.Directory.Exists(logPath) = False Then
            IO.Directory.CreateDirectory(logPath)
        End If

        ' WriteString is a composite format string, so literal braces must be doubled. The writer
        ' is closed even when the format throws, so the log file is not left locked.
        Using olog As New IO.StreamWriter(logName, True, System.Text.Encoding.Default)
            ' Args are applied with String.Format. A WriteString with a brace that is not doubled,
            ' or with an index beyond Args, throws here.
            olog.WriteLine(String.Format(WriteString, Args))
        End Using

    End Sub

    ''' <summary>
    ''' ヘルプ表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenHelp(ByVal FileName As String)

        ' FileName is inserted unescaped as the last segment of the help address. ShellOpen passes
        ' the address to the desktop handler and uses xdg-open on Unix.
        ShellOpen(String.Format("http://www.help-site.example/softwares/{0}/{1}", "actCapture", FileName))

    End Sub

    ''' <summary>
    ''' Returns False when the box's text has a forbidden character; before returning, it selects
    ''' the text, focuses the box and shows a warning. CheckType "Dir" tests invalid path characters
    ''' only. "File" tests those and then invalid file-name characters. Any other CheckType always
    ''' returns True.
    ''' </summary>
    Public Function CheckInvalidText(ByVal sender As TextBox, _
                              ByVal Title As String, _
                              ByVal CheckType As String) As Boolean

        Dim invalidChar As Char()
        Dim fileInvalidChar As Char()

        invalidChar = System.IO.Path.GetInvalidPathChars
        fileInvalidChar = System.IO.Path.GetInvalidFileNameChars

        If CheckType = "Dir" OrElse _
            CheckType = "File" Then

            If sender.Text.IndexOfAny(invalidChar) > -1 Then
                sender.SelectAll()
                sender.Focus()
                MessageBox.Show("使用できない文字が使われています。", Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Return False
            End If
        End If

        If CheckType = "File" Then

            ' The file-name set includes the directory separators and the colon. With "File", any
            ' text that contains a folder part is rejected.
            If sender.Text.IndexOfAny(fileInvalidChar) > -1 Then
                sender.SelectAll()
                sender.Focus()
                MessageBox.Show("使用できない文字が使われています。", Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Derives key material with PBKDF2 over 1000 iterations. RijndaelManaged defaults to a 256-bit
    ''' key and a 128-bit block, so 32 key bytes and then 16 IV bytes are taken from one byte
    ''' stream. Swapping the two GetBytes calls would produce a different key and IV and make saved
    ''' files unreadable.
    ''' </summary>
    Private Function GenerateKeyFromPassword() As RijndaelManaged

        Dim rngkey As New RijndaelManaged

        Dim key As New Rfc2898DeriveBytes(XML_PASSWORD, Text.Encoding.UTF8.GetBytes(XML_SALT))
        key.IterationCount = 1000

        rngkey.Key = key.GetBytes(rngkey.KeySize \ 8)
        rngkey.IV = key.GetBytes(rngkey.BlockSize \ 8)

        Return rngkey

    End Function

    ''' <summary>
    ''' Replaces the settings file with g_config encrypted under the RijndaelManaged defaults, CBC
    ''' mode with PKCS7 padding. m_ConfigName and g_config must both be set, which CommStart does.
    ''' </summary>
    Public Sub EncryptXml()

        Dim rngkey As RijndaelManaged = GenerateKeyFromPassword()

        Dim fs As New FileStream(m_ConfigName, FileMode.Create, FileAccess.Write)

        Dim encryptor As ICryptoTransform = rngkey.CreateEncryptor()
        Dim cs As New CryptoStream(fs, encryptor, CryptoStreamMode.Write)

        Dim ms As New MemoryStream()
        ' Writing the schema keeps table and column types, so DecryptXml restores typed columns
        ' rather than plain strings.
        g_config.WriteXml(ms, XmlWriteMode.WriteSchema)

        ms.Position = 0

        Dim mdata As Byte() = New Byte(1023) {}

        ' The in-memory XML is copied into the encrypting stream in 1 KB chunks until Read returns
        ' 0.
        While True
            Dim size = ms.Read(mdata, 0, mdata.Length)

            If size = 0 Then
                Exit While
            Else
                cs.Write(mdata, 0, size)
            End If
        End While

        ms.Close()

        ' Closing the CryptoStream writes the final padded block. Without it the file ends short
        ' and cannot be decrypted.
        cs.Close()
        encryptor.Dispose()

        fs.Close()

    End Sub

    ''' <summary>
    ''' Loads the encrypted settings file into g_config and returns True on success. On a failed
    ''' read it offers to convert the file instead, and returns False if the user declines or the
    ''' conversion fails.
    ''' </summary>
    Public Function DecryptXml() As Boolean

        'Configファイルをバックアップする
        Dim bakPath As String = g_AppDataPath & "\Backup.Config"
        ' The backup name carries only the day, so the first start of each day copies the settings
        ' file as it was before that run. Later starts on the same day keep that copy.
        Dim bakName As String = bakPath & String.Format("\{0}_{1}.Config", "actCapture", Date.Now.ToString("yyyyMMdd"))
        If IO.File.Exists(bakName) = False Then
            If IO.Directory.Exists(bakPath) = False Then
                IO.Directory.CreateDirectory(bakPath)
            End If
            IO.File.Copy(m_ConfigName, bakName, True)
        End If

        Dim rngkey As RijndaelManaged = GenerateKeyFromPassword()

        Dim fs As New FileStream(m_ConfigName, FileMode.Open, FileAccess.Read)
        '復号用のオブジェクトを作成する
        Dim decryptor As ICryptoTransform = rngkey.CreateDecryptor()
        Dim cs As New CryptoStream(fs, decryptor, CryptoStreamMode.Read)
        Dim ms As New MemoryStream()
        Dim mdata As Byte() = New Byte(1023) {}

        'ファイルから読み込み、復号する
        Dim ilen As Integer
        Try
            While True
                ' Decrypted bytes are gathered in memory until Read returns 0. The last block's
                ' padding is checked during this loop, so a wrong key or an unencrypted file
                ' throws here.
                ilen = cs.Read(mdata, 0, mdata.Length)
                If ilen = 0 Then
                    Exit While
                Else
                    ms.Write(mdata, 0, ilen)
                End If
            End While

            ms.Position = 0
            ' ReadXml merges into the existing DataSet. CommStart hands over a new, empty one.
            g_config.ReadXml(ms)

            ms.Close()
            cs.Close()
            decryptor.Dispose()

            fs.Close()
            Return True

        Catch ex As Exception

            'actCapture Version 2.2.0で大幅にConfigファイルの書式が変わったため、
            'Version 2.1.5以下と互換性がない。
            fs.Close()
            ' Every failure in the read lands here. Cancel returns False, which makes CommStart
            ' return False and stops startup.
            If MessageBox.Show("設定ファイル読み込みでエラーが発生しました。古いバージョンの設定ファイルである可能性があります。設定ファイルのバージョンアップを行いますか？", "actCapture設定ファイル読み込みエラー", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = DialogResult.Cancel Then
                MessageBox.Show("バージョンアップを中断しました。actCaptureを終了します。", "actCapture", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            'バージョンアップ処理は、古い設定ファイルの場合のみ。
            Dim P As Process = Process.Start(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "OldConfigConverter.exe"), String.Format("""{0}"" ""{1}""", m_ConfigName, m_ConfigName & ".out"))
            ' The converter in the startup folder receives the settings path and a ".out" path,
            ' both quoted. On exit code 0, the original file is deleted and the .out file is read
            ' into g_config. It is then encrypted back to the original name through EncryptXml,
            ' and the .out file is removed.
            P.WaitForExit()
            If P.ExitCode = 0 Then
                IO.File.Delete(m_ConfigName)

                'Config読み込み
                g_config.ReadXml(m_ConfigName & ".out")

                '暗号化してConfig保存
                EncryptXml()

                '一時ファイル削除
                IO.File.Delete(m_ConfigName & ".out")

                Return True
            Else
                ' A non-zero exit code leaves the original settings file in place.
                Return False
            End If
        End Try

    End Function

    ''' <summary>
    ''' Adds a missing table or column to g_config, so settings introduced after a file was saved
    ''' still exist. A new table gets one row unless DefValue is DBNull.Value. A new column gets
    ''' DefValue in every existing row. Existing columns keep their stored values. For example,
    ''' ("Startup", "TRACE_OUTPUT", GetType(String), "false") adds the column to a loaded file that
    ''' lacks it and sets row 0 to "false".
    ''' </summary>
    Public Sub InitCol(ByVal TblN As String, _
                      ByVal ColN As String, _
                      ByVal TypeN As Type, _
                      ByVal DefValue As Object)

        '新しいテーブルのときテーブル作成
        If g_config.Tables.IndexOf(TblN) < 0 Then
            g_config.Tables.Add(TblN)
            If DefValue IsNot DBNull.Value Then g_config.Tables(TblN).Rows.Add(g_config.Tables(TblN).NewRow)
        End If
        '新しいカラムのときカラム作成
        If g_config.Tables(TblN).Columns.IndexOf(ColN) < 0 Then
            g_config.Tables(TblN).Columns.Add(ColN, TypeN)
            If DefValue IsNot DBNull.Value Then
                For i As Integer = 0 To g_config.Tables(TblN).Rows.Count - 1
                    g_config.Tables(TblN).Rows(i)(ColN) = DefValue
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' アプリケーション例外ハンドラ
    ''' </summary>
    ''' <param name="sender">イベント内容</param>
    ''' <param name="e">例外内容</param>
    ''' <remarks></remarks>
    Public Sub CurrentDomain_UnhandledException(ByVal sender As Object, _
                                                ByVal e As System.UnhandledExceptionEventArgs)

        ' Shows the message and writes the log. The Finally block always ends the process with
        ' code 1, even if showing or logging throws; the empty Catch stops such an error from
        ' escaping first. CommEnd(1) disposes the settings without saving them.
        Try
            Dim msg As String
            msg = String.Format("{0} Application Error!", "actCapture")

            MessageBox.Show(DirectCast(e.ExceptionObject, Exception).Message, msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            'ログファイル出力
            WriteExceptionLog(DirectCast(e.ExceptionObject, Exception))
        Catch ex As Exception

        Finally
            mdlMainModule.Finalize()
            CommEnd(1)
            System.Environment.Exit(1)
        End Try

    End Sub

    ''' <summary>
    ''' スレッド上のアプリケーション例外ハンドラ
    ''' </summary>
    ''' <param name="sender">イベント内容</param>
    ''' <param name="e">例外内容</param>
    ''' <remarks></remarks>
    Public Sub Application_ThreadException(ByVal sender As Object, _
                                            ByVal e As System.Threading.ThreadExceptionEventArgs)

        ' Follows the same sequence as the AppDomain handler, for exceptions raised on a Windows
        ' Forms thread.
        Try
            Dim msg As String
            msg = String.Format("{0} Application Error!", "actCapture")

            MessageBox.Show(e.Exception.Message, msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            'ログファイル出力
            WriteExceptionLog(e.Exception)
        Catch ex As Exception

        Finally
            mdlMainModule.Finalize()
            CommEnd(1)
            System.Environment.Exit(1)
        End Try

    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <returns>初期処理成否</returns>
    ''' <remarks></remarks>
    Public Function CommStart() As Boolean

        Dim AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\actCapture"
        Dim ProgPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)

        Dim configName As String = "actCapture.Config"
        Dim configOrigName As String = "actCapture.Config.orig"
        Dim EXEName As String = "actCapture.exe"
        Dim configPath As String = String.Empty

        Dim EXEFullName As String = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, EXEName)
        Dim configOrigFullName = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, configOrigName)

        Dim ErrCapt As String = "actCapture Startup Error!"

        'メンバにアセンブリ情報を代入
        g_VersionInfo = FileVersionInfo.GetVersionInfo(EXEFullName)
        ' The version and write time are read from the executable in the startup folder.
        g_LastUpd = IO.File.GetLastWriteTime(EXEFullName)

        ' Whether the startup path contains the Program Files path decides where settings live.
        ' Outside it, settings sit beside the executable, and an existing per-user folder is
        ' treated as a conflict that stops startup.
        If System.Windows.Forms.Application.StartupPath.IndexOf(ProgPath) < 0 Then
            If IO.Directory.Exists(AppDataPath) = True Then
                MessageBox.Show("[AppData]パスが存在しています。" & Environment.NewLine & _
                                "[Program Files]配下以外よりactCaptureを起動する場合は、[AppData]パス(下記パス)を削除する必要があります。" & Environment.NewLine & _
                                 Environment.NewLine & _
                                 "   ・" & AppDataPath, _
                                ErrCapt, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)

                ' Opens the parent folder so the user can delete the per-user folder named in the
                ' message.
                ShellOpen(AppDataPath & "\..\")
                Return False
            End If
            configPath = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, configName)
            If IO.File.Exists(configPath) = False Then
                ' The shipped ".orig" file seeds the settings only when no settings file exists
                ' yet. If neither file exists, startup continues with an empty DataSet.
                If IO.File.Exists(configOrigFullName) = True Then
                    IO.File.Copy(configOrigFullName, configPath)
                End If
            End If
            ' g_AppDataPath is the base for GetTruePath's relative paths, for logs and for
            ' backups, so it must be set before any of them are used.
            g_AppDataPath = System.Windows.Forms.Application.StartupPath
        Else
            '初めての実行の場合
            If IO.Directory.Exists(AppDataPath) = False Then
                IO.Directory.CreateDirectory(AppDataPath)
            End If
            configPath = IO.Path.Combine(AppDataPath, configName)
            If IO.File.Exists(configPath) = False Then
                If IO.File.Exists(configOrigFullName) = True Then
                    IO.File.Copy(configOrigFullName, configPath)
                End If
            End If
            g_AppDataPath = AppDataPath
        End If

        If configPath.Equals(String.Empty) = True Then
            MessageBox.Show("設定ファイルが見つかりません。", ErrCapt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            ' DecryptXml and EncryptXml both use m_ConfigName, so it is set before either runs.
            m_ConfigName = configPath

            g_config = New DataSet

            'Configファイルがなければ作成
            If IO.File.Exists(m_ConfigName) = True Then

                '暗号化ファイルの復号
                If DecryptXml() = False Then
                    Return False
                End If

            Else
                g_config.DataSetName = "actCapture.Config"
            End If

            ' InitConfig runs whether or not a file was loaded.
            InitConfig()

            'Windows Formsアプリケーションのデフォルトの例外ハンドラの設定
            AddHandler Application.ThreadException, AddressOf Application_ThreadException
            'AppDomainのUnhandledExceptionイベントにハンドラを追加
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

            ' The handlers are attached only on success, so a failed start returns without them.
            Return True
        End If

    End Function

    ''' <summary>
    ''' 終了処理
    ''' 処理順は
    ''' 設定ファイル書き込み⇒ハンドラ削除
    ''' </summary>
    ''' <param name="ExitCode">actCapture終了コード</param>
    ''' <remarks></remarks>
    Public Sub CommEnd(ByVal ExitCode As Integer)

        '設定ファイル暗号化書き込み
        'アプリケーション異常終了時は設定書き戻しを行わない
        If ExitCode = 0 Then
            ' g_config is Nothing after this method, so a second call throws, as does any later
            ' settings access.
            EncryptXml()
        End If
        g_config.Dispose()
        g_config = Nothing

        '例外処理削除
        RemoveHandler Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

    End Sub

End Module
