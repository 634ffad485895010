' Draws the selected entities with an offset, tests whether an entity lies fully inside a
' rectangle, clips segments, and supplies plane geometry, rounding, zoom, pan and deletion for
' coMain. Inside tests go through CHECK_ENT, which orders the rectangle's corners and dispatches
' on TYPE to a per-type test that checks key points with CHECK_POINT's outcode, the same outcode
' ClipLine uses. Zoom and pan change only the scale mm_dot and the view centre VPX,VPY, and the
' zooms also reset the scroll bars; each then calls DrBmp and Refresh so the picture is rebuilt.
' Entity routines share ENT_DATA and its DEL_FLG, E_Lock and SFL flags: ENT_DEL only marks
' selected entries deleted and records undo steps, and DB_CL later drops the marked entries,
' renumbers them and clears the undo history.
Imports System.Math
Imports jalleFen.CsMain_DATA
Partial Public Class coMain



#Region "表示・更新"

    ''' <summary>
    ''' Draws each ENT_DATA entity that is selected (SFL), not deleted and not locked, shifted by IX
    ''' and IY, by handing its stored coordinates to the matching DRAW_*_H helper. Entities are
    ''' drawn in ascending SORT_ID order, so a higher SORT_ID paints over a lower one. Returns False
    ''' only when ENT_DATA is Nothing, otherwise True.
    ''' </summary>
    Private Function DRAW_SELECT_ENT(ByVal g As Graphics, ByVal IX As Single, ByVal IY As Single) As Boolean
        If ENT_DATA Is Nothing Then Return False
        Dim X1, Y1, X2, Y2 As Single
        Dim X3, Y3 As Single
        Dim pP() As PointF = Nothing
        ' Sorting into a new array leaves the order of ENT_DATA itself unchanged.
        Dim SORT_ENT() As ENT = (From EN In ENT_DATA Order By EN.SORT_ID Select EN).ToArray
        '-------------------------------------------------------------------------------
        '   プロットリストデータを表示する
        '-------------------------------------------------------------------------------
        For I As Integer = 0 To SORT_ENT.Length - 1
            With SORT_ENT(I)
                If .DEL_FLG Then Continue For
                If .E_Lock = True Then Continue For
                If Not .SFL Then Continue For
                ' Each case adds the offset only to position fields; sizes, colours and line
                ' widths pass through as stored.
                Select Case .TYPE
                    Case ENT_TYPE.LINE 'プロットデータがライン
                        X1 = .P1X + IX : Y1 = .P1Y + IY
                        X2 = .P2X + IX : Y2 = .P2Y + IY
                        DRAW_LINE_H(g, X1, Y1, X2, Y2, GET_COLOR(.CL), .LW)

                    Case ENT_TYPE.Rect 'プロットデータが四角
                        X3 = .S1X + IX : Y3 = .S1Y + IY
                        DRAW_RECT_H(g, X3, Y3, _
                                    .Width, .Height, _
                                    .CLR1, .CLR2, .CLR3, _
                                    .LW, .CLN1, .CLN2, .CLN3, _
                                    .N_FLG)
                    Case ENT_TYPE.Ellipse 'プロットデータが円・楕円
                        X3 = .D1X + IX : Y3 = .D1Y + IY
                        DRAW_ELLIPSE_H(g, X3, Y3, _
                                       .dWidth, .dHeight, _
                                       .CLR1, .CLR2, .CLR3, _
                                       .LW, .CLN1, .CLN2, .CLN3, _
                                       .N_FLG)
                    Case ENT_TYPE.YAZI
                        X1 = .ya1X + IX : Y1 = .ya1Y + IY
                        X2 = .ya2X + IX : Y2 = .ya2Y + IY
                        DRAW_YAZI_H(g, X1, Y1, X2, Y2, .yaH, .yaH2, .yaL, .CLR1, .CLR2, .CLR3, .LW, .CLN1, .CLN2, .CLN3, .N_FLG)
                    Case ENT_TYPE.TEXT
                        X1 = .TPX + IX : Y1 = .TPY + IY
                        DRAW_TEXT2_H(g, .STR, .ANG, .JUST, X1, Y1, .TX_SIZE, .M_HABA, &HFF, 0, 0, .M_FONT)
                    Case ENT_TYPE.POLY
                        ' The polyline's points are offset into pP, so F_POINT itself is not
                        ' moved.
                        For ii As Integer = 0 To .F_POINT.Length - 1
                            ReDim Preserve pP(ii)
                            pP(ii).X = .F_POINT(ii).X + IX
                            pP(ii).Y = .F_POINT(ii).Y + IY
                        Next ii
                        DRAW_FREE_LINE_H(g, pP, GET_COLOR(.CL), .LW, .CL2)
                    Case ENT_TYPE.IMG
                        X1 = .iX + IX : Y1 = .iY + IY
                        DRAW_IMG_H(g, X1, Y1, .iBmp, .iW, .iH)
                End Select
            End With
        Next
        Return True
    End Function

