Option Explicit On

''' <summary>
''' Lists the desktop's windows and forcibly moves and sizes the chosen one to the Left, Top,
''' Width and Height entered. Four frmControlPosition markers show the chosen window's corners.
''' </summary>
Public Class frmWinSizeEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the caller before showing the form, so ActivateBefore runs on the next activation.
    ''' </summary>
    Public ActiveBefore As Boolean = False

    ''' <summary>
    ''' Keeps Visible while a capture hides the form; the capture restores Visible from it.
    ''' </summary>
    Public Visible2 As Boolean = False

    ''' <summary>
    ''' The corner markers, in the order of m_ControlPositionMode.
    ''' </summary>
    Private m_ControlPosition(3) As frmControlPosition
    Private ReadOnly m_ControlPositionMode() As String = {"左上", "右上", "左下", "右下"}

    ''' <summary>
    ''' The listed windows. g_window.Item is cleared by every later GetWindows (a capture, the
    ''' window search), so the list keeps its own copy and each ListViewItem's Tag is its row.
    ''' </summary>
    Private m_Item As DataTable

    ''' <summary>
    ''' The chosen window's row in m_Item, or Nothing while no window is chosen.
    ''' </summary>
    Private m_Row As DataRow

#Region " Windows フォーム デザイナで生成されたコード "


    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        For i As Integer = 0 To 3
            m_ControlPosition(i) = New frmControlPosition
            m_ControlPosition(i).SetPosition(m_ControlPositionMode(i))
            ' The marker is cut to its red square. Under Mono the designer's client size stops at
            ' a sizable window's minimum width, and without a transparency key the rest of the
            ' marker would cover the chosen window.
            m_ControlPosition(i).Size = m_ControlPosition(i).Panel2.Size
        Next

    End Sub


