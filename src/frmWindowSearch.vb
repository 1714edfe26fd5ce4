Imports System.Drawing.Imaging

''' <summary>
''' ウィンドウ検索画面です。
''' </summary>
Partial Public Class frmWindowSearch
    Inherits System.Windows.Forms.Form

#Region "フィールド"
    ''' <summary>
    ''' 本フォームがActiveになった事があるか？
    ''' </summary>
    Public ActiveBefore As Boolean = False

    '<PARAM>
    ''' <summary>
    ''' 帰り値
    ''' </summary>
    Public m_Result As DialogResult
    ''' <summary>
    ''' ツリー階層
    ''' </summary>
    Public m_TreeLevel As Integer
    ''' <summary>
    ''' フィルタ
    ''' </summary>
    Public m_Filter As String
    ''' <summary>
    ''' サブフィルタ
    ''' </summary>
    Public m_Filter_sq1 As String
    ''' <summary>
    ''' サブフィルタ
    ''' </summary>
    Public m_Filter_sq2 As String
    ''' <summary>
    ''' サブフィルタ
    ''' </summary>
    Public m_Filter_sq3 As String

    ''' <summary>
    ''' 拡張フィルタ1
    ''' </summary>
    Public m_Filter_ex1 As String
    ''' <summary>
    ''' 拡張フィルタ2
    ''' </summary>
    Public m_Filter_ex2 As String
    ''' <summary>
    ''' 拡張フィルタ1を使用するか?
    ''' </summary>
    Public m_Enable_ex1 As Boolean
    ''' <summary>
    ''' 拡張フィルタ2を使用するか?
    ''' </summary>
    Public m_Enable_ex2 As Boolean
    ''' <summary>
    ''' 拡張フィルタ1のソート順
    ''' </summary>
    Public m_OrderEx1 As Integer
    ''' <summary>
    ''' 拡張フィルタ2のソート順
    ''' </summary>
    Public m_OrderEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1の高さ単位
    ''' </summary>
    Public m_UnitHeightEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2の高さ単位
    ''' </summary>
    Public m_UnitHeightEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1の最大高
    ''' </summary>
    Public m_MaxHeightEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2の最大高
    ''' </summary>
    Public m_MaxHeightEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1のバー高
    ''' </summary>
    Public m_BarHeightEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2のバー高
    ''' </summary>
    Public m_BarHeightEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1の高さ比較モード
    ''' </summary>
    Public m_CompModeHeightEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2の高さ比較モード
    ''' </summary>
    Public m_CompModeHeightEx2 As Integer
    ''' <summary>
    ''' 拡張Filter1の高さ比較レート
    ''' </summary>
    Public m_CompRateHeightEx1 As Decimal
    ''' <summary>
    ''' 拡張Filter2の高さ比較レート
    ''' </summary>
    Public m_CompRateHeightEx2 As Decimal

    ''' <summary>
    ''' 拡張Filter1の幅単位
    ''' </summary>
    Public m_UnitWidthEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2の幅単位
    ''' </summary>
    Public m_UnitWidthEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1の最大幅
    ''' </summary>
    Public m_MaxWidthEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2の最大幅
    ''' </summary>
    Public m_MaxWidthEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1のバー幅
    ''' </summary>
    Public m_BarWidthEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2のバー幅
    ''' </summary>
    Public m_BarWidthEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1の幅比較モード
    ''' </summary>
    Public m_CompModeWidthEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2の幅比較モード
    ''' </summary>
    Public m_CompModeWidthEx2 As Integer
    ''' <summary>
    ''' 拡張Filter1の幅比較レート
    ''' </summary>
    Public m_CompRateWidthEx1 As Decimal
    ''' <summary>
    ''' 拡張Filter2の幅比較レート
    ''' </summary>
    Public m_CompRateWidthEx2 As Decimal


    ''' <summary>
    ''' 拡張Filter1のエンドカラー
    ''' </summary>
    Public m_EndColorEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2のエンドカラー
    ''' </summary>
    Public m_EndColorEx2 As Integer

    ''' <summary>
    ''' 拡張Filter1の格納座標間距離
    ''' </summary>
    Public m_DistanceEx1 As Integer
    ''' <summary>
    ''' 拡張Filter2の格納座標間距離
    ''' </summary>
    Public m_DistanceEx2 As Integer


    ''' <summary>
    ''' 切り抜き座標モード
    ''' </summary>
    Public m_CapZahyoMode As Integer
    ''' <summary>
    ''' 切り抜き座標左
    ''' </summary>
    Public m_CapZahyoLeft As Integer
    ''' <summary>
    ''' 切り抜き座標上
    ''' </summary>
    Public m_CapZahyoTop As Integer
    ''' <summary>
    ''' 切り抜き座標右
    ''' </summary>
    Public m_CapZahyoRight As Integer
    ''' <summary>
    ''' 切り抜き座標下
    ''' </summary>
    Public m_CapZahyoBottom As Integer

    '</PARAM>
    ''' <summary>
    ''' ひとつ前のモード(マウスをクリックする前)
    ''' </summary>
    Private m_ModeBefore As Integer
    ''' <summary>
    ''' ひとつ前のフィルタタブのインデックス
    ''' </summary>
    Private m_FilterIndexBefore As Integer
    ''' <summary>
    ''' ひとつ前のフッタタブのインデックス
    ''' </summary>
    Private m_FooterIndexBefore As Integer

    ''' <summary>
    ''' ひとつ前の終了色フィルタ警告有無(マウスをクリックする前)
    ''' </summary>
    Private m_warning_ex_flg As Boolean

    ''' <summary>
    ''' 終了色(ExFilter)
    ''' </summary>
    Private m_endColorEx As Integer
    ''' <summary>
    ''' 終了色(ExFilter)
    ''' </summary>
    Private m_endColorBtn As Button

    ''' <summary>
    ''' 座標
    ''' </summary>
    Private m_curPoint As Point
    ''' <summary>
    ''' 色
    ''' </summary>
    Private m_curColor As Color


#End Region

    ''' <summary>
    ''' InitializeComponent assigns every WithEvents field below; until it returns they are Nothing
    ''' and no Handles clause on them is wired.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Release the component container only on an explicit Dispose; when this runs from a
        ' finalizer, disposing is False and other managed objects may already be finalized, so
        ' they must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call comes last so that the window handle and child controls are released after
        ' this form's own components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets handlers bind through Handles clauses; assigning a
    ''' new control to a field detaches those handlers from the old control and attaches them to the
    ''' new one.
    ''' </summary>
    Friend WithEvents stbDetail As System.Windows.Forms.StatusBar
    Friend WithEvents lvWindow As System.Windows.Forms.ListView
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Panel text is shown only while the status bar's ShowPanels is True; otherwise the bar shows
    ''' its own Text.
    ''' </summary>
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCommit As System.Windows.Forms.Button
    ''' <summary>
    ''' Assigning a Value outside Minimum..Maximum throws ArgumentOutOfRangeException, so values
    ''' copied in from the Integer fields have to lie inside the range set on each control.
    ''' </summary>
    Friend WithEvents nudCapZahyoTop As System.Windows.Forms.NumericUpDown

End Class
