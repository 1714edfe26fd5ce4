''' <summary>
''' Shows an about box whose label text is built once at load from the global update value and
''' version object. The OK button closes the form, and the link label opens the online help's
''' index.html through OpenHelp.
''' </summary>
Public Class frmVersionInfo

#Region "Load"

    '-------------------------------------------------------------------------------
    '　機能：ロード時処理
    '　引数：sender       ： イベント発生元
    '　　　：e            ： イベント引数
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub frmVersionInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Builds the whole label text, which is assigned in one step after all the lines are
        ' appended.
        Dim strMsg As New Text.StringBuilder

        '##############################
        '文字列を設定
        strMsg.AppendFormat("actCapture for Windows." & Environment.NewLine & Environment.NewLine)
        ' The update value is shown with its own default ToString format.
        strMsg.AppendFormat("・LastUpdate : {0}" & Environment.NewLine, g_LastUpd.ToString)
        ' Only the major, minor and build parts are shown, so parts 1, 2 and 3 appear as "1.2.3",
        ' followed by a blank line.
        strMsg.AppendFormat("・Version : {0}.{1}.{2}" & Environment.NewLine & Environment.NewLine, _
                            g_VersionInfo.FileMajorPart, _
                            g_VersionInfo.FileMinorPart, _
                            g_VersionInfo.FileBuildPart)
        strMsg.AppendFormat("{0}  ", g_VersionInfo.LegalCopyright)

        'ラベルに設定
        lblVersionInfo.Text = strMsg.ToString
    End Sub

#End Region

#Region "クリックした時の処理"

    '-------------------------------------------------------------------------------
    '　機能：[OK]ボタンクリック時の処理
    '　引数：sender       ： イベント発生元
    '　　　：e            ： イベント引数
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        '##############################
        'フォームを閉じる
        Me.Close()

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：[最新版はオンラインヘルプよりご確認下さい]クリック時の処理
    '　引数：sender       ： イベント発生元
    '　　　：e            ： イベント引数
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub lblOnlineHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblOnlineHelp.LinkClicked

        '##############################
        'オンラインヘルプを開く
        OpenHelp("index.html")

    End Sub

#End Region

End Class