#End Region

    ''' <summary>
    ''' フォームのサイズ、位置、状態、列幅、チェック状態をコンフィグファイルから復元し、ウィンドウ
    ''' 一覧を取り直します。
    ''' </summary>
    Public Sub ActivateBefore()

        RestoreFormBounds(Me, "frmWinSizeEditor")

        'リストビューの列（ウィンドウサーチと同じ列）
        ' The column header text is the Item column name and the key of its width setting.
        If Me.lvWindow.Columns.Count = 0 Then
            Me.lvWindow.Columns.Add("Title", 0, HorizontalAlignment.Left)
            Me.lvWindow.Columns.Add("TreeLevel", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("ZOrder", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("ProcessId", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("CurrentHwnd", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("ParentHwnd", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("RootHwnd", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("OwnerHwnd", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("ClassName", 0, HorizontalAlignment.Left)
            Me.lvWindow.Columns.Add("AppPath", 0, HorizontalAlignment.Left)
            Me.lvWindow.Columns.Add("Left", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("Top", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("Right", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("Bottom", 0, HorizontalAlignment.Right)
            Me.lvWindow.Columns.Add("WindowState", 0, HorizontalAlignment.Left)
        End If
        For Each w_column As ColumnHeader In Me.lvWindow.Columns
            w_column.Width = g_config.Tables("Startup").Rows(0)(String.Format("frmWinSizeEditor.{0}.Width", w_column.Text))
        Next w_column

        Me.chkRectProt.Checked = g_config.Tables("Startup").Rows(0)("frmWinSizeEditor.RectProt")
        Me.chkTopMost.Checked = g_config.Tables("Startup").Rows(0)("frmWinSizeEditor.TopMost")
        ' Set here as well, since CheckedChanged does not fire when the check is unchanged.
        Me.TopMost = Me.chkTopMost.Checked

        RefleshWindow()

    End Sub

    ''' <summary>
    ''' Lists the desktop's top-level windows. The chosen window is dropped, and its markers hidden;
    ''' the entered coordinates are cleared unless chkRectProt is checked.
    ''' </summary>
    Public Sub RefleshWindow()
        g_window.GetWindowParm.TreeLevel = 0
        g_window.GetWindowParm.GetIcon = False
        g_window.GetWindowParm.MinimizedFilter = g_config.Tables("Startup").Rows(0)("MINIMIZED_FILTER").ToString.ToLower.Equals("true")

        ' Called after the parameters above are set, so the window list is built with them.
        g_window.GetWindows()
        m_Item = g_window.Item.Copy

        SetRow(Nothing)
        Me.lvWindow.BeginUpdate()
        Me.lvWindow.Items.Clear()
        For Each w_row As DataRow In m_Item.Select(String.Empty, "Row ASC")
            Dim item As New ListViewItem
            item.Tag = w_row
            SetItemText(item)
            Me.lvWindow.Items.Add(item)
        Next
        Me.lvWindow.EndUpdate()
    End Sub

    ''' <summary>
    ''' Writes the row in item.Tag into the item, one sub item per column after Title. An empty
    ''' title is shown as "" so the row is not blank.
    ''' </summary>
    Private Sub SetItemText(ByVal item As ListViewItem)
        Dim w_row As DataRow = CType(item.Tag, DataRow)
        If w_row("Title").ToString.Length = 0 Then
            item.Text = Chr(34) & Chr(34)
        Else
            item.Text = w_row("Title").ToString
        End If
        For i As Integer = 1 To Me.lvWindow.Columns.Count - 1
            Dim w_text As String = w_row(Me.lvWindow.Columns(i).Text).ToString
            If item.SubItems.Count <= i Then
                item.SubItems.Add(w_text)
            Else
                item.SubItems(i).Text = w_text
            End If
        Next
    End Sub

    ''' <summary>
    ''' Makes row the chosen window: its coordinates go into the entry fields (unless chkRectProt
    ''' keeps the entered ones) and the markers move to its corners. Nothing hides the markers.
    ''' </summary>
    Private Sub SetRow(ByVal row As DataRow)
        m_Row = row
        If m_Row Is Nothing Then
            If Not Me.chkRectProt.Checked Then
                Me.txtLeft.Text = String.Empty
                Me.txtTop.Text = String.Empty
                Me.txtWidth.Text = String.Empty
                Me.txtHeight.Text = String.Empty
            End If
            ChangeControlPosition(True)
            Exit Sub
        End If

        If Not Me.chkRectProt.Checked Then
            Me.txtLeft.Text = m_Row("Left").ToString
            Me.txtTop.Text = m_Row("Top").ToString
            Me.txtWidth.Text = (CInt(m_Row("Right")) - CInt(m_Row("Left"))).ToString
            Me.txtHeight.Text = (CInt(m_Row("Bottom")) - CInt(m_Row("Top"))).ToString
        End If
        ChangeControlPosition(False)
    End Sub

    ''' <summary>
    ''' Puts each marker's red L on the matching corner of the chosen window, inside its rectangle.
    ''' </summary>
    Private Sub SetControlPosition()
        Dim w_left As Integer = CInt(m_Row("Left"))
        Dim w_top As Integer = CInt(m_Row("Top"))
        Dim w_right As Integer = CInt(m_Row("Right"))
        Dim w_bottom As Integer = CInt(m_Row("Bottom"))
        For i As Integer = 0 To 3
            ' The red L is drawn by Panel2, at the marker's top-left.
            Dim w_size As Size = m_ControlPosition(i).Panel2.Size
            Select Case m_ControlPositionMode(i)
                Case "左上"
                    m_ControlPosition(i).Location = New Point(w_left, w_top)
                Case "右上"
                    m_ControlPosition(i).Location = New Point(w_right - w_size.Width, w_top)
                Case "左下"
                    m_ControlPosition(i).Location = New Point(w_left, w_bottom - w_size.Height)
                Case "右下"
                    m_ControlPosition(i).Location = New Point(w_right - w_size.Width, w_bottom - w_size.Height)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' True hides the corner markers, so a capture does not show them; False shows them again
    ''' on the chosen window's corners when a window is chosen.
    ''' </summary>
    Public Sub ChangeControlPosition(ByVal Hiding As Boolean)
        If Hiding OrElse m_Row Is Nothing Then
            For i As Integer = 0 To 3
                m_ControlPosition(i).Hide()
            Next
        Else
            For i As Integer = 0 To 3
                m_ControlPosition(i).Show()
            Next
            ' Placed after Show, because the first Show scales the marker to the screen font.
            SetControlPosition()
        End If
    End Sub

    Private Sub lvWindow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvWindow.SelectedIndexChanged
        If Me.lvWindow.SelectedItems.Count = 1 Then
            SetRow(CType(Me.lvWindow.SelectedItems(0).Tag, DataRow))
        Else
            SetRow(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Moves and sizes the chosen window to the entered rectangle, then reads back where it
    ''' landed into its row, its list item and the markers. Empty or non-integer entries, and a
    ''' width or height below 1, are refused.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If m_Row Is Nothing Then
            MessageBox.Show("座標を変更するウィンドウを選択してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim w_left, w_top, w_width, w_height As Integer
        If Not (Integer.TryParse(Me.txtLeft.Text, w_left) AndAlso
                Integer.TryParse(Me.txtTop.Text, w_top) AndAlso
                Integer.TryParse(Me.txtWidth.Text, w_width) AndAlso
                Integer.TryParse(Me.txtHeight.Text, w_height)) Then
            MessageBox.Show("Left、Top、Width、Height には整数を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If w_width < 1 OrElse w_height < 1 Then
            MessageBox.Show("Width、Height には 1 以上を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        g_window.SetWindowPosX2(New IntPtr(CInt(m_Row("CurrentHwnd"))), m_Row, w_left, w_top, w_width, w_height)

        If g_window.RegetWindowPoints(m_Row) = False Then
            MessageBox.Show("選択したウィンドウが見つかりません。再検索してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        SetItemText(Me.lvWindow.SelectedItems(0))
        ChangeControlPosition(False)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefleshWindow()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub chkTopMost_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTopMost.CheckedChanged
        Me.TopMost = Me.chkTopMost.Checked
    End Sub

    ''' <summary>
    ''' Shown as well as Activated: the form is shown modeless, and under Mono a modeless Show is
    ''' not activated. Whichever comes first clears ActiveBefore.
    ''' </summary>
    Private Sub frmWinSizeEditor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        ' フォーム再表示時の処理
        If Me.ActiveBefore Then
            ActivateBefore()
            Me.ActiveBefore = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the restore bounds rather than the current bounds, so a maximized form keeps its
    ''' normal size. ActivateBefore reads these values back.
    ''' </summary>
    Private Sub frmWinSizeEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        For Each w_column As ColumnHeader In Me.lvWindow.Columns
            g_config.Tables("Startup").Rows(0)(String.Format("frmWinSizeEditor.{0}.Width", w_column.Text)) = w_column.Width
        Next w_column

        SaveFormBounds(Me, "frmWinSizeEditor")
        g_config.Tables("Startup").Rows(0)("frmWinSizeEditor.TopMost") = Me.chkTopMost.Checked
        g_config.Tables("Startup").Rows(0)("frmWinSizeEditor.RectProt") = Me.chkRectProt.Checked
    End Sub

    ''' <summary>
    ''' The markers go with the form: a closed editor is disposed and the menu makes a new one.
    ''' </summary>
    Private Sub frmWinSizeEditor_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        For i As Integer = 0 To 3
            m_ControlPosition(i).Dispose()
        Next
    End Sub

End Class