#End Region

#Region "オフセットチェック"
    ''' <summary>
    ''' Returns True when the entity lies entirely inside the window spanned by the two corners,
    ''' given in any order. The corners are first sorted so SX,SY holds the smaller X and Y and
    ''' EX,EY the larger; for example (10,0) and (0,5) give SX 0, SY 0, EX 10, EY 5.
    ''' </summary>
    Private Function CHECK_ENT(ByVal P1X As Single, ByVal P1Y As Single, _
                               ByVal P2X As Single, ByVal P2Y As Single, _
                               ByVal ENT As ENT) As Boolean
        CHECK_ENT = False
        Dim SX, SY, EX, EY As Single
        ' If the corners share an X or a Y, none of the four cases matches and SX, SY, EX, EY all
        ' stay 0.
        If P1X < P2X And P1Y > P2Y Then SX = P1X : SY = P2Y : EX = P2X : EY = P1Y
        If P1X > P2X And P1Y > P2Y Then SX = P2X : SY = P2Y : EX = P1X : EY = P1Y
        If P1X < P2X And P1Y < P2Y Then SX = P1X : SY = P1Y : EX = P2X : EY = P2Y
        If P1X > P2X And P1Y < P2Y Then SX = P2X : SY = P1Y : EX = P1X : EY = P2Y
        ' Any TYPE value other than these seven leaves CHECK_ENT False.
        Select Case ENT.TYPE
            Case ENT_TYPE.LINE : CHECK_ENT = CHECK_LINE(SX, SY, EX, EY, ENT)
            Case ENT_TYPE.Rect : CHECK_ENT = CHECK_RECT(SX, SY, EX, EY, ENT)
            Case ENT_TYPE.Ellipse : CHECK_ENT = CHECK_ELLPSE(SX, SY, EX, EY, ENT)
            Case ENT_TYPE.YAZI : CHECK_ENT = CHECK_YAZI(SX, SY, EX, EY, ENT)
            Case ENT_TYPE.TEXT : CHECK_ENT = CHECK_MOJI(SX, SY, EX, EY, ENT)
            Case ENT_TYPE.POLY : CHECK_ENT = CHECK_FREELINE(SX, SY, EX, EY, ENT)
            Case ENT_TYPE.IMG : CHECK_ENT = CHECK_IMG(SX, SY, EX, EY, ENT)
        End Select

    End Function
    ''' <summary>
    ''' The image counts as inside only when all four corners of the box iX..iX+iW by iY−iH..iY are;
    ''' a nonzero outcode on any corner returns False.
    ''' </summary>
    Private Function CHECK_IMG(ByVal P1X As Single, ByVal P1Y As Single, _
                                   ByVal P2X As Single, ByVal P2Y As Single, _
                                   ByVal ENT As ENT) As Boolean
        '   最大・最小座標での範囲チェック 
        If CHECK_POINT(ENT.iX, ENT.iY, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.iX + ENT.iW, ENT.iY, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.iX + ENT.iW, ENT.iY - ENT.iH, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.iX, ENT.iY - ENT.iH, P1X, P1Y, P2X, P2Y) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Every stored vertex must be inside, and the first outside vertex ends the test with False. A
    ''' zero-length F_POINT passes the test.
    ''' </summary>
    Private Function CHECK_FREELINE(ByVal P1X As Single, ByVal P1Y As Single, _
                                    ByVal P2X As Single, ByVal P2Y As Single, _
                                    ByVal ENT As ENT) As Boolean
        '   最大・最小座標での範囲チェック 
        For I As Integer = 0 To ENT.F_POINT.Length - 1
            If CHECK_POINT(ENT.F_POINT(I).X, ENT.F_POINT(I).Y, P1X, P1Y, P2X, P2Y) Then Return False
        Next I
        Return True

    End Function

    ''' <summary>
    ''' Only the anchor point TPX,TPY is tested; the extent of the string plays no part.
    ''' </summary>
    Private Function CHECK_MOJI(ByVal P1X As Single, ByVal P1Y As Single, _
                                   ByVal P2X As Single, ByVal P2Y As Single, _
                                   ByVal ENT As ENT) As Boolean
        '   最大・最小座標での範囲チェック 
        If CHECK_POINT(ENT.TPX, ENT.TPY, P1X, P1Y, P2X, P2Y) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Both arrow end points must lie inside; the head sizes yaH, yaH2 and yaL are not checked.
    ''' </summary>
    Private Function CHECK_YAZI(ByVal P1X As Single, ByVal P1Y As Single, _
                                   ByVal P2X As Single, ByVal P2Y As Single, _
                                   ByVal ENT As ENT) As Boolean
        If CHECK_POINT(ENT.ya1X, ENT.ya1Y, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.ya2X, ENT.ya2Y, P1X, P1Y, P2X, P2Y) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' A segment is inside when both its ends are, which suffices because the window is a
    ''' rectangle.
    ''' </summary>
    Private Function CHECK_LINE(ByVal P1X As Single, ByVal P1Y As Single, _
                                ByVal P2X As Single, ByVal P2Y As Single, _
                                ByVal ENT As ENT) As Boolean
        '   最大・最小座標での範囲チェック 
        If CHECK_POINT(ENT.P1X, ENT.P1Y, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.P2X, ENT.P2Y, P1X, P1Y, P2X, P2Y) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Same four-corner rule as CHECK_IMG, on the box S1X..S1X+Width by S1Y−Height..S1Y.
    ''' </summary>
    Private Function CHECK_RECT(ByVal P1X As Single, ByVal P1Y As Single, _
                                ByVal P2X As Single, ByVal P2Y As Single, _
                                ByVal ENT As ENT) As Boolean
        '   最大・最小座標での範囲チェック 
        If CHECK_POINT(ENT.S1X, ENT.S1Y, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.S1X + ENT.Width, ENT.S1Y, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.S1X + ENT.Width, ENT.S1Y - ENT.Height, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.S1X, ENT.S1Y - ENT.Height, P1X, P1Y, P2X, P2Y) Then Return False

        Return True

    End Function
    ''' <summary>
    ''' The ellipse is tested by the four corners of the box from D1X,D1Y across dWidth and down by
    ''' dHeight.
    ''' </summary>
    Private Function CHECK_ELLPSE(ByVal P1X As Single, ByVal P1Y As Single, _
                                ByVal P2X As Single, ByVal P2Y As Single, _
                                ByVal ENT As ENT) As Boolean
        '   最大・最小座標での範囲チェック 
        If CHECK_POINT(ENT.D1X, ENT.D1Y, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.D1X + ENT.dWidth, ENT.D1Y, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.D1X + ENT.dWidth, ENT.D1Y - ENT.dHeight, P1X, P1Y, P2X, P2Y) Then Return False
        If CHECK_POINT(ENT.D1X, ENT.D1Y - ENT.dHeight, P1X, P1Y, P2X, P2Y) Then Return False

        Return True

    End Function

