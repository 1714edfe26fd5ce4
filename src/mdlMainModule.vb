' Starts the capture program, refuses to run beside another copy, and owns the global forms,
' hot-key list and settings defaults that other code reaches through public fields. Main takes a
' named mutex and a temp-folder file lock, then GlobalNew creates every form, CommStart must
' return True, InitForm lays the forms out from row 0 of the Startup table in g_config, and
' Application.Run starts a message loop with no main form. InitConfig declares each settings
' column with a default, several taken from the live forms, so it needs GlobalNew to have run; it
' also upgrades settings stamped with a version below 01.02. Finalize clears hot keys, restores
' windows, disposes the forms and releases the mutex. Option Strict Off lets untyped DataRow items
' be assigned straight to Integer and enum properties.
Option Strict Off
Option Explicit On

Module mdlMainModule
    '
    Public Const APP_NAME = "actCapture"
    '
    Public Const CAP_ZAHYO_MODE_NOT = 0
    Public Const CAP_ZAHYO_MODE_SOT = 1
    Public Const CAP_ZAHYO_MODE_ZET = 2

    ''' <summary>
    ''' These form and window globals are created once in GlobalNew and disposed and set to Nothing
    ''' in Finalize, so code that reaches them after Finalize finds Nothing.
    ''' </summary>
    Public g_window As clsWindow
    Public g_frmMainWindow As frmMainWindow
    Public g_frmMessageWindow As frmMessageWindow
    Public g_frmFavorite As frmFavorite
    Public g_frmOption As frmOption
    Public g_frmWindowSearch As frmWindowSearch
    Public g_frmCapZahyo As frmCapZahyo
    Public g_frmTestViewer As frmTestViewer
    Public g_frmWinSizeEditor As frmWinSizeEditor
    ''' <summary>
    ''' Set in GlobalNew from g_window.GetProcessId, given the main window's handle.
    ''' </summary>
    Public g_ApProsessId As Integer

    ''' <summary>
    ''' Rebuilt from scratch by HotKeySet; HotKeyClear removes the entries whose TargetClass is
    ''' "frmMainWindow".
    ''' </summary>
    Public g_HotKeyList As ArrayList


    ''' <summary>
    ''' Held from Main until Finalize releases it; keeping the reference also keeps the mutex object
    ''' alive for the whole run.
    ''' </summary>
    Public g_mutex As System.Threading.Mutex


    ''****************************************
    ''* サマリー : Windowズの開始位置にあります。
    ''*           : Mainメソッドを起動します。
    ''****************************************
    Public Sub Main()

        '二重起動をチェックし、起動済ならアプリケーションを終了する
        g_mutex = New System.Threading.Mutex(False, APP_NAME)
        ' WaitOne with a zero timeout tests the mutex without waiting, and False means another
        ' holder has it. OrElse makes LockInstanceFile run only once the mutex is taken, and
        ' either check failing sends the program down the error path, so both must pass to start.
        If g_mutex.WaitOne(0, False) = False OrElse LockInstanceFile() = False Then
            System.Windows.Forms.MessageBox.Show("多重起動はできません。", String.Format("{0} Application Error!", APP_NAME), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return
        End If

        'VisualStyle を有効に
        System.Windows.Forms.Application.EnableVisualStyles()

        ' Comes after EnableVisualStyles because visual styles only affect controls created after
        ' that call, and GlobalNew creates every form.
        GlobalNew()

        ' CommStart's result gates the rest: on False, Main returns without showing a form and the
        ' process ends. InitForm reads row 0 of the Startup table in g_config, so that table must
        ' hold a row by this point.
        If CommStart() Then
            InitForm()
            ' Application.Run is called without a form, so closing a window does not end the loop;
            ' it ends only on Application.Exit or ExitThread.
            g_frmMainWindow.ActivateBefore()
            '
            Application.Run()
        End If

    End Sub

    ''' <summary>
    ''' Under Mono a named mutex is seen by its own process only. A lock on a file in the temp
    ''' folder, held for the program's lifetime, tells another running copy across processes.
    ''' </summary>
    Private m_InstanceLock As System.IO.FileStream

    ''' <summary>
    ''' Returns True when this process gets the lock on the first byte of the lock file, and False
    ''' when another process holds it.
    ''' </summary>
    Private Function LockInstanceFile() As Boolean
        ' OpenOrCreate makes the file on first run, and FileShare.ReadWrite lets a second copy
        ' open it, so a clash shows up at Lock rather than at open. The stream stays in
        ' m_InstanceLock and is never closed here, so the lock lasts until the process ends.
        m_InstanceLock = New System.IO.FileStream(System.IO.Path.Combine(System.IO.Path.GetTempPath(), APP_NAME & ".lock"), System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite)
        Try
            ' Lock throws IOException when another process already locks byte 0; the Catch turns
            ' that into False.
            m_InstanceLock.Lock(0, 1)
            Return True
        Catch ex As System.IO.IOException
            Return False
        End Try
    End Function

    ''****************************************
    ''* サマリー : グローバルフォームのインスタンス化
    ''****************************************
    Private Sub GlobalNew()

        ' Creates every global form before any of them is laid out; InitForm and InitConfig both
        ' read properties of these instances.
        g_frmMainWindow = New frmMainWindow
        g_frmMessageWindow = New frmMessageWindow
        ' The message window is moved to (1,1) before NewInstance is called on it.
        g_frmMessageWindow.Left = 1
        g_frmMessageWindow.Top = 1
        g_frmMessageWindow.NewInstance()
        g_frmFavorite = New frmFavorite
        g_frmOption = New frmOption
        g_frmWindowSearch = New frmWindowSearch
        g_frmCapZahyo = New frmCapZahyo
        g_frmTestViewer = New frmTestViewer
        ' g_window must exist before the GetProcessId call below, which is why it is created in
        ' this block.
        g_window = New clsWindow
        g_frmWinSizeEditor = New frmWinSizeEditor

        ' Reading Handle forces the main form's native window to be created if it has not been
        ' yet, so a valid handle is passed.
        g_ApProsessId = g_window.GetProcessId(g_frmMainWindow.Handle)

    End Sub

    ''****************************************
    ''* サマリー : Frormのプロパティを設定します
    ''****************************************
    Private Sub InitForm()

        'メインフォーム
        g_frmMainWindow.Left = g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Left")
        ' Every value here comes from row 0 of the Startup table. Option Strict Off converts each
        ' Object item to the property's type at run time, and a DBNull or non-numeric item would
        ' throw an InvalidCastException at that conversion.
        g_frmMainWindow.Top = g_config.Tables("Startup").Rows(0).Item("frmMainWindow.Top")

        'アクションリストフォーム
        g_frmFavorite.Left = g_config.Tables("Startup").Rows(0).Item("frmFavorite.Left")
        g_frmFavorite.Top = g_config.Tables("Startup").Rows(0).Item("frmFavorite.Top")

        g_frmOption.Left = g_config.Tables("Startup").Rows(0).Item("frmOption.Left")
        g_frmOption.Top = g_config.Tables("Startup").Rows(0).Item("frmOption.Top")

        'ウィンドウサーチフォーム
        g_frmWindowSearch.Left = g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Left")
        g_frmWindowSearch.Top = g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Top")
        g_frmWindowSearch.Width = g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Width")
        g_frmWindowSearch.Height = g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Height")
        ' The Int16 stored by InitConfig is converted back to FormWindowState, for example 2
        ' becomes Maximized.
        g_frmWindowSearch.WindowState = g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.WindowState")
        ' Sets the top of spFilter inside frmWindowSearch from the saved value.
        g_frmWindowSearch.spFilter.Top = g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.spFilter.Top")

        'ウィンドウサーチのリストビュー
        g_frmWindowSearch.lvWindow.Columns.Add("Title", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Title.Width"), System.Windows.Forms.HorizontalAlignment.Left)
        ' Columns are added in this fixed order, from index 0 Title to index 14 WindowState, and
        ' each width key matches a frmWindowSearch.*.Width column declared in InitConfig. Running
        ' InitForm a second time would append another 15 columns.
        g_frmWindowSearch.lvWindow.Columns.Add("TreeLevel", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.TreeLevel.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("ZOrder", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.ZOrder.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("ProcessId", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.ProcessId.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("CurrentHwnd", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.CurrentHwnd.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("ParentHwnd", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.ParentHwnd.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("RootHwnd", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.RootHwnd.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("OwnerHwnd", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.OwnerHwnd.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("ClassName", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.ClassName.Width"), System.Windows.Forms.HorizontalAlignment.Left)
        g_frmWindowSearch.lvWindow.Columns.Add("AppPath", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.AppPath.Width"), System.Windows.Forms.HorizontalAlignment.Left)
        g_frmWindowSearch.lvWindow.Columns.Add("Left", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Left.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("Top", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Top.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("Right", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Right.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        g_frmWindowSearch.lvWindow.Columns.Add("Bottom", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.Bottom.Width"), System.Windows.Forms.HorizontalAlignment.Right)
        ' The frmTestViewer, frmWinSizeEditor and frmMainWindow.Visible settings declared in
        ' InitConfig are not applied in this method.
        g_frmWindowSearch.lvWindow.Columns.Add("WindowState", g_config.Tables("Startup").Rows(0).Item("frmWindowSearch.WindowState.Width"), System.Windows.Forms.HorizontalAlignment.Left)

    End Sub

    ''' <summary>
    ''' Passes each settings column to InitCol with a table name, column name, type and default,
    ''' then checks the stored version and converts older settings. Form-based defaults read the
    ''' live forms, so GlobalNew must have run first.
    ''' </summary>
    Public Sub InitConfig()

        Dim l_clr As Color

        'ユーザー設定項目
        InitCol("Startup", "Version.Major", GetType(System.Int32), g_VersionInfo.FileMajorPart)
        ' The version columns default to the running file version's major and minor parts; the
        ' check near the end of this method reads them back.
        InitCol("Startup", "Version.Minor", GetType(System.Int32), g_VersionInfo.FileMinorPart)

        ' Position defaults are the forms' current positions, taken at the moment this method
        ' runs.
        InitCol("Startup", "frmMainWindow.Left", GetType(System.Int32), g_frmMainWindow.Left)
        InitCol("Startup", "frmMainWindow.Top", GetType(System.Int32), g_frmMainWindow.Top)
        InitCol("Startup", "frmMainWindow.Visible", GetType(Boolean), True)
        InitCol("Startup", "frmFavorite.Left", GetType(System.Int32), g_frmFavorite.Left)
        InitCol("Startup", "frmFavorite.Top", GetType(System.Int32), g_frmFavorite.Top)
        InitCol("Startup", "frmOption.Left", GetType(System.Int32), g_frmOption.Left)
        InitCol("Startup", "frmOption.Top", GetType(System.Int32), g_frmOption.Top)
        ' WindowState is stored as Int16 through CShort, for example Normal as 0 and Minimized as
        ' 1.
        InitCol("Startup", "frmWindowSearch.WindowState", GetType(System.Int16), CShort(g_frmWindowSearch.WindowState))
        InitCol("Startup", "frmWindowSearch.Left", GetType(System.Int32), g_frmWindowSearch.Left)
        InitCol("Startup", "frmWindowSearch.Top", GetType(System.Int32), g_frmWindowSearch.Top)
        InitCol("Startup", "frmWindowSearch.Width", GetType(System.Int32), g_frmWindowSearch.Width)
        InitCol("Startup", "frmWindowSearch.Height", GetType(System.Int32), g_frmWindowSearch.Height)
        InitCol("Startup", "frmWindowSearch.spFilter.Top", GetType(System.Int32), g_frmWindowSearch.spFilter.Top)
        ' Default list-view widths for frmWindowSearch in pixels; frmWinSizeEditor below uses the
        ' same 15 names with the same values.
        InitCol("Startup", "frmWindowSearch.Title.Width", GetType(System.Int32), 300)
        InitCol("Startup", "frmWindowSearch.TreeLevel.Width", GetType(System.Int32), 30)
        InitCol("Startup", "frmWindowSearch.ZOrder.Width", GetType(System.Int32), 30)
        InitCol("Startup", "frmWindowSearch.ProcessId.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.CurrentHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.ParentHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.RootHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.OwnerHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.ClassName.Width", GetType(System.Int32), 200)
        InitCol("Startup", "frmWindowSearch.AppPath.Width", GetType(System.Int32), 300)
        InitCol("Startup", "frmWindowSearch.Left.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.Top.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.Right.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.Bottom.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWindowSearch.WindowState.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmTestViewer.Left", GetType(System.Int32), g_frmTestViewer.Left)
        InitCol("Startup", "frmTestViewer.Top", GetType(System.Int32), g_frmTestViewer.Top)
        InitCol("Startup", "frmTestViewer.Width", GetType(System.Int32), g_frmTestViewer.Width)
        InitCol("Startup", "frmTestViewer.Height", GetType(System.Int32), g_frmTestViewer.Height)
        InitCol("Startup", "frmTestViewer.WindowState", GetType(System.Int16), CShort(g_frmTestViewer.WindowState))
        'frmWinSizeEditor
        InitCol("Startup", "frmWinSizeEditor.TopMost", GetType(System.Boolean), False)
        InitCol("Startup", "frmWinSizeEditor.WindowState", GetType(System.Int16), CShort(g_frmWinSizeEditor.WindowState))
        InitCol("Startup", "frmWinSizeEditor.Left", GetType(System.Int32), g_frmWinSizeEditor.Left)
        InitCol("Startup", "frmWinSizeEditor.Top", GetType(System.Int32), g_frmWinSizeEditor.Top)
        InitCol("Startup", "frmWinSizeEditor.Width", GetType(System.Int32), g_frmWinSizeEditor.Width)
        InitCol("Startup", "frmWinSizeEditor.Height", GetType(System.Int32), g_frmWinSizeEditor.Height)
        InitCol("Startup", "frmWinSizeEditor.Title.Width", GetType(System.Int32), 300)
        InitCol("Startup", "frmWinSizeEditor.TreeLevel.Width", GetType(System.Int32), 30)
        InitCol("Startup", "frmWinSizeEditor.ZOrder.Width", GetType(System.Int32), 30)
        InitCol("Startup", "frmWinSizeEditor.ProcessId.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.CurrentHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.ParentHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.RootHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.OwnerHwnd.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.ClassName.Width", GetType(System.Int32), 200)
        InitCol("Startup", "frmWinSizeEditor.AppPath.Width", GetType(System.Int32), 300)
        InitCol("Startup", "frmWinSizeEditor.Left.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.Top.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.Right.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.Bottom.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.WindowState.Width", GetType(System.Int32), 60)
        InitCol("Startup", "frmWinSizeEditor.RectProt", GetType(System.Boolean), False)

        ' By default only the clipboard output is on, and the three directory outputs are off.
        InitCol("Startup", "SAVE_CLIP_ENABLED", GetType(System.Boolean), True)
        InitCol("Startup", "SAVE_DIR1_ENABLED", GetType(System.Boolean), False)
        InitCol("Startup", "SAVE_DIR2_ENABLED", GetType(System.Boolean), False)
        InitCol("Startup", "SAVE_DIR3_ENABLED", GetType(System.Boolean), False)

        ' Default save folders are relative paths (.\PNG, .\JPG and .\IMG), one for each directory
        ' output.
        InitCol("Startup", "SAVE_DIR1_PATH", GetType(System.String), ".\PNG")
        InitCol("Startup", "SAVE_DIR2_PATH", GetType(System.String), ".\JPG")
        InitCol("Startup", "SAVE_DIR3_PATH", GetType(System.String), ".\IMG")
        ' The three outputs share the same default subfolder and file-name patterns.
        InitCol("Startup", "SAVE_DIR1_SUBDIR", GetType(System.String), "{FNM}_{PNM}")
        InitCol("Startup", "SAVE_DIR2_SUBDIR", GetType(System.String), "{FNM}_{PNM}")
        InitCol("Startup", "SAVE_DIR3_SUBDIR", GetType(System.String), "{FNM}_{PNM}")
        InitCol("Startup", "SAVE_DIR1_FILENAME", GetType(System.String), "{yyyy}_{MM}_{dd}_{HH}_{mm}_{ss}")
        InitCol("Startup", "SAVE_DIR2_FILENAME", GetType(System.String), "{yyyy}_{MM}_{dd}_{HH}_{mm}_{ss}")
        InitCol("Startup", "SAVE_DIR3_FILENAME", GetType(System.String), "{yyyy}_{MM}_{dd}_{HH}_{mm}_{ss}")
        InitCol("Startup", "SAVE_DIR1_EXTENSION", GetType(System.Int32), 0)
        InitCol("Startup", "SAVE_DIR2_EXTENSION", GetType(System.Int32), 1)
        InitCol("Startup", "SAVE_DIR3_EXTENSION", GetType(System.Int32), 2)

        ' Default transparency values are 100 for the clipboard and first folder and 0 for the
        ' other two folders.
        InitCol("Startup", "SAVE_CLIP_TRANSPARENT", GetType(System.Int32), 100)
        InitCol("Startup", "SAVE_DIR1_TRANSPARENT", GetType(System.Int32), 100)
        InitCol("Startup", "SAVE_DIR2_TRANSPARENT", GetType(System.Int32), 0)
        InitCol("Startup", "SAVE_DIR3_TRANSPARENT", GetType(System.Int32), 0)

        InitCol("Startup", "MINIMIZED_FILTER", GetType(System.Boolean), True)

        l_clr = Color.Transparent
        ' Colors are stored as Int32 through ToArgb. The clipboard and first folder default to
        ' Transparent, and the other two folders default to White.
        InitCol("Startup", "SAVE_CLIP_BACK_COLOR", GetType(System.Int32), l_clr.ToArgb())
        l_clr = Color.Transparent
        InitCol("Startup", "SAVE_DIR1_BACK_COLOR", GetType(System.Int32), l_clr.ToArgb())
        l_clr = Color.White
        InitCol("Startup", "SAVE_DIR2_BACK_COLOR", GetType(System.Int32), l_clr.ToArgb())
        l_clr = Color.White
        InitCol("Startup", "SAVE_DIR3_BACK_COLOR", GetType(System.Int32), l_clr.ToArgb())

        InitCol("Startup", "SAVE_CLIP_CMDLINE", GetType(System.String), String.Empty)
        InitCol("Startup", "SAVE_DIR1_CMDLINE", GetType(System.String), String.Empty)
        InitCol("Startup", "SAVE_DIR2_CMDLINE", GetType(System.String), String.Empty)
        InitCol("Startup", "SAVE_DIR3_CMDLINE", GetType(System.String), String.Empty)

        ' Five counters share one layout: a value starting at 0, a reset setting of "NONE", a size
        ' of 7 and an empty last value.
        InitCol("Startup", "FILE_COUNTER1", GetType(System.Int32), 0)
        InitCol("Startup", "FILE_COUNTER2", GetType(System.Int32), 0)
        InitCol("Startup", "FILE_COUNTER3", GetType(System.Int32), 0)
        InitCol("Startup", "FILE_COUNTER4", GetType(System.Int32), 0)
        InitCol("Startup", "FILE_COUNTER5", GetType(System.Int32), 0)
        InitCol("Startup", "FILE_COUNTER1_RESET", GetType(System.String), "NONE")
        InitCol("Startup", "FILE_COUNTER2_RESET", GetType(System.String), "NONE")
        InitCol("Startup", "FILE_COUNTER3_RESET", GetType(System.String), "NONE")
        InitCol("Startup", "FILE_COUNTER4_RESET", GetType(System.String), "NONE")
        InitCol("Startup", "FILE_COUNTER5_RESET", GetType(System.String), "NONE")
        InitCol("Startup", "FILE_COUNTER1_SIZE", GetType(System.Int32), 7)
        InitCol("Startup", "FILE_COUNTER2_SIZE", GetType(System.Int32), 7)
        InitCol("Startup", "FILE_COUNTER3_SIZE", GetType(System.Int32), 7)
        InitCol("Startup", "FILE_COUNTER4_SIZE", GetType(System.Int32), 7)
        InitCol("Startup", "FILE_COUNTER5_SIZE", GetType(System.Int32), 7)
        InitCol("Startup", "FILE_COUNTER1_LAST", GetType(System.String), String.Empty)
        InitCol("Startup", "FILE_COUNTER2_LAST", GetType(System.String), String.Empty)
        InitCol("Startup", "FILE_COUNTER3_LAST", GetType(System.String), String.Empty)
        InitCol("Startup", "FILE_COUNTER4_LAST", GetType(System.String), String.Empty)
        InitCol("Startup", "FILE_COUNTER5_LAST", GetType(System.String), String.Empty)


        '入力デバイス
        InitCol("InputDevice", "DeviceName", GetType(System.String), System.DBNull.Value)
        ' InputDevice columns have no default value; rows in that table are built in full, as the
        ' conversion below does.
        InitCol("InputDevice", "SORT_NO", GetType(System.Int16), System.DBNull.Value)
        InitCol("InputDevice", "ActionFavorite", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "ActionButton", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "ActionTimer", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "DrawMouse", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableSaveClip", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableSaveDir1", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableSaveDir2", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableSaveDir3", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableRunClip", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableRunDir1", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableRunDir2", GetType(System.String), System.DBNull.Value)
        InitCol("InputDevice", "KeyEnableRunDir3", GetType(System.String), System.DBNull.Value)




        'アクションリスト情報
        InitCol("Startup", "FavoriteId", GetType(System.String), String.Empty)
        ' FavoriteId is declared both in Startup and in Favorite, each defaulting to an empty
        ' string.
        InitCol("Favorite", "FavoriteId", GetType(System.String), String.Empty)
        InitCol("Favorite", "SORT_NO", GetType(System.Int16), 0)

        ' Declares one set of columns for each pattern number from 0 to 5: 11 display and filter
        ' columns, 15 for each of EX1 and EX2, and 5 for capture coordinates, which makes 46 per
        ' pattern and 276 in all.
        For ii As Integer = 0 To 5
            InitCol("Favorite", String.Format("PTN{0}_TREE_LEVEL", ii), GetType(System.Int32), 0)
            InitCol("Favorite", String.Format("PTN{0}_TITLE", ii), GetType(System.String), String.Empty)

            '背景色設定
            InitCol("Favorite", String.Format("PTN{0}_BACK_COLOR", ii), GetType(System.Int32), Color.White.ToArgb())
            InitCol("Favorite", String.Format("PTN{0}_FORE_COLOR", ii), GetType(System.Int32), Color.Black.ToArgb())
            ' Every pattern takes its default font name, size and style from lblPTN0 on the main
            ' window.
            InitCol("Favorite", String.Format("PTN{0}_FONT_NAME", ii), GetType(System.String), g_frmMainWindow.lblPTN0.Font.Name)
            InitCol("Favorite", String.Format("PTN{0}_FONT_SIZE", ii), GetType(System.Int16), g_frmMainWindow.lblPTN0.Font.Size)
            ' Font.Style is stored by its names, as GetFont reads it, for example "Bold, Italic".
            InitCol("Favorite", String.Format("PTN{0}_FONT_STYLE", ii), GetType(System.String), g_frmMainWindow.lblPTN0.Font.Style.ToString)

            'フィルタ項目クリア
            InitCol("Favorite", String.Format("PTN{0}_FILTER", ii), GetType(System.String), String.Empty)
            InitCol("Favorite", String.Format("PTN{0}_FILTER_SQ1", ii), GetType(System.String), String.Empty)
            InitCol("Favorite", String.Format("PTN{0}_FILTER_SQ2", ii), GetType(System.String), String.Empty)
            InitCol("Favorite", String.Format("PTN{0}_FILTER_SQ3", ii), GetType(System.String), String.Empty)

            '拡張フィルタ項目クリア
            For jj As Integer = 1 To 2
                ' Extended filter columns exist for EX1 and EX2 only, each one off by default
                ' (ENABLE False, ORDER 0).
                InitCol("Favorite", String.Format("PTN{0}_FILTER_EX{1}", ii, jj), GetType(System.String), String.Empty)
                InitCol("Favorite", String.Format("PTN{0}_ENABLE_EX{1}", ii, jj), GetType(System.Boolean), False)
                InitCol("Favorite", String.Format("PTN{0}_ORDER_EX{1}", ii, jj), GetType(System.Int32), 0)

                'EX1とEX2の圧縮設定用
                For Each l_strKind As String In {"HEIGHT", "WIDTH"}
                    ' The format places the kind before the EX number. For ii=2, jj=1 and kind
                    ' HEIGHT, the name is PTN2_UNIT_HEIGHT_EX1 with a default of 500.
                    InitCol("Favorite", String.Format("PTN{0}_UNIT_{2}_EX{1}", ii, jj, l_strKind), GetType(System.Int32), 500)
                    ' MAX defaults to 5000 for HEIGHT and 2000 for WIDTH; IIf evaluates both
                    ' constants and picks one.
                    InitCol("Favorite", String.Format("PTN{0}_MAX_{2}_EX{1}", ii, jj, l_strKind), GetType(System.Int32), IIf(l_strKind = "HEIGHT", 5000, 2000))
                    InitCol("Favorite", String.Format("PTN{0}_BAR_{2}_EX{1}", ii, jj, l_strKind), GetType(System.Int32), 20)
                    InitCol("Favorite", String.Format("PTN{0}_COMP_MODE_{2}_EX{1}", ii, jj, l_strKind), GetType(System.Int32), 0)
                    ' COMP_RATE is the one Decimal column in this loop, defaulting to 97.5.
                    InitCol("Favorite", String.Format("PTN{0}_COMP_RATE_{2}_EX{1}", ii, jj, l_strKind), GetType(System.Decimal), 97.5D)
                Next

                ' END_COLOR defaults to the system Control color, stored as ARGB like the other
                ' colors.
                InitCol("Favorite", String.Format("PTN{0}_END_COLOR_EX{1}", ii, jj), GetType(System.Int32), SystemColors.Control.ToArgb())
                InitCol("Favorite", String.Format("PTN{0}_DISTANCE_EX{1}", ii, jj), GetType(System.Int32), 60)
            Next jj

            'キャプチャー座標設定
            InitCol("Favorite", String.Format("PTN{0}_CAP_ZAHYO_MODE", ii), GetType(System.Int32), 0)
            ' All four coordinates default to 0.
            InitCol("Favorite", String.Format("PTN{0}_CAP_ZAHYO_LEFT", ii), GetType(System.Int32), 0)
            InitCol("Favorite", String.Format("PTN{0}_CAP_ZAHYO_TOP", ii), GetType(System.Int32), 0)
            InitCol("Favorite", String.Format("PTN{0}_CAP_ZAHYO_RIGHT", ii), GetType(System.Int32), 0)
            InitCol("Favorite", String.Format("PTN{0}_CAP_ZAHYO_BOTTOM", ii), GetType(System.Int32), 0)
        Next


        '一般設定
        InitCol("Startup", "TIMER_SEC", GetType(System.Int32), 3)
        ' Defaults are a 3-second timer with hot keys on. The three hot-key settings hold Keys
        ' enum member names: Oemplus, OemMinus and Escape.
        InitCol("Startup", "TIMER_HOTKEY", GetType(System.Boolean), True)
        InitCol("Startup", "TIMER_HOTKEY_RESET", GetType(System.String), "Oemplus")
        InitCol("Startup", "TIMER_HOTKEY_READY", GetType(System.String), "OemMinus")
        InitCol("Startup", "TIMER_HOTKEY_CANCEL", GetType(System.String), "Escape")


        ' Trace output is off and WARNING_EX is on by default; the count and the two window
        ' transparency values default to 0.
        InitCol("Startup", "TRACE_OUTPUT", GetType(System.Boolean), False)
        InitCol("Startup", "WARNING_EX", GetType(System.Boolean), True)
        InitCol("Startup", "MAX_SHOW_TEXT_COUNT", GetType(System.Int32), 0)
        InitCol("Startup", "MAIN_WINDOW_TRANSPARENT", GetType(System.Int32), 0)
        InitCol("Startup", "WINDOW_SEARCH_TRANSPARENT", GetType(System.Int32), 0)


        'バージョンチェック
        Dim l_strConfigVersion As String
        Dim l_strAppVersion As String
        ' Builds a two-digit, zero-padded "MM.mm" string from the stored version so that plain
        ' string comparison orders versions. For example, stored 1 and 1 give "01.01", which is
        ' less than "01.02", while 1 and 10 give "01.10", which is not.
        l_strConfigVersion = String.Format("{0:00}.{1:00}", CInt(g_config.Tables("Startup").Rows(0).Item("Version.Major")), CInt(g_config.Tables("Startup").Rows(0).Item("Version.Minor")))
        l_strAppVersion = String.Format("{0:00}.{1:00}", g_VersionInfo.FileMajorPart, g_VersionInfo.FileMinorPart)
        ' For an old settings file, the user is asked before conversion, and Cancel stops here.
        If l_strConfigVersion < "01.02" Then
            If System.Windows.Forms.MessageBox.Show("古いバージョンの設定ファイルを検出しました。コンバート後に起動します。", "設定ファイルチェック", Windows.Forms.MessageBoxButtons.OKCancel, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel Then
                ' Environment.Exit ends the process at once with code 1, so nothing after it runs.
                Environment.Exit(1)
                Return
            End If
        End If
        ' Repeats the same test; reaching this point with an old version means the user chose OK.
        If l_strConfigVersion < "01.02" Then
            Dim l_intCount As Integer
            For l_intCount = 0 To 2

                Dim l_row As DataRow
                l_row = g_config.Tables("InputDevice").NewRow
                ' Adds three mouse rows: LClick, RClick and Shift + RClick, numbered 1 to 3
                ' through SORT_NO.
                Select Case l_intCount
                    Case 0
                        l_row.Item("DeviceName") = "LClick"
                    Case 1
                        l_row.Item("DeviceName") = "RClick"
                    Case 2
                        l_row.Item("DeviceName") = "Shift + RClick"
                End Select
                l_row.Item("SORT_NO") = l_intCount + 1
                l_row.Item("ActionFavorite") = "ActiveFavorite:"
                l_row.Item("ActionButton") = "ActiveButton:"
                ' Traced by count: row 0 (LClick) gets timer OFF and DrawMouse OFF, row 1 (RClick)
                ' gets timer ON and DrawMouse OFF, and row 2 (Shift + RClick) gets timer ON and
                ' DrawMouse ON.
                l_row.Item("ActionTimer") = IIf(l_intCount = 0, "OFF", "ON")
                l_row.Item("DrawMouse") = IIf(l_intCount <= 1, "OFF", "ON")
                l_row.Item("KeyEnableSaveClip") = "ON"
                l_row.Item("KeyEnableSaveDir1") = "ON"
                l_row.Item("KeyEnableSaveDir2") = "ON"
                l_row.Item("KeyEnableSaveDir3") = "ON"
                l_row.Item("KeyEnableRunClip") = "ON"
                l_row.Item("KeyEnableRunDir1") = "ON"
                l_row.Item("KeyEnableRunDir2") = "ON"
                l_row.Item("KeyEnableRunDir3") = "ON"
                ' Every key-enable flag on these rows is ON; each row is added after all of its
                ' items are set.
                g_config.Tables("InputDevice").Rows.Add(l_row)
            Next
        End If
        ' Stamps the running version into row 0 after any conversion, so a later check against
        ' this row no longer sees a version below 01.02.
        g_config.Tables("Startup").Rows(0).Item("Version.Major") = g_VersionInfo.FileMajorPart
        g_config.Tables("Startup").Rows(0).Item("Version.Minor") = g_VersionInfo.FileMinorPart


    End Sub

    ''****************************************
    ''* サマリー : 終了処理を実行します。
    ''****************************************
    Public Sub Finalize()

        '当時に設定されていたホットキーを解除する。
        HotKeyClear()

        '他のプロセスをすべて復帰する
        g_window.MoveElseWindow("RESTORE", Nothing, 9999)

        'アプケーション終了
        g_frmMainWindow.Dispose() : g_frmMainWindow = Nothing
        ' Disposal runs only after HotKeyClear and MoveElseWindow, both of which run while the
        ' forms and g_window still exist. Each reference is set to Nothing right after Dispose.
        g_frmMessageWindow.Dispose() : g_frmMessageWindow = Nothing
        g_frmFavorite.Dispose() : g_frmFavorite = Nothing
        g_frmOption.Dispose() : g_frmOption = Nothing
        g_frmWindowSearch.Dispose() : g_frmWindowSearch = Nothing
        g_frmCapZahyo.Dispose() : g_frmCapZahyo = Nothing
        g_frmTestViewer.Dispose() : g_frmTestViewer = Nothing
        g_frmWinSizeEditor.Dispose() : g_frmWinSizeEditor = Nothing
        ' g_window is disposed last among these objects because MoveElseWindow above still uses
        ' it.
        g_window.Dispose() : g_window = Nothing

        'ミューテックスを破棄
        g_mutex.ReleaseMutex()
        ' ReleaseMutex succeeds only on the thread that took the mutex in Main. The file lock in
        ' m_InstanceLock is not released here and lasts until the process ends.
        g_mutex = Nothing

    End Sub
    ''' <summary>
    ''' Rebuilds g_HotKeyList from the InputDevice rows whose names do not contain "Click". The
    ''' mouse rows such as LClick, RClick and Shift + RClick are left out, and each remaining row
    ''' becomes one entry for frmMainWindow.
    ''' </summary>
    Public Sub HotKeySet()

        Dim l_DataRows As DataRow()
        Dim l_strDeviceName As String
        Dim l_kysHotKey As Keys

        '
        WriteDebugLog(String.Format("HotKeySet-Start:{0}", Now.ToString))

        '指定された入力デバイスはホットキーのみ。
        l_DataRows = g_config.Tables("InputDevice").Select("DeviceName Not Like '%Click%'")
        ' A new list replaces the old one, so every earlier entry is dropped, including entries
        ' for other targets.
        g_HotKeyList = New ArrayList

        For ii As Integer = 0 To l_DataRows.Length - 1
            l_strDeviceName = l_DataRows(ii).Item("DeviceName").ToString

            l_kysHotKey = GetHotKeyData(l_strDeviceName)

            ' Each entry gets the target "frmMainWindow", the device name, the key from
            ' GetHotKeyData and an empty last argument. Two rows with the same name produce two
            ' entries.
            g_HotKeyList.Add(New clsHotKey("frmMainWindow", l_strDeviceName, l_kysHotKey, ""))

        Next

        WriteDebugLog(String.Format("HotKeySet-End:{0}", Now.ToString))

    End Sub

    ''' <summary>
    ''' Removes from g_HotKeyList every entry whose target is frmMainWindow and leaves the other
    ''' entries in place.
    ''' </summary>
    Public Sub HotKeyClear()
        WriteDebugLog(String.Format("HotKeySet-Clear:{0}", Now.ToString))
        ' Nothing is removed once the main form reference is Nothing; Finalize calls this method
        ' before clearing that reference.
        If g_frmMainWindow IsNot Nothing Then
            ' The loop walks backward so that RemoveAt does not shift entries it has not visited
            ' yet. For example, with [A main, B other, C main], index 2 removes C, index 1 keeps
            ' B, and index 0 removes A, leaving [B].
            For ii As Integer = g_HotKeyList.Count - 1 To 0 Step -1
                If DirectCast(g_HotKeyList(ii), clsHotKey).TargetClass = "frmMainWindow" Then
                    g_HotKeyList.RemoveAt(ii)
                End If
            Next
        End If

    End Sub

End Module
