' Declares the Win32 interop structures and calls used for window, icon and layered-window
' queries, along with the capture-setting records, and measures how closely regions of a bitmap
' match. PeaceLock pins a bitmap's pixels in m_peace_bdt, and PeaceCompare then reads those raw
' bytes directly, so every comparison must happen between PeaceLock and PeaceUnlock on the same
' bitmap. Each comparison either starts a new entry in the m_peace_log array or, when it repeats
' the previous entry's parameters and outcome, widens that entry's rectangles. The constructor
' creates the icon list and the window DataTable that Dispose later frees.
Imports Microsoft.VisualBasic.Strings
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Partial Public Class clsWindow
    Implements IDisposable

    ''' <summary>
    ''' Red, green and blue are kept as separate bytes, and the two layered-window wrappers convert
    ''' them to and from the packed Win32 integer, so the field order here has no effect on that
    ''' packing.
    ''' </summary>
    Private Structure COLORREF
        Dim R As Byte
        Dim G As Byte
        Dim B As Byte
    End Structure

    Public Structure WIN_CAPTURE_PARM
        Public FName As String
        Public PName As String
        Public CapZahyoMode As Integer
        Public CapZahyoLeft As Integer
        Public CapZahyoTop As Integer
        Public CapZahyoRight As Integer
        Public CapZahyoBottom As Integer
        Public MinStatusNormalized As Boolean
        Public DrawMouse As Boolean
        Public MouseIcon As Cursor
        Public MouseRect As Rectangle
        Public KeyEnableSave As Boolean()
        Public KeyEnableRun As Boolean()
        Public Filter0 As String
        Public Filter1 As String
        Public Filter2 As String
        Public Filter3 As String

        Public EnableEx As Boolean()
        Public FilterEx As String()
        Public OrderEx As Integer()

        Public UnitHeightEx As Integer()
        Public MaxHeightEx As Integer()
        Public BarHeightEx As Integer()
        Public CompModeHeightEx As Integer()
        Public CompRateHeightEx As Decimal()

        Public UnitWidthEx As Integer()
        Public MaxWidthEx As Integer()
        Public BarWidthEx As Integer()
        Public CompModeWidthEx As Integer()
        Public CompRateWidthEx As Decimal()

        Public EndColorEx As Integer()
        Public DistanceEx As Integer()

        Public BottomHwnd As Integer
        Public BottomZOrder As Integer

        Public CaptureRange As Rectangle
        Public AlphaScreen As Boolean
        ''' <summary>クリップボードに保存するかを示す値を取得または設定します。</summary>
        ''' <value>クリップボードに保存する場合は <c>True</c>。それ以外の場合は、<c>False</c>。  </value>
        Public SaveClipboard As Boolean
        Public SaveFileName As String()
        Public RunStretchControl As Boolean
    End Structure
    ''' <summary>
    ''' The fields follow the native WINDOWINFO layout and must keep this order, and GetWindowInfo
    ''' expects cbSize to hold the structure's size before the call.
    ''' </summary>
    Private Structure WINDOWINFO
        Public cbSize As Integer
        Public rcWindow As actCapture.mdlWindowAPIs.RECT
        Public rcClient As actCapture.mdlWindowAPIs.RECT
        Public dwStyle As Integer
        Public dwExStyle As Integer
        Public dwWindowStatus As UInteger
        Public cxWindowBorders As UInteger
        Public cyWindowBorders As UInteger
        Public atomWindowType As UInt16
        Public wCreatorVersion As Short
        'WS_ACTIVECAPTION=0x0001
    End Structure
    ''' <summary>
    ''' Because of the Ansi declaration below, each ByValTStr field marshals as an inline
    ''' single-byte buffer of fixed length (260 and 80), which matches the native SHFILEINFOA
    ''' layout.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Public szTypeName As String
    End Structure
    Private Declare Function GetWindowInfo Lib "user32" (ByVal hWnd As IntPtr, ByRef pwi As WINDOWINFO) As Boolean
    Private Declare Ansi Function SHGetFileInfo Lib "shell32" Alias "SHGetFileInfoA" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Declare Function GetLayeredWindowAttributes Lib "user32" (ByVal hWnd As IntPtr, ByRef pcrKey As Integer, ByRef pbAlpha As Byte, ByRef pdwFlags As Integer) As Boolean
    Private Declare Function SetLayeredWindowAttributes Lib "user32" (ByVal hWnd As IntPtr, ByVal crKey As Integer, ByVal bAlpha As Byte, ByVal dwFlags As Integer) As Boolean

    Private Function SHGetFileInfoX(ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
        Return SHGetFileInfo(pszPath, dwFileAttributes, psfi, cbFileInfo, uFlags)
    End Function

    ''' <summary>
    ''' The colour key travels as a COLORREF value (&amp;H00BBGGRR) and is split into cr here.
    ''' </summary>
    Private Function GetLayeredWindowAttributesX(ByVal hWnd As IntPtr, ByRef cr As COLORREF, ByRef bAlpha As Byte, ByRef dwFlags As Integer) As Boolean
        Dim key As Integer
        If Not GetLayeredWindowAttributes(hWnd, key, bAlpha, dwFlags) Then Return False
        cr.R = CByte(key And &HFF)
        cr.G = CByte((key >> 8) And &HFF)
        cr.B = CByte((key >> 16) And &HFF)
        Return True
    End Function

    Private Function SetLayeredWindowAttributesX(ByVal hWnd As IntPtr, ByVal cr As COLORREF, ByVal bAlpha As Byte, ByVal dwFlags As Integer) As Boolean
        ' Red goes into the low byte, green into the next and blue into the third, so R = &H12, G
        ' = &H34, B = &H56 packs to &H563412.
        Return SetLayeredWindowAttributes(hWnd, CInt(cr.R) Or (CInt(cr.G) << 8) Or (CInt(cr.B) << 16), bAlpha, dwFlags)
    End Function

    ''' <summary>
    ''' As with WINDOWINFO, the native cursor query expects cbSize to be set to the structure's size
    ''' before it fills the rest.
    ''' </summary>
    Public Structure CURSORINFO
        Friend cbSize As Integer
        Friend flags As Integer
        Friend hCursor As IntPtr
        Friend Pos As Point
    End Structure
    Public Structure ICONINFO
        Friend fIcon As Integer
        Friend xHotspot As Integer
        Friend yHotspot As Integer
        Friend hbmMask As Integer
        Friend hbmColor As Integer
    End Structure
    Public Structure GET_WINDOW_PARM
        Public TreeLevel As Integer
        Public GetIcon As Boolean
        Public MinimizedFilter As Boolean
    End Structure
    ''' <summary>
    ''' Holds one log entry for a run of matching PeaceCompare calls: their parameters, the union of
    ''' the rectangles they covered, and the shared rate and result.
    ''' </summary>
    Private Structure PeaceCompParm
        Public hWnd As IntPtr
        Public Incr As Integer
        Public Order As String
        Public Mode As Integer
        Public Rect1 As Rectangle
        Public Rect2 As Rectangle
        Public Rate As Double
        Public MinRate As Double
        Public Result As Boolean
    End Structure


    ''' <summary>
    ''' Locks the whole bitmap as 32bpp ARGB, so in memory each pixel is four bytes in blue, green,
    ''' red, alpha order and rows are Stride bytes apart. PeaceCompare reads through this lock, and
    ''' PeaceUnlock must follow with the same bitmap.
    ''' </summary>
    Public Sub PeaceLock(ByRef img As Bitmap)
        ' 注意）処理中に画像を変更（画像のサイズ、フォーマットなど）すると、エラーが発生します
        m_peace_bdt = img.LockBits( _
                New Rectangle(0, 0, img.Width, img.Height), _
                Imaging.ImageLockMode.ReadOnly, _
                Imaging.PixelFormat.Format32bppArgb)
    End Sub
    Public Sub PeaceUnlock(ByRef img As Bitmap)
        ' Because of the null check, calling unlock without a lock, or calling it twice, does
        ' nothing.
        If m_peace_bdt IsNot Nothing Then
            img.UnlockBits(m_peace_bdt)
            m_peace_bdt = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns whether the percentage of matching pixels in rect1 reaches cr. When cm = 0, a pixel
    ''' matches if its colour bytes equal those at the same relative spot in rect2. For any other
    ''' cm, a pixel matches if its colour lies within distance ed of ec. Both rectangles must lie
    ''' inside the locked bitmap, because no offset is bounds-checked.
    ''' </summary>
    Public Function PeaceCompare( _
        ByVal hWnd As IntPtr, _
        ByVal rect1 As Rectangle, _
        ByVal rect2 As Rectangle, _
        ByVal cm As Integer, _
        ByVal cr As Decimal, _
        ByVal ec As Integer, _
        ByVal ed As Integer, _
        ByVal StretchMode As String, _
        ByVal inc As Integer _
    ) As Boolean
        Dim rect As Rectangle = Rectangle.Union(rect1, rect2)
        ' ec is read as packed ARGB, so red comes from bits 16 to 23; this differs from the
        ' COLORREF packing above.
        Dim COL As Color = Color.FromArgb(ec)
        Dim iColR As Integer = COL.R
        Dim iColG As Integer = COL.G
        Dim iColB As Integer = COL.B
        Dim n As Double = 0
        Dim d As Double = 0
        Dim val As Double = 100
        Dim TF As Boolean = False
        Dim Pt As IntPtr = IntPtr.Zero
        Dim wLPos1 As Integer = 0, wLPos2 As Integer = 0, wDX As Integer = 0, wDY As Integer = 0
        Try
            Pt = m_peace_bdt.Scan0
            ' Right and Bottom lie just outside the rectangle, so a 10 x 10 rect1 samples 100 pixels.
            For wDX = rect1.Left To rect1.Right - 1
                For wDY = rect1.Top To rect1.Bottom - 1
                    ' Gives the byte offset of pixel (x, y); for example, x = 10 and y = 2 with
                    ' Stride 4000 give 40 + 8000 = 8040.
                    wLPos1 = wDX * 4 + m_peace_bdt.Stride * wDY                                         ' 左を比較元とする
                    If cm = 0 Then
                        ' Maps the same relative position into rect2: with rect1 at (0, 0) and
                        ' rect2 at (100, 0), pixel (5, 3) is compared with (105, 3).
                        wLPos2 = ((wDX - rect1.X) + rect2.X) * 4 + m_peace_bdt.Stride * ((wDY - rect1.Y) + rect2.Y)
                        Dim bEqual As Boolean = True
                        ' Each test is True only when its two bytes are equal, so d grows only
                        ' when blue, green and red all match; the alpha byte at +3 is ignored.
                        If bEqual <> (ReadByte(Pt, wLPos1 + 0) <> ReadByte(Pt, wLPos2 + 0)) AndAlso _
                            bEqual <> (ReadByte(Pt, wLPos1 + 1) <> ReadByte(Pt, wLPos2 + 1)) AndAlso _
                            bEqual <> (ReadByte(Pt, wLPos1 + 2) <> ReadByte(Pt, wLPos2 + 2)) Then
                            d += 1
                        End If
                    Else
                        Dim iDistaB As Integer = (iColB - ReadByte(Pt, wLPos1 + 0))
                        Dim iDistaG As Integer = (iColG - ReadByte(Pt, wLPos1 + 1))
                        Dim iDistaR As Integer = (iColR - ReadByte(Pt, wLPos1 + 2))
                        ' Uses Euclidean RGB distance and includes the boundary: with ec pure red
                        ' (255, 0, 0), pixel (250, 0, 0) is 5 away and counts when ed is 5 or
                        ' more, while ed = 0 accepts only the exact colour.
                        If ed >= Math.Sqrt(iDistaR * iDistaR + iDistaG * iDistaG + iDistaB * iDistaB) Then
                            d += 1
                        End If
                    End If
                    ' n counts every sampled pixel. After the loops the rate is floored to 0.01
                    ' percent, so d = 1 and n = 3 give 33.33. An empty rect1 leaves n at 0, which
                    ' makes the rate NaN and the result False.
                    n += 1
                Next wDY
            Next wDX

            '表記は0.01%単位で計算
            val = Math.Floor(d * 10000 / n) / 100

            ' 基準以上か判定
            TF = (val >= CDbl(cr))

            '前回参照以降が上限以上か判定
            Dim curComp As PeaceCompParm
            ' Log entries start at index 1, and index 0 stays unused.
            Dim curClear As Boolean = False

            If m_peace_log_cnt = 0 Then
                '初回
                curClear = True
            Else
                ' The newest entry is compared on window, stretch mode, compare mode, increment,
                ' threshold, rate and result. Only an exact match on all of these merges the call
                ' into that entry.
                curComp = m_peace_log(m_peace_log_cnt)
                If curComp.hWnd.Equals(hWnd) AndAlso _
                    curComp.Order = StretchMode AndAlso _
                    curComp.Mode = cm AndAlso _
                    curComp.Incr = inc AndAlso _
                    curComp.MinRate = CDbl(cr) AndAlso _
                    curComp.Rate = val AndAlso _
                    curComp.Result = TF Then
                    '前回と比率が同じならグルーピング
                    m_peace_log(m_peace_log_cnt).Rect1 = Rectangle.Union(curComp.Rect1, rect1)
                    m_peace_log(m_peace_log_cnt).Rect2 = Rectangle.Union(curComp.Rect2, rect2)
                Else
                    curClear = True
                End If
            End If
            If curClear Then
                ' Each new entry grows the array by one, and ReDim Preserve copies the existing
                ' entries into the larger array.
                m_peace_log_cnt += 1
                ReDim Preserve m_peace_log(0 To m_peace_log_cnt)
                m_peace_log(m_peace_log_cnt).hWnd = hWnd
                m_peace_log(m_peace_log_cnt).Incr = inc
                m_peace_log(m_peace_log_cnt).Order = StretchMode
                m_peace_log(m_peace_log_cnt).Mode = cm
                m_peace_log(m_peace_log_cnt).MinRate = CDbl(cr)
                m_peace_log(m_peace_log_cnt).Rect1 = rect1
                m_peace_log(m_peace_log_cnt).Rect2 = rect2
                m_peace_log(m_peace_log_cnt).Rate = val
                m_peace_log(m_peace_log_cnt).Result = TF
            End If
            Return TF
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private m_peace_bdt As System.Drawing.Imaging.BitmapData
    Private m_peace_log_cnt As Integer = 0

    Public Sub New()
        ' m_buff gets 2001 elements, indexes 0 through 2000.
        ReDim m_buff(0 To 2000)
        m_shInfo.szDisplayName = New String(Chr(0), 260)
        m_shInfo.szTypeName = New String(Chr(0), 80)
        m_shInfoLength = SizeOf(m_shInfo)
        'データテーブル
        m_IconList = New ImageList
        With m_IconList
            .ColorDepth = ColorDepth.Depth32Bit
            .TransparentColor = Color.Black
            ' The stock application icon takes index 0 of the image list, ahead of any icons added
            ' later.
            .Images.Add(System.Drawing.SystemIcons.Application)
        End With

        ' The column names and types are fixed here, so any row written to Item has to supply
        ' values that fit them.
        Item = New DataTable
        With Item.Columns
            .Add("TreeLevel", GetType(Integer))
            .Add("ZOrder", GetType(Integer))
            .Add("ProcessId", GetType(Integer))
            .Add("CurrentHwnd", GetType(Integer))
            .Add("ParentHwnd", GetType(Integer))
            .Add("RootHwnd", GetType(Integer))
            .Add("OwnerHwnd", GetType(Integer))
            .Add("ClassName", GetType(String))
            .Add("Title", GetType(String))
            .Add("AppPath", GetType(String))
            .Add("IconHwnd", GetType(Integer))
            .Add("IconIndex", GetType(Integer))
            .Add("Left", GetType(Integer))
            .Add("Top", GetType(Integer))
            .Add("Right", GetType(Integer))
            .Add("Bottom", GetType(Integer))
            .Add("WindowState", GetType(String))
            .Add("Row", GetType(Integer))
            .Add("Capture", GetType(String))
            .Add("Stretch", GetType(String))
            .Add("StretchType", GetType(String))
            .Add("StretchDummyChain", GetType(String))
            .Add("StretchTrueRateX", GetType(Double))
            .Add("StretchFalseRateX", GetType(Double))
            .Add("StretchTrueRateY", GetType(Double))
            .Add("StretchFalseRateY", GetType(Double))
            .Add("Left2", GetType(String))
            .Add("Top2", GetType(String))
            .Add("Right2", GetType(String))
            .Add("Bottom2", GetType(String))
            .Add("LayeredAttr", GetType(String))
            .Add("TreeTitle", GetType(String))
            .Add("WindowStyles", GetType(String))
            .Add("AdjustmentX", GetType(Integer))
            .Add("AdjustmentY", GetType(Integer))
        End With
    End Sub
    ''' <summary>
    ''' Releases the window list and the image first, then disposes the icon list and the table and
    ''' drops the references.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FreeWindows()
        ReleaseImage()
        m_buff = Nothing
        m_shInfo = Nothing
        m_IconList.Dispose()
        m_IconList = Nothing
        Item.Dispose()
        Item = Nothing
    End Sub
End Class