#End Region

#Region "距離を求める---GET_DIST"
    ''' <summary>
    ''' Euclidean distance; for example (0,0) to (3,4) gives 5.
    ''' </summary>
    Private Function GET_DIST(ByVal P1X As Single, ByVal P1Y As Single, _
                              ByVal P2X As Single, ByVal P2Y As Single) As Single
        Dim w, h As Single
        w = Math.Abs(P2X - P1X)
        h = Math.Abs(P2Y - P1Y)
        GET_DIST = CSng(Math.Sqrt((w ^ 2) + (h ^ 2)))
    End Function
#End Region

#Region "角度を返す  ---   GET_ANGLE"
    ' p1座標よりみたｐ2座標の角度
    Private Function GET_ANGLE(ByVal P1X As Single, ByVal P1Y As Single, _
                               ByVal P2X As Single, ByVal P2Y As Single) As Double

        Dim Ax As Single
        Dim Ay As Single
        Dim sita As Double


        Ax = P2X - P1X               ' Ａ点とＢ点の座標の差を求めます
        Ay = P2Y - P1Y
        ' Atan2 takes Y first and returns radians in −π..π measured from +X; for example P1 (0,0)
        ' with P2 (0,2) gives π/2, and with P2 (−1,0) gives π.
        sita = Math.Atan2(Ay, Ax) ' ラジアンで返される値を求めます

        Return sita

    End Function
#End Region


#Region "POLOR関数による座標計算"
    ''' <summary>
    ''' Returns in outX,outY the point L away from (PX,PY) in direction ANG radians, the same
    ''' convention GET_ANGLE returns; for example (1,1), L 2, ANG 0 gives (3,1). Returns False only
    ''' if the calculation throws.
    ''' </summary>
    Private Function POLOR(ByVal PX As Single, ByVal PY As Single, ByVal L As Single, ByVal ANG As Double, _
                           ByRef outX As Single, ByRef outY As Single) As Boolean


        Try
            outX = CSng(PX + L * Math.Cos(ANG))
            outY = CSng(PY + L * Math.Sin(ANG))

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
#End Region


    ''' <summary>
    ''' Cohen–Sutherland style outcode of (X,Y) against the window wx1..wx2 by wy1..wy2, expecting
    ''' wx1 &lt; wx2 and wy1 &lt; wy2: bit 8 at or beyond wy2, 4 at or below wy1, 2 at or beyond
    ''' wx2, 1 at or below wx1. Points within NERZERO of an edge count as outside, so 0 means
    ''' strictly inside. With window (0,0)-(10,10) and NERZERO below 2, point (12,5) gives 2 and
    ''' (12,12) gives 10.
    ''' </summary>
    Private Function CHECK_POINT(ByVal X As Single, ByVal Y As Single, _
                                 ByVal wx1 As Single, ByVal wy1 As Single, _
                                           ByVal wx2 As Single, ByVal wy2 As Single) As Integer
        Dim k As Integer = 0

        If (Y - wy2) > -NERZERO Then k = k Or &H8
        If (Y - wy1) < NERZERO Then k = k Or &H4
        If (X - wx2) > -NERZERO Then k = k Or &H2
        If (X - wx1) < NERZERO Then k = k Or &H1

        Return k


    End Function

    ''' <summary>
    ''' Clips the segment (x1,y1)-(x2,y2) in place, one pass per end. Returns 0 when both ends are
    ''' already inside and nothing changes, 2 when both share an outside bit so the segment cannot
    ''' cross the window, and 1 after moving each outside end onto the edges it lies beyond.
    ''' </summary>
    Private Function ClipLine(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, _
                              ByVal wx1 As Single, ByVal wy1 As Single, ByVal wx2 As Single, ByVal wy2 As Single) As Integer
        Dim s As Integer
        Dim c1, c2 As Integer
        Dim x, y, dx, dy As Single

        c1 = CHECK_POINT(x1, y1, wx1, wy1, wx2, wy2)
        c2 = CHECK_POINT(x2, y2, wx1, wy1, wx2, wy2)
        If c1 = c2 And c1 = 0 Then
            ClipLine = 0
            Exit Function
        End If
        If (c1 And c2) > 0 Then
            ClipLine = 2
            Exit Function
        End If

        ' x, y, dx, dy keep the original first end and direction, so every intersection below, for
        ' either end, is computed on the unchanged line even after x1,y1 move.
        s = 1
        x = x1
        y = y1
        dx = x2 - x1
        dy = y2 - y1
        ' Edges are tried left, right, wy1, wy2 in turn, and the outcode is refreshed after each
        ' move so a later edge is tried only if the point is still beyond it. The dx and dy guards
        ' skip an edge parallel to the segment, which would divide by near zero. Example:
        ' (−5,5)-(5,5) in (0,0)-(10,10) has c1 1, dx 10, dy 0, so x1 becomes 0 and y1 stays 5.
        If (c1 And 1) > 0 AndAlso Math.Abs(dx) > NERZERO Then
            x1 = wx1
            y1 = (wx1 - x) * dy / dx + y
            c1 = CHECK_POINT(x1, y1, wx1, wy1, wx2, wy2)
        End If
        If (c1 And 2) > 0 AndAlso Math.Abs(dx) > NERZERO Then
            x1 = wx2
            y1 = (wx2 - x) * dy / dx + y
            c1 = CHECK_POINT(x1, y1, wx1, wy1, wx2, wy2)
        End If
        If (c1 And 4) > 0 AndAlso Math.Abs(dy) > NERZERO Then
            y1 = wy1
            x1 = (wy1 - y) * dx / dy + x
            c1 = CHECK_POINT(x1, y1, wx1, wy1, wx2, wy2)
        End If
        If (c1 And 8) > 0 AndAlso Math.Abs(dy) > NERZERO Then
            y1 = wy2
            x1 = (wy2 - y) * dx / dy + x
            c1 = CHECK_POINT(x1, y1, wx1, wy1, wx2, wy2)
        End If

        ' The second end is clipped the same way, still measured from the original first end x, y.
        If (c2 And 1) > 0 AndAlso Math.Abs(dx) > NERZERO Then
            x2 = wx1
            y2 = (wx1 - x) * dy / dx + y
            c2 = CHECK_POINT(x2, y2, wx1, wy1, wx2, wy2)
        End If
        If (c2 And 2) > 0 AndAlso Math.Abs(dx) > NERZERO Then
            x2 = wx2
            y2 = (wx2 - x) * dy / dx + y
            c2 = CHECK_POINT(x2, y2, wx1, wy1, wx2, wy2)
        End If
        If (c2 And 4) > 0 AndAlso Math.Abs(dy) > NERZERO Then
            y2 = wy1
            x2 = (wy1 - y) * dx / dy + x
            c2 = CHECK_POINT(x2, y2, wx1, wy1, wx2, wy2)
        End If
        If (c2 And 8) > 0 AndAlso Math.Abs(dy) > NERZERO Then
            y2 = wy2
            x2 = (wy2 - y) * dx / dy + x
            c2 = CHECK_POINT(x2, y2, wx1, wy1, wx2, wy2)
        End If
        ClipLine = s

    End Function
    ''' <summary>
    ''' Fills GX1..GY2 with the drawing-space window the picture box shows: its pixel size passed
    ''' through dotTomm and centred on VPX,VPY. Always returns True. Example: a converted size of
    ''' 200 by 100 centred on (0,0) gives (−100,−50) to (100,50).
    ''' </summary>
    Private Function GET_SC_SIZE(ByRef GX1 As Single, ByRef GY1 As Single, ByRef GX2 As Single, ByRef GY2 As Single) As Boolean
        Dim wid, hei As Single
        wid = CSng(dotTomm(Me.Pic.Width))
        hei = CSng(dotTomm(Me.Pic.Height))

        GX1 = VPX - (wid / 2)
        GY1 = VPY - (hei / 2)

        GX2 = VPX + (wid / 2)
        GY2 = VPY + (hei / 2)

        Return True
    End Function
    ''' <summary>
    ''' With s &gt; 0 rounds X half up to s decimals; with s ≤ 0 rounds to a multiple of 10^|s|. Int
    ''' floors, so halves go toward +∞. Examples: Round4(3.14159, 2) = Int(314.659)/100 = 3.14;
    ''' Round4(1250, −2) = Int(13)*100 = 1300; Round4(−2.5, 0) = −2.
    ''' </summary>
    Private Function Round4(ByVal X As Double, ByVal s As Integer) As Double
        '　四捨五入計算'絶対値が１以上なら位取り正、小数点以下なら負で指定
        Dim n As Double
        n = 10 ^ Math.Abs(s)
        If s > 0 Then
            Round4 = Int(X * n + 0.5) / n
        Else
            Round4 = Int(X / n + 0.5) * n
        End If

    End Function

    ''' <summary>
    ''' Adds 0.9 before flooring, so a remainder of at least a tenth of the step rounds up and a
    ''' smaller one is dropped. Examples: RoundUp(1.23, 1) = Int(13.2)/10 = 1.3; RoundUp(1.205, 1) =
    ''' Int(12.95)/10 = 1.2.
    ''' </summary>
    Private Function RoundUp(ByVal X As Double, ByVal s As Integer) As Double
        ' 　切り上げ計算   ' 絶対値が１以上なら位取り正、小数点以下なら負で指定

        Dim n As Double

        n = 10 ^ Math.Abs(s)

        If s > 0 Then
            RoundUp = Int(X * n + 0.9) / n
        Else
            RoundUp = Int(X / n + 0.9) * n
        End If
    End Function

    ''' <summary>
    ''' For s &gt; 0 counts the characters after "." in CStr(X); with s or fewer, X comes back
    ''' unchanged, otherwise it is floored to s decimals. With no "." InStr gives 0 and the whole
    ''' length is counted. Examples: RoundDown(3.14159, 2) = 3.14, RoundDown(2.5, 2) = 2.5, and
    ''' since Int floors, RoundDown(−3.141, 2) = −3.15. For s ≤ 0 it floors to a multiple of 10^|s|,
    ''' so RoundDown(1299, −2) = 1200.
    ''' </summary>
    Private Function RoundDown(ByVal X As Double, ByVal s As Integer) As Double
        '切り下げ計算  絶対値が１以上なら位取り正、小数点以下なら負で指定

        Dim n As Double

        n = 10 ^ Math.Abs(s)

        If s > 0 Then
            If Len(CStr(X)) - Len(Strings.Left(CStr(X), InStr(CStr(X), "."))) <= s Then
                RoundDown = X
            Else
                RoundDown = Int(X * n) / n
            End If
        Else
            RoundDown = Int(X / n) * n
        End If
    End Function
    ''' <summary>
    ''' PointF overload; returns exactly 0 when both differences are under NERZERO, so
    ''' near-coincident points measure as zero apart.
    ''' </summary>
    Private Function GET_DIST(ByVal P1 As PointF, ByVal P2 As PointF) As Single
        Dim w, h As Single
        If Math.Abs(P2.X - P1.X) < NERZERO And Math.Abs(P2.Y - P1.Y) < NERZERO Then
            Return 0
        End If
        w = Math.Abs(P2.X - P1.X)
        h = Math.Abs(P2.Y - P1.Y)
        Return CSng(Math.Sqrt((w ^ 2) + (h ^ 2)))

    End Function

    ''' <summary>
    ''' Dtr(180) returns PAI.
    ''' </summary>
    Private Function Dtr(ByVal deg As Double) As Double
        Return PAI * (deg / 180) 'ラジアン角を返す
    End Function

    ''' <summary>
    ''' Rtd(PAI) returns 180.
    ''' </summary>
    Private Function Rtd(ByVal rad As Double) As Double
        Return 180 * (rad / PAI) '度数法角を返す
    End Function

    ''' <summary>
    ''' Rotates pPt about the origin by dRad radians. Within NERZERO10 of PID2 or −PID2 it returns
    ''' the exact swaps (−Y, X) and (Y, −X), which the general formula reaches only up to Sin/Cos
    ''' rounding; for example (1,0) at PID2 gives exactly (0,1).
    ''' </summary>
    Private Function _kVecCalcRotVec(ByVal dRad As Double, ByVal pPt As PointF) As PointF
        Dim pRes As PointF
        If (Math.Abs(dRad - PID2) < NERZERO10) Then
            pRes.X = -pPt.Y
            pRes.Y = pPt.X
        ElseIf (Math.Abs(dRad + PID2) < NERZERO10) Then
            pRes.X = pPt.Y
            pRes.Y = -pPt.X
        Else
            Dim dSin As Double = Math.Sin(dRad)
            Dim dCos As Double = Math.Cos(dRad)
            pRes.X = CSng(dCos * pPt.X - dSin * pPt.Y)
            pRes.Y = CSng(dSin * pPt.X + dCos * pPt.Y)
        End If
        Return pRes
    End Function
    ''' <summary>
    ''' Rotates v about vCen by theta: adds −vCen to move the centre to the origin, rotates, then
    ''' adds vCen back. Example: v (2,1), vCen (1,1), theta π/2 gives (1,0), then about (0,1), then
    ''' about (1,2). Quarter turns are not special-cased here, so results carry Sin/Cos rounding.
    ''' </summary>
    Private Function _kVecCalcRotVecC(ByVal v As PointF, ByVal vCen As PointF, ByVal theta As Double) As PointF

        Dim m As PointF = _kVecCalcMulVec(-1.0, vCen)
        v = _kVecCalcAddVec(v, m)
        Dim sinTH As Double = Math.Sin(theta)
        Dim cosTH As Double = Math.Cos(theta)
        ' m is reused as the rotated vector; both lines read the shifted v, so their order does
        ' not matter.
        m.X = CSng(v.X * cosTH - v.Y * sinTH)
        m.Y = CSng(v.X * sinTH + v.Y * cosTH)
        Return (_kVecCalcAddVec(m, vCen))
    End Function


    Friend Function _kVecCalcAddVec(ByVal pPt1 As PointF, ByVal pPt2 As PointF) As PointF
        Dim pRes As PointF

        pRes.X = pPt1.X + pPt2.X
        pRes.Y = pPt1.Y + pPt2.Y
        Return pRes
    End Function
    ''' <summary>
    ''' _kVecCalcRotVecC passes −1 here to negate a point.
    ''' </summary>
    Friend Function _kVecCalcMulVec(ByVal ratio As Double, ByVal pPt As PointF) As PointF
        Dim pRes As PointF

        pRes.X = CSng(ratio * pPt.X)
        pRes.Y = CSng(ratio * pPt.Y)
        Return pRes
    End Function
    ''' <summary>
    ''' Snaps P to the nearest point of P_GRID by GET_DIST. OrderBy is stable, so among equally near
    ''' grid points the first in P_GRID wins. P_GRID must hold at least one point, as Vec(0) is read
    ''' without a check; the whole grid is sorted on every call.
    ''' </summary>
    Private Function P_MODE_GRID(ByVal P As PointF) As PointF
        Dim Vec() As PointF
        Vec = (From Vec1 In P_GRID Order By GET_DIST(P, Vec1)
                         Select Vec1).ToArray
        Return Vec(0)
    End Function
