' Converts between page millimetres and pixels in the picture box and draws the page and its grid
' into an off-screen bitmap. It also runs an undo/redo list that works by toggling entity delete
' flags, and copies out the live entities. The point-picking functions set OP_GET to -1 and pump
' messages until it becomes 0 or more, then convert the hit pixel to millimetres and optionally
' snap it to the grid. P_GRID is rebuilt by DRAW_PAGE and used for that snapping, so DrBmp must
' run before grid snapping gives current results.
Imports System.Drawing.Drawing2D

Partial Public Class coMain

    ''' <summary>
    ''' Fills DATA with a fresh list of every entity whose DEL_FLG is False and returns how many
    ''' were added. Common style fields are always copied, but only the geometry fields belonging to
    ''' the entity's TYPE are copied. When ENT_DATA is Nothing it returns 0 and leaves the caller's
    ''' DATA as it was, not replaced by an empty list.
    ''' </summary>
    Public Function GET_ENTITY(ByRef DATA As List(Of ENTITY)) As Integer

        If ENT_DATA Is Nothing Then Return 0

        DATA = New List(Of ENTITY)
        For i As Integer = 0 To ENT_DATA.Length - 1
            If ENT_DATA(i).DEL_FLG = False Then
                Dim lc As New ENTITY
                lc.TYPE = ENT_DATA(i).TYPE
                lc.CLR1 = ENT_DATA(i).CLR1
                lc.CLR2 = ENT_DATA(i).CLR2
                lc.CLR3 = ENT_DATA(i).CLR3
                lc.N_FLG = ENT_DATA(i).N_FLG
                lc.CLN1 = ENT_DATA(i).CLN1
                lc.CLN2 = ENT_DATA(i).CLN2
                lc.CLN3 = ENT_DATA(i).CLN3
                lc.LTYPE = ENT_DATA(i).LTYPE
                lc.LW = ENT_DATA(i).LW
                lc.ANG = ENT_DATA(i).ANG
                lc.ANG_X = ENT_DATA(i).ANG_X
                lc.ANG_Y = ENT_DATA(i).ANG_Y
                Select Case lc.TYPE
                    Case ENT_TYPE.LINE
                        lc.P1X = ENT_DATA(i).P1X
                        lc.P1Y = ENT_DATA(i).P1Y
                        lc.P2X = ENT_DATA(i).P2X
                        lc.P2Y = ENT_DATA(i).P2Y
                    Case ENT_TYPE.Rect
                        lc.S1X = ENT_DATA(i).S1X
                        lc.S1Y = ENT_DATA(i).S1Y
                        lc.Width = ENT_DATA(i).Width
                        lc.Height = ENT_DATA(i).Height
                    Case ENT_TYPE.Ellipse
                        lc.D1X = ENT_DATA(i).D1X
                        lc.D1Y = ENT_DATA(i).D1Y
                        lc.dWidth = ENT_DATA(i).dWidth
                        lc.dHeight = ENT_DATA(i).dHeight
                    Case ENT_TYPE.YAZI
                        lc.ya1X = ENT_DATA(i).ya1X
                        lc.ya1Y = ENT_DATA(i).ya1Y
                        lc.ya2X = ENT_DATA(i).ya2X
                        lc.ya2Y = ENT_DATA(i).ya2Y
                        lc.yaH = ENT_DATA(i).yaH
                        lc.yaH2 = ENT_DATA(i).yaH2
                        lc.yaL = ENT_DATA(i).yaL
                    Case ENT_TYPE.TEXT
                        lc.TPX = ENT_DATA(i).TPX
                        lc.TPY = ENT_DATA(i).TPY
                        lc.STR = ENT_DATA(i).STR
                        lc.TX_SIZE = ENT_DATA(i).TX_SIZE
                        lc.M_FONT = ENT_DATA(i).M_FONT
                        lc.JUST = ENT_DATA(i).JUST
                        lc.M_HABA = ENT_DATA(i).M_HABA
                    Case ENT_TYPE.POLY
                        ' The point array is grown one slot per element so the copy gets exactly
                        ' as many points as the source.
                        For j As Integer = 0 To ENT_DATA(i).F_POINT.Length - 1
                            ReDim Preserve lc.F_POINT(j)
                            lc.F_POINT(j) = ENT_DATA(i).F_POINT(j)
                        Next
                    Case ENT_TYPE.IMG
                        lc.iX = ENT_DATA(i).iX
                        lc.iY = ENT_DATA(i).iY
                        lc.iW = ENT_DATA(i).iW
                        lc.iH = ENT_DATA(i).iH
                        lc.iBmp = ENT_DATA(i).iBmp
                End Select
                DATA.Add(lc)
            End If
        Next
        Return DATA.Count
    End Function


    ''' <summary>
    ''' Passing vbNullString as the class name makes FindWindow match on the window title alone;
    ''' nothing happens when no window has that title.
    ''' </summary>
    Private Shared Sub ActivateWindow(ByVal winTitle As String)
        Dim winPtr As IntPtr = FindWindow(vbNullString, winTitle)

        If winPtr.Equals(IntPtr.Zero) = False Then
            SetForegroundWindow(winPtr)
        End If
    End Sub
    ''' <summary>
    ''' Hides TB1 when none of TBS1 to TBS8 is visible. It never makes TB1 visible again, so a
    ''' caller that re-shows an item must also show TB1.
    ''' </summary>
    Private Sub CHECK_MENU1()
        Dim tF As Boolean = False
        If TBS1.Visible = True Then tF = True
        If TBS2.Visible = True Then tF = True
        If TBS3.Visible = True Then tF = True
        If TBS4.Visible = True Then tF = True
        If TBS5.Visible = True Then tF = True
        If TBS6.Visible = True Then tF = True
        If TBS7.Visible = True Then tF = True
        If TBS8.Visible = True Then tF = True
        If tF = False Then TB1.Visible = False
    End Sub
    ''' <summary>
    ''' Same rule as CHECK_MENU1, applied to TB2 and items TBP1 to TBP11.
    ''' </summary>
    Private Sub CHECK_MENU2()
        Dim tF As Boolean = False
        If TBP1.Visible = True Then tF = True
        If TBP2.Visible = True Then tF = True
        If TBP3.Visible = True Then tF = True
        If TBP4.Visible = True Then tF = True
        If TBP5.Visible = True Then tF = True
        If TBP6.Visible = True Then tF = True
        If TBP7.Visible = True Then tF = True
        If TBP8.Visible = True Then tF = True
        If TBP9.Visible = True Then tF = True
        If TBP10.Visible = True Then tF = True
        If TBP11.Visible = True Then tF = True
        If tF = False Then TB2.Visible = False
    End Sub
    ''' <summary>
    ''' Returns the largest SORT_ID by sorting descending and taking the first element, or -1 when
    ''' ENT_DATA is Nothing.
    ''' </summary>
    Private Function GET_MAX_SORT_ID() As Integer
        If ENT_DATA Is Nothing Then Return -1
        Return ENT_DATA.OrderByDescending(Function(ENT) ENT.SORT_ID).Select(Function(ENT) ENT).ToArray(0).SORT_ID
    End Function
    ''' <summary>
    ''' Returns the smallest SORT_ID, but returns 1 both when ENT_DATA is Nothing and when the
    ''' smallest is 0. A negative minimum such as -3 is returned as is.
    ''' </summary>
    Private Function GET_MIN_SORT_ID() As Integer
        If ENT_DATA Is Nothing Then Return 1
        Dim lm() = ENT_DATA.OrderBy(Function(ENT) ENT.SORT_ID).Select(Function(ENT) ENT).ToArray()
        If lm(0).SORT_ID = 0 Then Return 1
        Return lm(0).SORT_ID
    End Function
    ''' <summary>
    ''' Rebuilds vBitmap at the current size of Pic and paints the page, then the entities, then the
    ''' optional notice into it. It returns False only when the bitmap cannot be created, and in
    ''' that case nothing is drawn.
    ''' </summary>
    Private Function DrBmp() As Boolean
        Try
            vBitmap = New Bitmap(Pic.Width, Pic.Height)
        Catch ex As Exception
            'System.OutOfMemoryException:
            'ムメインメモリ(システムメモリのこと。
            'VRAMの話ではない)に新しいオブジェクトを作成するのに十分なメモリがないことを示す時にスローされる例外。

            Return False
        End Try

        'Graphicsオブジェクトを作成する

        Dim g As Graphics = Graphics.FromImage(vBitmap)

        Pic.BackColor = Me.BackColor

        ' The page and grid go first so that the entities are painted on top of them. DRAW_PAGE
        ' also refreshes P_GRID here.
        Call DRAW_PAGE(g)

        'ここでPictureBox1に描く
        Call DRAW_ENTITY(g)

        ' When HYOUKA_FLG is set, a fixed notice is drawn at pixel (10,10) over everything else.
        If HYOUKA_FLG = True Then
            Dim sP As String
            sP = "LannoTor Draw KIT V1.2 評価バージョン" & vbCrLf &
                 "このバージョンは動作を評価・確認するためのバージョンです。開発作業にはお使いいただけません。" & vbCrLf
            sP = sP & "ご満足の結果がでた場合は製品(開発ライセンス)をご購入ください。 http://vendor.example"
            Dim myFont As Font = New Font("ＭＳ ゴシック", 10, System.Drawing.GraphicsUnit.Pixel)
            g.DrawString(sP, myFont, Brushes.Brown, 10, 10)
            myFont.Dispose()
        End If

        g.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Records one undo step at UNDO_PT + 1, or at 0 for the first record. ReDim Preserve sizes the
    ''' array to UNDO_PT + 1, so any redo entries past the new position are discarded. The record is
    ''' written only if some entity has INDEX_ID = dID. For moves and reorders, dID2 goes into
    ''' Next_ID as the entity that UNDO brings back.
    ''' </summary>
    Private Function SET_UNDO(ByVal dID As Integer, COM_N As UN_NO, Optional ByVal dID2 As Integer = 0) As Boolean
        If UNDO_DATA Is Nothing Then
            UNDO_PT = 0
        Else
            UNDO_PT += 1
        End If

        For s As Integer = 0 To ENT_DATA.Length - 1
            If ENT_DATA(s).INDEX_ID = dID Then
                ReDim Preserve UNDO_DATA(UNDO_PT)
                UNDO_DATA(UNDO_PT).ID = dID
                UNDO_DATA(UNDO_PT).COM_NAME = COM_N
                UNDO_DATA(UNDO_PT).Next_ID = dID2
                Exit For
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' UNDO_PT indexes the most recently applied record. Creation and copy records are undone by
    ''' flagging their entity deleted, and a delete record by clearing the flag. For move-type
    ''' records, the entity in ID is hidden and the one in Next_ID is shown. The pointer then steps
    ''' back and the bitmap is redrawn.
    ''' </summary>
    Private Function UNDO() As Boolean
        If UNDO_PT < 0 Then
            UNDO_PT = -1
            Return False
        End If
        Select Case UNDO_DATA(UNDO_PT).COM_NAME
            Case UN_NO.ELLIPSE, UN_NO.FREELINE, UN_NO.IMG, UN_NO.LINE, UN_NO.RECT, UN_NO.YAZI, UN_NO.TEXT
                Call INDEX_DEL(UNDO_DATA(UNDO_PT).ID)
            Case UN_NO.DEL
                Call INDEX_F(UNDO_DATA(UNDO_PT).ID)
            ' For example, a record with ID 7 and Next_ID 3 hides entity 7 and restores entity 3.
            Case UN_NO.MOVE, UN_NO.UP, UN_NO.DN, UN_NO.IMG_UP_DN
                Call INDEX_FF(UNDO_DATA(UNDO_PT).ID, UNDO_DATA(UNDO_PT).Next_ID)
            Case UN_NO.COPY
                Call INDEX_DEL(UNDO_DATA(UNDO_PT).ID)
        End Select

        UNDO_PT -= 1
        Call DrBmp()
        Pic.Refresh()
        Return True
    End Function
    ''' <summary>
    ''' Steps UNDO_PT forward and applies the record there with each effect reversed relative to
    ''' UNDO, so Next_ID is hidden and ID shown for move-type records. It returns False when there
    ''' is no record past the pointer.
    ''' </summary>
    Private Function REDO() As Boolean
        If UNDO_DATA Is Nothing Then Return False
        If UNDO_PT = UNDO_DATA.Length - 1 Then Return False

        UNDO_PT += 1

        Select Case UNDO_DATA(UNDO_PT).COM_NAME
            Case UN_NO.ELLIPSE, UN_NO.FREELINE, UN_NO.IMG, UN_NO.LINE, UN_NO.RECT, UN_NO.YAZI, UN_NO.TEXT
                Call INDEX_F(UNDO_DATA(UNDO_PT).ID)
            Case UN_NO.DEL
                Call INDEX_DEL(UNDO_DATA(UNDO_PT).ID)
            Case UN_NO.MOVE, UN_NO.UP, UN_NO.DN, UN_NO.IMG_UP_DN
                Call INDEX_FF(UNDO_DATA(UNDO_PT).Next_ID, UNDO_DATA(UNDO_PT).ID)
            Case UN_NO.COPY
                Call INDEX_F(UNDO_DATA(UNDO_PT).ID)
        End Select

        Call DrBmp()
        Pic.Refresh()
        Return True
    End Function
    ''' <summary>
    ''' Sets DEL_FLG on every entity with the given INDEX_ID, not just the first, so all elements
    ''' sharing an index are hidden together.
    ''' </summary>
    Private Function INDEX_DEL(ByVal dIndex As Integer) As Boolean
        If ENT_DATA Is Nothing Then Return False
        For i As Integer = 0 To ENT_DATA.Length - 1
            If ENT_DATA(i).INDEX_ID = dIndex Then
                ENT_DATA(i).DEL_FLG = True
            End If
        Next
        Pic.Refresh()
        Return True
    End Function
    ''' <summary>
    ''' Clears DEL_FLG on every entity with the given INDEX_ID, so all elements sharing an index are
    ''' shown again.
    ''' </summary>
    Private Function INDEX_F(ByVal dIndex As Integer) As Boolean
        If ENT_DATA Is Nothing Then Return False
        For i As Integer = 0 To ENT_DATA.Length - 1
            If ENT_DATA(i).INDEX_ID = dIndex Then
                ENT_DATA(i).DEL_FLG = False
            End If
        Next
        Pic.Refresh()
        Return True
    End Function
    ''' <summary>
    ''' Hides dIndex and shows dIndex2 in a single pass. If both are the same, the second assignment
    ''' wins and the entity ends up visible.
    ''' </summary>
    Private Function INDEX_FF(ByVal dIndex As Integer, ByVal dIndex2 As Integer) As Boolean
        If ENT_DATA Is Nothing Then Return False
        For i As Integer = 0 To ENT_DATA.Length - 1
            If ENT_DATA(i).INDEX_ID = dIndex Then ENT_DATA(i).DEL_FLG = True
            If ENT_DATA(i).INDEX_ID = dIndex2 Then ENT_DATA(i).DEL_FLG = False
        Next
        Pic.Refresh()
        Return True
    End Function

    ''' <summary>
    ''' Rounds half up at s decimal places, or at the 10^-s place when s &lt;= 0. With X=2.345 and
    ''' s=2, i=100 and Int(235)/100 = 2.35. With X=47 and s=-1, Int(4.7+0.5)*10 = 50.
    ''' </summary>
    Private Function Round4(ByVal X As Single, ByVal s As Integer) As Single
        Dim i As Single
        i = 10 ^ Math.Abs(s)
        If s > 0 Then '小数点以下を四捨五入
            Round4 = Int(X * i + 0.5) / i
        Else '整数を四捨五入
            Round4 = Int(X / i + 0.5) * i
        End If
    End Function

    ''' <summary>
    ''' Adds 0.9 in place of a full unit before truncating. With s=2, X=2.341 gives
    ''' Int(234.1+0.9)=235, so 2.35, but 2.3405 gives Int(234.95)=234, so 2.34.
    ''' </summary>
    Private Function RoundUp(ByVal X As Single, ByVal s As Integer) As Single
        Dim i As Single
        i = 10 ^ Math.Abs(s)
        If s > 0 Then '小数点以下を切り上げ
            RoundUp = Int(X * i + 0.9) / i
        Else '整数を切り上げ
            RoundUp = Int(X / i + 0.9) * i
        End If
    End Function

    ''' <summary>
    ''' For s &gt; 0, the number of digits after "." in CStr(X) is counted first. If there are no
    ''' more than s, X is returned untouched. Otherwise it truncates: X=1.234 with s=2 has 3 digits
    ''' and gives Int(123.4)/100 = 1.23, while X=1.2 comes back as 1.2.
    ''' </summary>
    Private Function RoundDown(ByVal X As Single, ByVal s As Integer) As Single
        Dim i As Single
        i = 10 ^ Math.Abs(s)
        If s > 0 Then '小数点以下を切り捨て
            If Len(CStr(X)) - Len(Microsoft.VisualBasic.Left(CStr(X), InStr(CStr(X), "."))) <= s Then
                RoundDown = X
            Else
                RoundDown = Int(X * i) / i
            End If
        Else '整数を切り捨て
            ' Because i cancels out here, this is Int(X), which floors toward negative infinity,
            ' so -2.5 becomes -3.
            RoundDown = Int(X / i * i)
        End If
    End Function
    ''' <summary>
    ''' mm_dot is the pixel count per millimetre; dotTomm below divides by it to go back.
    ''' </summary>
    Private Function mmTodot(ByVal mm As Double) As Single
        Return CSng(mm * mm_dot)
    End Function
    Private Function pointTomm(ByVal pt As Integer) As Single
        Return CSng(pt * 0.35)
    End Function
    ''' <summary>
    ''' Uses the same 0.35 factor as pointTomm, floored by RoundDown: 1 mm gives floor(2.857) = 2.
    ''' </summary>
    Private Function mmTopoint(ByVal mm As Single) As Single
        Return RoundDown(mm / 0.35, 0)
    End Function
    ''' <summary>
    ''' Converts the value to points with mmTopoint, divides by mm_dot and floors the result.
    ''' </summary>
    Private Function PT_SET(ByVal pt As Single) As Single
        Dim pg As Single
        pg = mmTopoint(pt)
        Return RoundDown(pg / mm_dot, 0)
    End Function


    Private Function dotTomm(ByVal dot As Integer) As Double
        Return dot / mm_dot
    End Function
    ''' <summary>
    ''' Converts a pixel position in Pic to page millimetres; always returns True.
    ''' </summary>
    Private Function GET_MOUSE_PT(ByVal dX As Single, ByVal dY As Single, ByRef uX As Single, ByRef uY As Single) As Boolean
        uX = d_mx(dX)
        uY = d_my(dY)
        Return True
    End Function

    ''' <summary>
    ''' The viewport centre VPX (mm) sits at the middle of Pic. For example, with mm_dot=4,
    ''' Pic.Width=800 and VPX=0, x=10 mm maps to 40+400 = 440 px.
    ''' </summary>
    Private Function m_dx(ByVal xm As Single) As Single
        'CX,CY 用紙中点
        Return CSng(mmTodot(xm) + (Pic.Width / 2 - mmTodot(VPX)))
    End Function


    ''' <summary>
    ''' The Y axis is flipped, so positive millimetres go up the screen, and VPY is placed at the
    ''' vertical middle of Pic.
    ''' </summary>
    Private Function m_dy(ByVal ym As Single) As Single
        'CY CX 用紙中点
        Return CSng(mmTodot(-ym) + (Pic.Height / 2 + mmTodot(VPY)))
    End Function


    ''' <summary>
    ''' Inverse of m_dx. The pixel offset is rounded to a whole pixel by CInt before dividing, so
    ''' results are multiples of 1/mm_dot mm.
    ''' </summary>
    Private Function d_mx(ByVal xm As Single) As Single
        Return dotTomm(CInt(xm - Pic.Width / 2 + mmTodot(VPX)))
    End Function
    ''' <summary>
    ''' Inverse of m_dy, including the sign flip.
    ''' </summary>
    Private Function d_my(ByVal ym As Single) As Single
        Return -dotTomm(CInt(ym - (Pic.Height / 2 + mmTodot(VPY))))
    End Function
    ''' <summary>
    ''' Blocks while pumping messages until OP_GET is set to 0 or above, then returns that code. For
    ''' codes 0 and 1, PX and PY receive the hit point in mm; for any other code they receive 0.
    ''' OP_GET is left at -2 afterwards.
    ''' </summary>
    Private Function OpGetPoint(ByRef PX As Single, ByRef PY As Single) As Integer
        ' A call made while another pick is already waiting sets OP_GET to 2, which ends the outer
        ' wait with code 2 (zero point), and this call returns 99.
        If OP_GET = -1 Then
            OP_GET = 2
            Return 99
        End If
        Pic.Cursor = Cursors.Cross

        OP_GET = -1
        Do
            Application.DoEvents()
        Loop While OP_GET <= -1

        Select Case OP_GET
            Case 0, 1
                PX = d_mx(HIT_X)
                PY = d_my(HIT_Y)
                ' Snapping is skipped for freehand lines and zoom. Otherwise, with the grid shown
                ' and snapping on, the point moves to the grid point from P_MODE_GRID only when
                ' that point is closer than one grid spacing.
                If Not COM_ID = COM_NO.FREE_LINE And Not COM_ID = COM_NO.ZOOM_Z Then
                    If S_GRID_SHOW = True AndAlso S_GRID_SNAP = True Then
                        Dim lp As New PointF
                        lp.X = PX
                        lp.Y = PY
                        Dim p As PointF = P_MODE_GRID(lp)
                        If GET_DIST(lp, p) < S_GRID_WH Then
                            PX = p.X
                            PY = p.Y
                        End If
                    End If
                End If
            Case 2
                PX = 0
                PY = 0
            Case Else
                PX = 0
                PY = 0
        End Select
        Dim R As Integer = OP_GET
        Pic.Cursor = Cursors.Default
        OP_GET = -2
        Return R
    End Function
    ''' <summary>
    ''' Same wait and snap as OpGetPoint, but the cursor is built from the img resource bytes. Both
    ''' the cursor and its stream are disposed after the pick.
    ''' </summary>
    Private Function OpGetPoint_IMG(ByRef PX As Single, ByRef PY As Single) As Integer
        If OP_GET = -1 Then
            OP_GET = 2
            Return 99
        End If
        Dim mStream As New System.IO.MemoryStream(My.Resources.img)
        Dim IMG_CUR As New Cursor(mStream)
        Pic.Cursor = IMG_CUR

        OP_GET = -1
        Do
            Application.DoEvents()
        Loop While OP_GET <= -1

        Select Case OP_GET
            Case 0, 1
                PX = d_mx(HIT_X)
                PY = d_my(HIT_Y)
                If Not COM_ID = COM_NO.FREE_LINE And Not COM_ID = COM_NO.ZOOM_Z Then
                    If S_GRID_SHOW = True AndAlso S_GRID_SNAP = True Then
                        Dim lp As New PointF
                        lp.X = PX
                        lp.Y = PY
                        Dim p As PointF = P_MODE_GRID(lp)
                        If GET_DIST(lp, p) < S_GRID_WH Then
                            PX = p.X
                            PY = p.Y
                        End If
                    End If
                End If
            Case 2
                PX = 0
                PY = 0
            Case Else
                PX = 0
                PY = 0
        End Select
        Dim R As Integer = OP_GET
        Pic.Cursor = Cursors.Default
        IMG_CUR.Dispose()
        mStream.Dispose()
        OP_GET = -2
        Return R
    End Function
    ''' <summary>
    ''' Same wait as OpGetPoint, anchored at (dpX, dpY) in mm. D1 holds the anchor in pixels, and R1
    ''' and R2 both start at the anchor in mm. T_MODE stays True only for the duration of the wait.
    ''' </summary>
    Private Function OpGetRubber(ByVal dpX As Single, ByVal dpY As Single, ByRef PX As Single, ByRef PY As Single) As Integer
        If OP_GET = -1 Then
            OP_GET = 2
            ' Cancelling the outer wait also clears T_MODE and repaints, so its drawing does not
            ' stay on screen.
            T_MODE = False
            Pic.Refresh()
            Return 99
        End If

        Pic.Cursor = Cursors.Cross
        D1.X = m_dx(dpX)
        D1.Y = m_dy(dpY)
        R1.X = dpX
        R1.Y = dpY
        R2.X = dpX
        R2.Y = dpY

        T_MODE = True

        OP_GET = -1
        Do
            Application.DoEvents()
        Loop While OP_GET <= -1

        Select Case OP_GET
            Case 0, 1
                PX = d_mx(HIT_X)
                PY = d_my(HIT_Y)
                If Not COM_ID = COM_NO.FREE_LINE And Not COM_ID = COM_NO.ZOOM_Z Then
                    If S_GRID_SHOW = True AndAlso S_GRID_SNAP = True Then
                        Dim lp As New PointF
                        lp.X = PX
                        lp.Y = PY
                        Dim p As PointF = P_MODE_GRID(lp)
                        If GET_DIST(lp, p) < S_GRID_WH Then
                            PX = p.X
                            PY = p.Y
                        End If
                    End If
                End If
            Case 2
                PX = 0
                PY = 0
            Case Else
                PX = 0
                PY = 0
        End Select
        Dim R As Integer = OP_GET
        Pic.Cursor = Cursors.Default
        OP_GET = -2
        ' T_MODE is cleared before the repaint so the final paint runs with it off.
        T_MODE = False
        Pic.Refresh()
        Return R
    End Function
    ''' <summary>
    ''' Like OpGetRubber, but it sets only R1 and uses T_MODE2, which is likewise True only while
    ''' waiting.
    ''' </summary>
    Private Function OpGetCorner(ByVal dpx As Single, ByVal dpy As Single, ByRef PX As Single, ByRef PY As Single) As Integer
        If OP_GET = -1 Then
            OP_GET = 2
            T_MODE2 = False
            Pic.Refresh()
            Return 99
        End If

        Pic.Cursor = Cursors.Cross

        D1.X = m_dx(dpx)
        D1.Y = m_dy(dpy)
        R1.X = dpx
        R1.Y = dpy
        T_MODE2 = True
        OP_GET = -1
        Do
            Application.DoEvents()
        Loop While OP_GET <= -1

        Select Case OP_GET
            Case 0, 1
                PX = d_mx(HIT_X)
                PY = d_my(HIT_Y)
                If Not COM_ID = COM_NO.FREE_LINE And Not COM_ID = COM_NO.ZOOM_Z Then
                    If S_GRID_SHOW = True AndAlso S_GRID_SNAP = True Then
                        Dim lp As New PointF
                        lp.X = PX
                        lp.Y = PY
                        Dim p As PointF = P_MODE_GRID(lp)
                        If GET_DIST(lp, p) < S_GRID_WH Then
                            PX = p.X
                            PY = p.Y
                        End If
                    End If
                End If
            Case 2
                PX = 0
                PY = 0
            Case Else
                PX = 0
                PY = 0
        End Select
        Dim R As Integer = OP_GET
        Pic.Cursor = Cursors.Default
        OP_GET = -2
        T_MODE2 = False
        Pic.Refresh()
        Return R
    End Function
    ''' <summary>
    ''' Like OpGetCorner, but with the resource cursor.
    ''' </summary>
    Private Function OpGetCorner_IMG(ByVal dpx As Single, ByVal dpy As Single, ByRef PX As Single, ByRef PY As Single) As Integer
        If OP_GET = -1 Then
            OP_GET = 2
            T_MODE2 = False
            ' On cancel, theRectangle is drawn again with DrawReversibleFrame. Reversible frames
            ' are inverted, so drawing the same frame twice restores what was underneath.
            ControlPaint.DrawReversibleFrame(theRectangle, Color.Yellow, FrameStyle.Dashed)
            Return 99
        End If

        Dim mStream As New System.IO.MemoryStream(My.Resources.img)
        Dim IMG_CUR As New Cursor(mStream)
        Pic.Cursor = IMG_CUR

        D1.X = m_dx(dpx)
        D1.Y = m_dy(dpy)
        R1.X = dpx
        R1.Y = dpy
        T_MODE2 = True
        OP_GET = -1

        Do
            Application.DoEvents()
        Loop While OP_GET <= -1

        Select Case OP_GET
            Case 0, 1
                PX = d_mx(HIT_X)
                PY = d_my(HIT_Y)
                If Not COM_ID = COM_NO.FREE_LINE And Not COM_ID = COM_NO.ZOOM_Z Then
                    If S_GRID_SHOW = True AndAlso S_GRID_SNAP = True Then
                        Dim lp As New PointF
                        lp.X = PX
                        lp.Y = PY
                        Dim p As PointF = P_MODE_GRID(lp)
                        If GET_DIST(lp, p) < S_GRID_WH Then
                            PX = p.X
                            PY = p.Y
                        End If
                    End If
                End If
            Case 2
                PX = 0
                PY = 0
            Case Else
                PX = 0
                PY = 0
        End Select
        Dim R As Integer = OP_GET
        Pic.Cursor = Cursors.Default
        IMG_CUR.Dispose()
        mStream.Dispose()
        OP_GET = -2
        T_MODE2 = False
        Pic.Refresh()
        Return R
    End Function
    ''' <summary>
    ''' Draws a CW by CH mm sheet centred on the page origin, and optionally a grid every S_GRID_WH
    ''' mm. When the grid is shown, P_GRID is rebuilt from every crossing of the grid lines.
    ''' </summary>
    Private Function DRAW_PAGE(ByRef g As Graphics) As Boolean
        Dim LX As Single = -(CW / 2)
        Dim LY As Single = CH / 2
        Dim LX2 As Single = CW / 2
        Dim LY2 As Single = CH / 2
        Dim LX3 As Single = CW / 2
        Dim LY3 As Single = -(CH / 2)
        Dim LX4 As Single = -(CW / 2)
        Dim LY4 As Single = -(CH / 2)

        Dim PEN1 As New Pen(Color.DarkGray, 2)
        ' The two grey lines sit 1 px right of and below the right and bottom edges. Filling the
        ' white sheet afterwards keeps it on top, so only a thin edge shows along those two sides.
        g.DrawLine(PEN1, m_dx(LX2) + 1, m_dy(LY2) + 1, m_dx(LX3) + 1, m_dy(LY3) + 1)
        g.DrawLine(PEN1, m_dx(LX3) + 1, m_dy(LY3) + 1, m_dx(LX4) + 1, m_dy(LY4) + 1)
        g.FillRectangle(Brushes.White, m_dx(LX), m_dy(LY), mmTodot(CW), mmTodot(CH))

        Dim GX As Single
        Dim gXC As Integer
        Dim gXArr() As Single
        Dim GCX As Integer
        If S_GRID_SHOW = True Then
            Dim GY As Single
            Dim gYC As Integer
            Dim gYArr() As Single
            Dim GCY As Integer
            GX = 0.0
            ' Lines start at 0 and step outward both ways. For example, CW=200 and S_GRID_WH=10
            ' give gXC=10, which means 11 lines from 0 to 100 and 10 more from -10 to -100.
            gXC = RoundDown(CW / 2 / S_GRID_WH, 0)
            ReDim gXArr(RoundDown(CW / S_GRID_WH, 0))
            GCX = 0
            For i As Integer = 0 To gXC
                DRAW_LINE(g, GX, -(CH / 2), GX, CH / 2, Color.PowderBlue, 0)
                gXArr(GCX) = GX
                GX = GX + S_GRID_WH
                GCX += 1
            Next
            GX = -S_GRID_WH
            For i As Integer = 1 To gXC
                DRAW_LINE(g, GX, -(CH / 2), GX, CH / 2, Color.PowderBlue, 0)
                gXArr(GCX) = GX
                GX = GX - S_GRID_WH
                GCX += 1
            Next
            GY = 0.0
            gYC = RoundDown(CH / 2 / S_GRID_WH, 0)
            ReDim gYArr(RoundDown(CH / S_GRID_WH, 0))
            GCY = 0
            For i As Integer = 0 To gYC
                DRAW_LINE(g, -(CW / 2), GY, CW / 2, GY, Color.PowderBlue, 0)
                gYArr(GCY) = GY
                GY = GY + S_GRID_WH
                GCY += 1
            Next
            GY = -S_GRID_WH
            For i As Integer = 1 To gYC
                DRAW_LINE(g, -(CW / 2), GY, CW / 2, GY, Color.PowderBlue, 0)
                gYArr(GCY) = GY
                GY = GY - S_GRID_WH
                GCY += 1
            Next
            Dim pp As PointF
            ' Each draw with the grid shown replaces the snap list with all x-by-y combinations of
            ' the grid coordinates. With the grid hidden, the previous list is left untouched.
            P_GRID = New List(Of PointF)
            For xx As Integer = 0 To gXArr.Length - 1
                pp.X = gXArr(xx)
                For yy As Integer = 0 To gYArr.Length - 1
                    pp.Y = gYArr(yy)
                    P_GRID.Add(pp)
                Next
            Next
        End If
        PEN1.Dispose()
        Return True
    End Function


End Class
