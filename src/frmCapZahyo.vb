''' <summary>
''' Shows a movable, resizable frame whose inner rectangle sits 4 pixels inside the form's bounds,
''' and keeps four numeric controls on g_frmWindowSearch in step with that rectangle. The g_ members
''' convert between the inner rectangle and the form's Location and Size. Each Move or Resize writes
''' the inner edges to the other form, either as absolute values or as offsets from the m_BaseZahyo
''' fields, and m_CalcStop keeps those writes from running nested. A Panel1 mouse press picks a drag
''' mode and records a snapshot, MouseMove rebuilds the bounds from that snapshot plus the cursor
''' delta, and MouseUp ends the drag. Arrow keys nudge the same geometry by one pixel when no drag
''' is active.
''' </summary>
Public Class frmCapZahyo

    ''' <summary>
    ''' The form extends this many pixels past the inner rectangle on every side, so g_SetBoundsSize
    ''' subtracts it from X and Y and adds twice it to Width and Height, and the g_ getters undo
    ''' that.
    ''' </summary>
    Private Const BOUND_POINT_MERG_TOPLEFT As Integer = 4
    Private Const BOUND_POINT_MERG_RIGHTDW As Integer = 8
    ''' <summary>
    ''' Hit-test widths for Panel1 presses in client coordinates: within 8 pixels of the left or top
    ''' edge, or within 12 of the right or bottom edge (measured from the form's full Width and
    ''' Height), grabs that edge, and meeting both grabs a corner. Example: with Width 200, X 190 is
    ''' at least 188, so it counts as the right edge.
    ''' </summary>
    Private Const CLICK_POINT_MERG_TOPLEFT As Integer = 8
    Private Const CLICK_POINT_MERG_RIGHTDW As Integer = 12

    ''' <summary>
    ''' Set while Move or Resize is writing to the other form, so any Move or Resize raised on this
    ''' form during those writes returns at once. Being Public, it can also be set from outside the
    ''' form to hold back that syncing.
    ''' </summary>
    Public m_CalcStop As Boolean
    ''' <summary>
    ''' Subtracted from the matching inner edge when the mode combo is not CAP_ZAHYO_MODE_ZET, which
    ''' turns the reported numbers into offsets. For example, inner left 300 with base 100 reports
    ''' 200.
    ''' </summary>
    Public m_BaseZahyoTop As Integer
    Public m_BaseZahyoLeft As Integer
    Public m_BaseZahyoRight As Integer
    Public m_BaseZahyoBottom As Integer

    ''' <summary>
    ''' Empty while idle, and "move" or one of the "size:" strings while a drag runs. MouseDown sets
    ''' it, MouseMove reads it and MouseUp clears it, and KeyDown does nothing while it is not
    ''' empty.
    ''' </summary>
    Private m_MouseMode As String = String.Empty
    ''' <summary>
    ''' Snapshot taken at the press: the cursor in screen and client coordinates and the form's
    ''' bounds. MouseMove derives every new position from this snapshot plus the total cursor delta
    ''' rather than step by step, so the edges that are meant to stay fixed stay exactly where they
    ''' were.
    ''' </summary>
    Private m_DownPointS As Point
    Private m_DownPointC As Point
    Private m_DownRect As Rectangle

    Public Sub g_SetBoundsPoint(Left As Integer, Top As Integer,
                                Right As Integer, Bottom As Integer)
        ' Turns edge coordinates into a size: (100, 50, 300, 250) becomes 200 by 200 at (100, 50).
        g_SetBoundsSize(Left, Top, Right - Left, Bottom - Top)
    End Sub
    Public Sub g_SetBoundsSize(X As Integer, Y As Integer,
                               Width As Integer, Height As Integer)
        ' Example: X 100, Y 50, 200 by 200 gives Location (96, 46) and Size 208 by 208, so the
        ' inner area lands on the requested rectangle.
        Location = New Point(X - BOUND_POINT_MERG_TOPLEFT, Y - BOUND_POINT_MERG_TOPLEFT)
        Size = New Size(Width + (BOUND_POINT_MERG_TOPLEFT * 2), Height + (BOUND_POINT_MERG_TOPLEFT * 2))
    End Sub
    ''' <summary>
    ''' The getters reverse the margin, so after g_SetBoundsSize(100, 50, 200, 200) this returns 100
    ''' and g_Width returns 200.
    ''' </summary>
    Public Function g_X() As Integer
        Return Left + BOUND_POINT_MERG_TOPLEFT
    End Function
    Public Function g_Y() As Integer
        Return Top + BOUND_POINT_MERG_TOPLEFT
    End Function
    Public Function g_Width() As Integer
        Return Width - (BOUND_POINT_MERG_TOPLEFT * 2)
    End Function
    Public Function g_Height() As Integer
        Return Height - (BOUND_POINT_MERG_TOPLEFT * 2)
    End Function
    Public Function g_Left() As Integer
        Return g_X()
    End Function
    Public Function g_Top() As Integer
        Return g_Y()
    End Function
    ''' <summary>
    ''' Right and Bottom are Left + Width and Top + Height, the same convention g_SetBoundsPoint
    ''' uses when it takes Right - Left.
    ''' </summary>
    Public Function g_Right() As Integer
        Return g_Left() + g_Width()
    End Function
    Public Function g_Bottom() As Integer
        Return g_Top() + g_Height()
    End Function

    Private Sub frmCapZahyo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_CalcStop = False
    End Sub

    ''' <summary>
    ''' Runs only when nudCapZahyoLeft is enabled. It copies the inner edges into the four numeric
    ''' controls, and assigning a value outside a NumericUpDown's Minimum to Maximum range throws,
    ''' so those ranges must cover every position the frame can reach.
    ''' </summary>
    Private Sub frmCapZahyo_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If m_CalcStop = False Then
            m_CalcStop = True

            If g_frmWindowSearch.nudCapZahyoLeft.Enabled = True Then
                ' CAP_ZAHYO_MODE_ZET reports absolute edges, and any other mode subtracts the
                ' matching m_BaseZahyo value from each edge.
                If g_frmWindowSearch.cbxCapZahyoMode.SelectedIndex = CAP_ZAHYO_MODE_ZET Then
                    g_frmWindowSearch.nudCapZahyoLeft.Value = g_Left()
                    g_frmWindowSearch.nudCapZahyoTop.Value = g_Top()
                    g_frmWindowSearch.nudCapZahyoRight.Value = g_Left() + g_Width()
                    g_frmWindowSearch.nudCapZahyoBottom.Value = g_Top() + g_Height()
                Else
                    g_frmWindowSearch.nudCapZahyoLeft.Value = g_Left() - m_BaseZahyoLeft
                    g_frmWindowSearch.nudCapZahyoTop.Value = g_Top() - m_BaseZahyoTop
                    g_frmWindowSearch.nudCapZahyoRight.Value = g_Left() + g_Width() - m_BaseZahyoRight
                    g_frmWindowSearch.nudCapZahyoBottom.Value = g_Top() + g_Height() - m_BaseZahyoBottom
                End If
            End If

            m_CalcStop = False
        End If
    End Sub

    ''' <summary>
    ''' Same sync as Resize. A pure move shifts each pair of opposite edges by the same amount, and
    ''' the width and height stay unchanged.
    ''' </summary>
    Private Sub frmCapZahyo_Move(sender As Object, e As EventArgs) Handles Me.Move
        If m_CalcStop = False Then
            m_CalcStop = True

            If g_frmWindowSearch.nudCapZahyoLeft.Enabled = True Then
                If g_frmWindowSearch.cbxCapZahyoMode.SelectedIndex = CAP_ZAHYO_MODE_ZET Then
                    g_frmWindowSearch.nudCapZahyoLeft.Value = g_Left()
                    g_frmWindowSearch.nudCapZahyoTop.Value = g_Top()
                    g_frmWindowSearch.nudCapZahyoRight.Value = g_Left() + g_Width()
                    g_frmWindowSearch.nudCapZahyoBottom.Value = g_Top() + g_Height()
                Else
                    g_frmWindowSearch.nudCapZahyoLeft.Value = g_Left() - m_BaseZahyoLeft
                    g_frmWindowSearch.nudCapZahyoTop.Value = g_Top() - m_BaseZahyoTop
                    g_frmWindowSearch.nudCapZahyoRight.Value = g_Left() + g_Width() - m_BaseZahyoRight
                    g_frmWindowSearch.nudCapZahyoBottom.Value = g_Top() + g_Height() - m_BaseZahyoBottom
                End If
            End If

            m_CalcStop = False
        End If
    End Sub

    ''' <summary>
    ''' A new gesture starts only when idle. The snapshot is taken for every button, a left press
    ''' picks a resize zone and a right press picks move.
    ''' </summary>
    Private Sub Panel1_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel1.MouseDown
        If m_MouseMode.Equals(String.Empty) = True Then
            m_DownPointS = Cursor.Position
            m_DownPointC = PointToClient(Cursor.Position)
            m_DownRect = New Rectangle(Location, Size)

            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Select Case True takes the first case that holds, so corners are tested before
                ' single edges. Example: with Width 200 and Height 100, a press at client (195, 5)
                ' meets X >= 188 and Y <= 8 and becomes "size:右上".
                Select Case True
                    Case m_DownPointC.X <= CLICK_POINT_MERG_TOPLEFT And m_DownPointC.Y <= CLICK_POINT_MERG_TOPLEFT
                        m_MouseMode = "size:左上"
                    Case m_DownPointC.X >= Width - CLICK_POINT_MERG_RIGHTDW And m_DownPointC.Y >= Height - CLICK_POINT_MERG_RIGHTDW
                        m_MouseMode = "size:右下"
                    Case m_DownPointC.X >= Width - CLICK_POINT_MERG_RIGHTDW And m_DownPointC.Y <= CLICK_POINT_MERG_TOPLEFT
                        m_MouseMode = "size:右上"
                    Case m_DownPointC.X <= CLICK_POINT_MERG_TOPLEFT And m_DownPointC.Y >= Height - CLICK_POINT_MERG_RIGHTDW
                        m_MouseMode = "size:左下"

                    Case m_DownPointC.X <= CLICK_POINT_MERG_TOPLEFT
                        m_MouseMode = "size:左"
                    Case m_DownPointC.Y <= CLICK_POINT_MERG_TOPLEFT
                        m_MouseMode = "size:上"
                    Case m_DownPointC.X >= Width - CLICK_POINT_MERG_RIGHTDW
                        m_MouseMode = "size:右"
                    Case m_DownPointC.Y >= Height - CLICK_POINT_MERG_RIGHTDW
                        m_MouseMode = "size:下"

                    ' A left press in the interior leaves the mode empty, so no drag follows.
                    Case Else
                        m_MouseMode = String.Empty
                End Select
            End If

            ' A right press moves the frame from anywhere, whatever zone it is in, and overrides
            ' any mode the left-button test set.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                m_MouseMode = "move"
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub Panel1_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel1.MouseMove
        ' Starts from the current bounds, so a case that changes only the size or only the
        ' location keeps the other part.
        Dim li_Location As Point = Location
        Dim li_Size As Size = Size

        Select Case m_MouseMode
            Case "size:左上"
                ' The left and top edges follow the cursor, and the size is the original Right or
                ' Bottom minus the new edge, so the bottom-right corner stays put. Example: a
                ' snapshot of (100,100)-(300,250) with a delta of (-20, +10) gives Location (80,
                ' 110) and Size 220 by 140.
                li_Location = New Point(m_DownRect.Left + (Cursor.Position.X - m_DownPointS.X),
                                        m_DownRect.Top + (Cursor.Position.Y - m_DownPointS.Y))
                li_Size = New Size((m_DownRect.Right - (m_DownRect.Left + (Cursor.Position.X - m_DownPointS.X))),
                                   (m_DownRect.Bottom - (m_DownRect.Top + (Cursor.Position.Y - m_DownPointS.Y))))

            ' Location is unchanged, and the width and height grow by the cursor delta.
            Case "size:右下"
                'Zポイントは固定
                li_Size = New Size((m_DownRect.Width + (Cursor.Position.X - m_DownPointS.X)),
                                   (m_DownRect.Height + (Cursor.Position.Y - m_DownPointS.Y)))

            ' Left stays fixed while top follows the Y delta. Width grows with the X delta, and
            ' height shrinks as the top moves down, which keeps Bottom fixed.
            Case "size:右上"
                'Zポイントのxは固定 
                li_Location = New Point((m_DownRect.Left),
                                        (m_DownRect.Top + (Cursor.Position.Y - m_DownPointS.Y)))
                li_Size = New Size(((m_DownRect.Right - m_DownRect.Left) + (Cursor.Position.X - m_DownPointS.X)),
                                   (m_DownRect.Bottom - (m_DownRect.Top + (Cursor.Position.Y - m_DownPointS.Y))))

            ' Mirror of the top-right case: top stays fixed, left follows X with Right kept fixed,
            ' and height grows with the Y delta.
            Case "size:左下"
                'Zポイントのyは固定 
                li_Location = New Point((m_DownRect.Left + (Cursor.Position.X - m_DownPointS.X)),
                                        (m_DownRect.Top))
                li_Size = New Size((m_DownRect.Right - (m_DownRect.Left + (Cursor.Position.X - m_DownPointS.X))),
                                   ((m_DownRect.Bottom - m_DownRect.Top) + (Cursor.Position.Y - m_DownPointS.Y)))

            ' Single-edge cases change one axis only. The other axis keeps the snapshot's position
            ' and size.
            Case "size:左"
                li_Location = New Point(m_DownRect.Left + (Cursor.Position.X - m_DownPointS.X), m_DownRect.Top)
                li_Size = New Size(m_DownRect.Right - (m_DownRect.Left + (Cursor.Position.X - m_DownPointS.X)), m_DownRect.Bottom - m_DownRect.Top)
            Case "size:右"
                'Zポイントは固定 
                li_Size = New Size(((m_DownRect.Right - m_DownRect.Left) + (Cursor.Position.X - m_DownPointS.X)), (m_DownRect.Bottom - m_DownRect.Top))
            Case "size:上"
                'Zポイントのxは固定 
                li_Location = New Point((m_DownRect.Left),
                                        (m_DownRect.Top + (Cursor.Position.Y - m_DownPointS.Y)))
                li_Size = New Size((m_DownRect.Right - m_DownRect.Left), (m_DownRect.Bottom - (m_DownRect.Top + (Cursor.Position.Y - m_DownPointS.Y))))
            Case "size:下"
                'Zポイントのyは固定 
                li_Size = New Size((m_DownRect.Right - m_DownRect.Left), ((m_DownRect.Bottom - m_DownRect.Top) + (Cursor.Position.Y - m_DownPointS.Y)))

            ' Only the location changes, so the size stays at the current Size.
            Case "move"
                li_Location = New Point(m_DownRect.Left + (Cursor.Position.X - m_DownPointS.X),
                                        (m_DownRect.Top + (Cursor.Position.Y - m_DownPointS.Y)))

            ' Hover feedback while idle. It uses the same zones and order as MouseDown, so the
            ' cursor shape matches the mode a left press would pick, and the interior leaves the
            ' cursor as it is.
            Case String.Empty
                Dim li_PointClient As Point = PointToClient(Cursor.Position)
                Select Case True
                    Case li_PointClient.X <= CLICK_POINT_MERG_TOPLEFT And li_PointClient.Y <= CLICK_POINT_MERG_TOPLEFT
                        Cursor = Cursors.SizeNWSE
                    Case li_PointClient.X >= Width - CLICK_POINT_MERG_RIGHTDW And li_PointClient.Y >= Height - CLICK_POINT_MERG_RIGHTDW
                        Cursor = Cursors.SizeNWSE
                    Case li_PointClient.X >= Width - CLICK_POINT_MERG_RIGHTDW And li_PointClient.Y <= CLICK_POINT_MERG_TOPLEFT
                        Cursor = Cursors.SizeNESW
                    Case li_PointClient.X <= CLICK_POINT_MERG_TOPLEFT And li_PointClient.Y >= Height - CLICK_POINT_MERG_RIGHTDW
                        Cursor = Cursors.SizeNESW

                    Case li_PointClient.X <= CLICK_POINT_MERG_TOPLEFT
                        Cursor = Cursors.SizeWE
                    Case li_PointClient.Y <= CLICK_POINT_MERG_TOPLEFT
                        Cursor = Cursors.SizeNS
                    Case li_PointClient.X >= Width - CLICK_POINT_MERG_RIGHTDW
                        Cursor = Cursors.SizeWE
                    Case li_PointClient.Y >= Height - CLICK_POINT_MERG_RIGHTDW
                        Cursor = Cursors.SizeNS

                    Case Else
                        'Nothing
                End Select

        End Select

        ' The new bounds are applied only if both sides are at least 10 pixels. Otherwise both the
        ' location and the size are dropped, so an edge dragged past the opposite one leaves the
        ' frame at its last accepted bounds. Because the geometry comes from the snapshot, moving
        ' back resumes normally. Setting Location and Size raises Move and Resize, which push the
        ' new values to the other form.
        If li_Size.Width >= 10 AndAlso li_Size.Height >= 10 Then
            Location = li_Location
            Size = li_Size
        End If
    End Sub

    ''' <summary>
    ''' Ends any drag and restores the default cursor, so the next press starts a fresh gesture.
    ''' </summary>
    Private Sub Panel1_MouseUp(sender As Object, e As MouseEventArgs) Handles Panel1.MouseUp
        If m_MouseMode.Equals(String.Empty) = False Then
            m_MouseMode = String.Empty
        End If

        If Cursor.Equals(Cursors.Default) = False Then
            Cursor = Cursors.Default
        End If
    End Sub

    'ウィンドウ透過
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        <Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.Demand,
            Flags:=Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
        Get
            ' Starts from the base parameters so the existing styles are kept, and ORs one more
            ' extended-style bit into them.
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H80
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' One-pixel nudges while idle. A plain arrow moves the whole frame. Ctrl+arrow moves the left
    ''' or top edge and keeps the opposite edge fixed. Shift+arrow moves the right or bottom edge,
    ''' and Shift wins over Ctrl.
    ''' </summary>
    Private Sub frmCapZahyo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If m_MouseMode.Equals(String.Empty) = True Then
            ' Refreshes the snapshot, so each key press works from the current bounds. This is
            ' harmless here because the mode is idle.
            m_DownPointS = Cursor.Position
            m_DownPointC = PointToClient(Cursor.Position)
            m_DownRect = New Rectangle(Location, Size)

            Dim li_Location As Point = Location
            Dim li_Size As Size = Size

            Select Case e.KeyCode
                Case Keys.Left
                    If e.Shift = False Then
                        li_Location = New Point(m_DownRect.Left - 1, m_DownRect.Top)
                        If e.Control = True Then
                            li_Size = New Size((m_DownRect.Right - (m_DownRect.Left - 1)), (m_DownRect.Bottom - m_DownRect.Top))
                        End If
                    Else
                        li_Size = New Size((m_DownRect.Right - (m_DownRect.Left + 1)), (m_DownRect.Bottom - m_DownRect.Top))
                    End If
                Case Keys.Right
                    If e.Shift = False Then
                        li_Location = New Point(m_DownRect.Left + 1, m_DownRect.Top)
                        If e.Control = True Then
                            li_Size = New Size((m_DownRect.Right - (m_DownRect.Left + 1)), (m_DownRect.Bottom - m_DownRect.Top))
                        End If
                    Else
                        li_Size = New Size((m_DownRect.Right - (m_DownRect.Left - 1)), (m_DownRect.Bottom - m_DownRect.Top))
                    End If

                Case Keys.Up
                    If e.Shift = False Then
                        li_Location = New Point(m_DownRect.Left, m_DownRect.Top - 1)
                        If e.Control = True Then
                            li_Size = New Size((m_DownRect.Right - m_DownRect.Left), (m_DownRect.Bottom - (m_DownRect.Top - 1)))
                        End If
                    Else
                        li_Size = New Size((m_DownRect.Right - m_DownRect.Left), (m_DownRect.Bottom - (m_DownRect.Top + 1)))
                    End If
                Case Keys.Down
                    If e.Shift = False Then
                        li_Location = New Point(m_DownRect.Left, m_DownRect.Top + 1)
                        If e.Control = True Then
                            li_Size = New Size((m_DownRect.Right - m_DownRect.Left), (m_DownRect.Bottom - (m_DownRect.Top + 1)))
                        End If
                    Else
                        li_Size = New Size((m_DownRect.Right - m_DownRect.Left), (m_DownRect.Bottom - (m_DownRect.Top - 1)))
                    End If

            End Select

            ' Same 10-pixel minimum as dragging. Example: width 10 with Ctrl+Right would give 9,
            ' so neither the size nor the location changes.
            If li_Size.Width >= 10 AndAlso li_Size.Height >= 10 Then
                Location = li_Location
                Size = li_Size
            End If
        End If
    End Sub
End Class