#Region "ズーム・パン機能"


    ''' <summary>
    ''' Sets mm_dot so a CW by CH area fits the picture box with a 5% margin, and recentres on
    ''' (0,0). The smaller pixel-per-unit ratio is kept so both sides fit; for example a box of 800
    ''' by 600 with CW 400 and CH 200 gives ZX 2 and ZY 3, so mm_dot is 2, then 1.9.
    ''' </summary>
    Private Function ZOOM_ALL() As Boolean
        Dim ZX, ZY As Single
        ZX = Me.Pic.Width / CW
        ZY = Me.Pic.Height / CH
        If ZX > ZY Then
            mm_dot = ZY
        Else
            mm_dot = ZX
        End If
        mm_dot *= 0.95
        ' G_SC_MODE is True only across the scroll bar assignments, so code reading it while those
        ' values change sees True.
        G_SC_MODE = True
        Me.HS1.Value = 45
        Me.VS1.Value = 45
        HS_VALUE = 45
        VS_VALUE = 45
        G_SC_MODE = False
        VPX = 0
        VPY = 0
        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画

        Return True
    End Function

    ''' <summary>
    ''' Multiplies mm_dot by ZPR and keeps VPX,VPY, so the view zooms about its current centre;
    ''' ZOOM_DN does the same with ZPD. The scroll bars return to 45 without G_SC_MODE being raised.
    ''' </summary>
    Private Function ZOOM_UP() As Boolean
        mm_dot *= ZPR
        Me.HS1.Value = 45
        Me.VS1.Value = 45
        HS_VALUE = 45
        VS_VALUE = 45

        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画

        Return True

    End Function
    Private Function ZOOM_DN() As Boolean
        mm_dot *= ZPD
        Me.HS1.Value = 45
        Me.VS1.Value = 45
        HS_VALUE = 45
        VS_VALUE = 45

        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画
        Return True

    End Function
    ''' <summary>
    ''' Pans move only the view centre by PAN_P; mm_dot and the scroll bars are kept.
    ''' </summary>
    Private Function PAN_LEFT() As Boolean
        VPX -= PAN_P
        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画
        Return True

    End Function
    Private Function PAN_RIGHT() As Boolean
        VPX += PAN_P
        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画
        Return True

    End Function
    ''' <summary>
    ''' Up raises VPY, matching GET_SC_SIZE, where GY2 = VPY plus half the height is the larger Y.
    ''' </summary>
    Private Function PAN_UP() As Boolean
        VPY += PAN_P
        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画
        Return True

    End Function
    Private Function PAN_DN() As Boolean
        VPY -= PAN_P
        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画
        Return True

    End Function

    ''' <summary>
    ''' Zooms to a window picked by two points: OpGetPoint puts the first into PX1,PY2 and
    ''' OpGetCorner the opposite corner into PX2,PY1. Results 0, 99 or 2 from either call end the
    ''' command, and each exit path clears SH_FLG and unchecks TBS8, which were set at the start.
    ''' </summary>
    Private Sub ZOOM_P()

        Dim RS As Integer
        '----------------------------------------
        '   １点目をーを求める（Ｘ，Ｙ）
        '-----------------------------------------
        SH_FLG = True
        TBS8.Checked = True
        S_LABEL2.Text = COM_MS16
        Dim PX1, PY2 As Single
        RS = OpGetPoint(PX1, PY2)
        If RS = 0 Then
            SH_FLG = False
            TBS8.Checked = False
            Exit Sub
        End If
        If RS = 99 Then
            SH_FLG = False
            TBS8.Checked = False
            Exit Sub
        End If
        If RS = 2 Then
            SH_FLG = False
            TBS8.Checked = False
            Exit Sub
        End If

        '-----------------------------------------
        '   ２点目をーを求める（Ｘ，Ｙ）
        '-----------------------------------------
        S_LABEL2.Text = COM_MS17
        Dim PX2, PY1 As Single
        RS = OpGetCorner(PX1, PY2, PX2, PY1)
        If RS = 0 Then
            SH_FLG = False
            TBS8.Checked = False
            Exit Sub
        End If
        If RS = 99 Then
            SH_FLG = False
            TBS8.Checked = False
            Exit Sub
        End If
        If RS = 2 Then
            '２点目が１点目と同一
            SH_FLG = False
            TBS8.Checked = False
            Exit Sub
        End If
        ' A window under NERZERO on both sides is rejected, as both scale ratios would divide by
        ' near zero.
        If NERZERO > Abs(PX1 - PX2) And NERZERO > Abs(PY2 - PY1) Then
            SH_FLG = False
            TBS8.Checked = False
            Exit Sub
        End If
        Dim SX1, SX2, SY1, SY2 As Single
        Dim EX1, EX2, EY1, EY2 As Single

        ' Corners that share an X or a Y match the first, second or third case, so a window of zero
        ' height or width is still sized: its scale then comes from its other side.
        If PX1 >= PX2 And PY2 >= PY1 Then 'SX1->PX1
            ' In every case S1 to E1 runs along a horizontal edge and S1 to E2 along a vertical
            ' one, so WX below is the window's width and WY its height; SX2 and SY2 are not read.
            SX1 = PX1 : SY1 = PY2 : EX1 = PX2 : EY1 = PY2
            SX2 = PX2 : SY2 = PY1 : EX2 = PX1 : EY2 = PY1
        End If

        If PX1 < PX2 And PY2 >= PY1 Then
            SX1 = PX2 : SY1 = PY2 : EX1 = PX1 : EY1 = PY2
            SX2 = PX1 : SY2 = PY1 : EX2 = PX2 : EY2 = PY1
        End If

        If PX1 >= PX2 And PY2 < PY1 Then
            SX1 = PX1 : SY1 = PY1 : EX1 = PX2 : EY1 = PY1
            SX2 = PX2 : SY2 = PY2 : EX2 = PX1 : EY2 = PY2
        End If

        If PX1 < PX2 And PY2 < PY1 Then
            SX1 = PX2 : SY1 = PY1 : EX1 = PX1 : EY1 = PY1
            SX2 = PX1 : SY2 = PY2 : EX2 = PX2 : EY2 = PY2
        End If


        Dim W_CX, W_CY As Single
        ' The view is centred on the middle of the picked window.
        W_CX = (PX1 + PX2) / 2
        W_CY = (PY2 + PY1) / 2

        VPX = W_CX
        VPY = W_CY

        Dim WX, WY As Single
        WX = GET_DIST(SX1, SY1, EX1, EY1)
        WY = GET_DIST(SX1, SY1, EX2, EY2)

        Dim ZX, ZY As Single
        ZX = Me.Pic.Width / WX
        ZY = Me.Pic.Height / WY

        ' The smaller ratio makes the whole window fit; a window of 100 by 50 in an 800 by 600 box
        ' gives ZX 8 and ZY 12, so mm_dot is 8. Unlike ZOOM_ALL, no 95% margin is applied and the
        ' scroll bars are not reset.
        If ZX > ZY Then
            mm_dot = ZY
        Else
            mm_dot = ZX
        End If
        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画

        SH_FLG = False
        TBS8.Checked = False
    End Sub

#End Region


    ''' <summary>
    ''' Marks each selected, unlocked, live entity deleted, clears its selection and records one
    ''' undo step keyed by its INDEX_ID. Entries stay in ENT_DATA until DB_CL removes them. Returns
    ''' False only when ENT_DATA is Nothing.
    ''' </summary>
    Private Function ENT_DEL() As Boolean
        Dim kk As Integer

        If ENT_DATA Is Nothing Then
            Return False
        End If
        For kk = 0 To ENT_DATA.Length - 1

            If ENT_DATA(kk).DEL_FLG Then Continue For
            If ENT_DATA(kk).E_Lock = True Then Continue For
            If Not ENT_DATA(kk).SFL Then Continue For
            '成分を削除する
            ENT_DATA(kk).DEL_FLG = True
            ENT_DATA(kk).SFL = False

            SET_UNDO(ENT_DATA(kk).INDEX_ID, UN_NO.DEL, 0)

        Next

        DrBmp() '描画ビットマップ作成
        Me.Pic.Refresh() '再描画

        Return True

    End Function
    ''' <summary>
    ''' Removes DEL_FLG entries from ENT_DATA, keeping the survivors in their order; flags F, T, F
    ''' give a two-entry array of the first and third. If every entry is deleted, ENT_DATA is left
    ''' Nothing.
    ''' </summary>
    Private Function DB_CL() As Boolean

        If ENT_DATA Is Nothing Then
            Return False
        End If
        Dim ENT() As ENT = Nothing
        Dim kk As Integer
        Dim MX As Integer = 0
        '---------------------------------------
        '   削除フラグが立っていない成分のみを残す
        '   2008/02/20
        '----------------------------------------
        For kk = 0 To ENT_DATA.Length - 1
            If Not ENT_DATA(kk).DEL_FLG Then
                ReDim Preserve ENT(MX)
                ENT(MX) = ENT_DATA(kk)
                MX += 1
            End If
        Next
        ' ENT_DATA is rebuilt from ENT one slot at a time by ReDim Preserve.
        ENT_DATA = Nothing
        For kk = 0 To MX - 1
            ReDim Preserve ENT_DATA(kk)
            ENT_DATA(kk) = ENT(kk)
        Next kk
        ' The hit tests, the stacking and the undo steps index ENT_DATA by INDEX_ID, so the
        ' compacted entries are numbered anew and the undo steps of the old numbers dropped.
        SET_INDEX()
        UNDO_PT = -1
        UNDO_DATA = Nothing
        Return True
    End Function


    ''' <summary>
    ''' Maps PAPER_NO 0 to 4 to a size name in P_NAME; any other value leaves P_NAME as it was.
    ''' </summary>
    Private Sub SET_LABEL()

        Select Case PAPER_NO
            Case 0
                P_NAME = "B5"
            Case 1
                P_NAME = "A4"

            Case 2
                P_NAME = "B4"

            Case 3
                P_NAME = "A3"

            Case 4
                P_NAME = "A2"
        End Select

        Select Case TY_F
            Case 1 '横方向
            Case Else  '縦
        End Select

    End Sub

#Region "配列一つのチェック"
    ''' <summary>
    ''' Returns True, and records DB_NO in G_IMG_EN_ID, only when entry DB_NO is an image and no
    ''' other live, unlocked entity is selected; DB_NO's own SFL is not checked. ENT_DATA must exist
    ''' and hold index DB_NO, as it is indexed directly.
    ''' </summary>
    Private Function CHECK_IMG_SINGLE(ByVal DB_NO As Integer) As Boolean
        If ENT_DATA(DB_NO).TYPE <> ENT_TYPE.IMG Then
            Return False
        End If
        Dim MX As Integer = 0
        Dim kk As Integer
        For kk = 0 To ENT_DATA.Length - 1
            With ENT_DATA(kk)
                If .DEL_FLG Then Continue For
                If .E_Lock = True Then Continue For
                If kk = DB_NO Then Continue For
                If .SFL = False Then Continue For
                MX += 1
            End With
        Next
        If MX = 0 Then
            G_IMG_EN_ID = DB_NO '成分のＩＮＤＥＸ
            Return True

        Else
            Return False

        End If
    End Function

#End Region

End Class
