' Hit-tests the cursor against drawing entities held in ENT_DATA: the SERCH_ functions decide
' whether a point lies on a line, rectangle or ellipse, and the CHECK_..._P functions report which
' handle marker of an entity was clicked. The shape tests take the point in drawing coordinates
' and convert it with m_dx/m_dy. They build a GraphicsPath in screen coordinates from the entity
' and ask GraphicsPath.IsVisible. The marker tests take the click in screen coordinates, convert
' it with d_mx/d_my, and compare it with squares S_MARKER_SIZE dots wide around each handle using
' CHECK_POINT. They return the 1-based number of the first square hit, or -1. No function here
' writes to ENT_DATA.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Runtime.InteropServices
Imports jalleFen.cDIMreCal
Imports jalleFen.CPWM97io
Imports vb = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Partial Public Class coMain

#Region "カーソル位置の図形検出"

    '----------------------------------------------------------------------------------------------------
    '     算定   ｜       機能       ｜ タイトル名 ｜                      処理内容
    '----------------+------------------------+--------------+------------------------------------------
    '   3      ｜ラインエンティティ検索｜SERCH_LINE    ｜カーソル位置にラインエンティティがあるか調べる
    '           ｜                        ｜              ｜
    '----------------------------------------------------------------------------------------------------
    Private Function SERCH_LINE(ByRef g As Graphics, ByVal DB_NO As Integer, _
                               ByVal P1X As Single, ByVal P1Y As Single) As Boolean

        ' Returns True when the point (P1X, P1Y), given in drawing coordinates, falls inside a
        ' quadrilateral built around the segment from P1 to P2 of entity DB_NO. Both the segment
        ' and the point are converted to screen coordinates before the test.
        Dim sagyo_angle As Double
        Dim FY2, FY1 As Single
        Dim FX2, FX1 As Single

        Dim e_angle As Double
        Dim e_dist As Single

        Dim mae_P As PointF
        Dim mae_H As PointF
        Dim usiro_P As PointF
        Dim usiro_H As PointF
        Dim s_w As Single

        Dim gPath As New GraphicsPath()
        Dim istrue As Boolean = False

        ' Half-width of the hit band in screen dots. It is converted with dotTomm for the
        ' geometry, so the band keeps the same on-screen size at any scale.
        s_w = 5.0!


        ' Only P1X, P1Y, P2X and P2Y of the entity are used. The band runs exactly the segment's
        ' length and has no end caps beyond P1 and P2.
        With ENT_DATA(DB_NO)

            ' e_angle is the segment's direction and e_dist is its length. Both are reused below
            ' to run each band edge parallel to the segment for its whole length.
            e_angle = GET_ANGLE(.P1X, .P1Y, .P2X, .P2Y)
            e_dist = GET_DIST(.P1X, .P1Y, .P2X, .P2Y)


            ' The first band edge starts s_w dots from P1 at angle e_angle + PID2. The single
            ' subtraction keeps the angle at or below PI * 2 when the sum passes it once.
            sagyo_angle = e_angle + PID2
            If (sagyo_angle > PI * 2) Then sagyo_angle = sagyo_angle - PI * 2
            POLOR(.P1X, .P1Y, dotTomm(s_w), sagyo_angle, FX1, FY1)

            ' FX2/FY2 is reached from FX1/FY1 by going e_dist along e_angle, so the edge FX1-FX2
            ' is parallel to P1-P2 and has the same length.
            POLOR(FX1, FY1, e_dist, e_angle, FX2, FY2)

            ' The second edge turns the offset angle further by PAI and wraps it the same way. The
            ' usiro corners are then built from P1 exactly like the mae corners.
            sagyo_angle = sagyo_angle + PAI
            If (sagyo_angle > PI * 2) Then sagyo_angle = sagyo_angle - PI * 2

            ' usiro_P and usiro_H first receive drawing coordinates from POLOR. They are
            ' overwritten with screen coordinates a few lines below, so they must not be read in
            ' between.
            POLOR(.P1X, .P1Y, dotTomm(s_w), sagyo_angle, usiro_P.X, usiro_P.Y)
            POLOR(usiro_P.X, usiro_P.Y, e_dist, e_angle, usiro_H.X, usiro_H.Y)


            ' Each corner goes through an integer Point before becoming a PointF, so fractional
            ' screen positions are rounded to whole pixels.
            mae_P = New Point(m_dx(FX1), m_dy(FY1))
            mae_H = New Point(m_dx(FX2), m_dy(FY2))
            usiro_P = New Point(m_dx(usiro_P.X), m_dy(usiro_P.Y))
            usiro_H = New Point(m_dx(usiro_H.X), m_dy(usiro_H.Y))


            ' The corner order mae_P, mae_H, usiro_H, usiro_P walks around the band without
            ' crossing itself. Swapping the last two corners would produce a bow-tie polygon and
            ' change which points count as inside.
            Dim aP() As PointF = New PointF() {mae_P, mae_H, usiro_H, usiro_P}
            gPath.AddPolygon(aP)

            ' IsVisible with g also takes the visible clip region of g into account.
            istrue = gPath.IsVisible(m_dx(P1X), m_dy(P1Y), g)

        End With

        ' The path is disposed before the result is assigned, and the With block has no early
        ' exit, so every call frees it.
        gPath.Dispose()
        SERCH_LINE = istrue

    End Function

    '----------------------------------------------------------------------------------------------------
    '     算定   ｜       機能        ｜ タイトル名 ｜                      処理内容
    '----------------+-------------------------+--------------+------------------------------------------
    '   3      ｜矩形ファイル種類検索   ｜SERCH_RECTANG  ｜カーソル位置に矩形エンティティがあるか調べる
    '           ｜                        ｜              ｜
    '----------------------------------------------------------------------------------------------------
    Private Function SERCH_RECTANG(ByRef g As Graphics, ByVal DB_NO As Integer, _
                            ByVal P1X As Single, ByVal P1Y As Single) As Boolean

        ' Returns True when the drawing-coordinate point hits rectangle entity DB_NO. When N_FLG
        ' is 0 any point inside the rectangle counts. Otherwise only points in bands along its
        ' four edges count.
        Dim sagyo_angle As Double

        Dim mae_height As Single

        Dim mae_P As PointF
        Dim mae_H As PointF
        Dim s_w As Single

        Dim gPath As New GraphicsPath()
        Dim istrue As Boolean = False
        Dim r As RectangleF

        ' Band width in screen dots for the outline mode, as in SERCH_LINE.
        s_w = 5.0!


        With ENT_DATA(DB_NO)

            ' When N_FLG is 0 the rectangle is tested as a filled area. Its top-left is m_dx(S1X),
            ' m_dy(S1Y) and its size is Width and Height converted with mmTodot. Negative sizes
            ' are not adjusted here.
            If .N_FLG = 0 Then

                r.X = m_dx(.S1X)
                r.Y = m_dy(.S1Y)
                r.Width = mmTodot(.Width)
                r.Height = mmTodot(.Height)

                gPath.AddRectangle(r)
                istrue = gPath.IsVisible(m_dx(P1X), m_dy(P1Y), g)

            Else

                ' Outline mode builds four strips, one per edge. The corners are taken in drawing
                ' coordinates: (S1X, S1Y), (S1X + Width, S1Y), (S1X + Width, S1Y - Height) and
                ' (S1X, S1Y - Height). The edges are walked in that order, closing back to the
                ' start.
                Dim ax, ay, bx, by As Single
                Dim sagyo_ang As Double

                ' For the top edge, sagyo_angle is the edge direction. mae_height holds the edge
                ' length (equal to Width for a positive Width) despite its name.
                sagyo_angle = GET_ANGLE(.S1X, .S1Y, .S1X + .Width, .S1Y)
                mae_height = GET_DIST(.S1X, .S1Y, .S1X + .Width, .S1Y)

                ' ax/ay and bx/by form one side of the strip, offset from the edge start by s_w
                ' dots at the turned angle. mae_P and mae_H form the opposite side after a further
                ' turn by PAI. Both sides run the full edge length.
                sagyo_ang = sagyo_angle + PID2
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X, .S1Y, dotTomm(s_w), sagyo_ang, ax, ay)
                ' sagyo_ang holds the offset direction while sagyo_angle keeps the edge direction.
                ' Mixing the two would skew the strip away from the edge.
                POLOR(ax, ay, mae_height, sagyo_angle, bx, by)

                sagyo_ang = sagyo_ang + PAI
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X, .S1Y, dotTomm(s_w), sagyo_ang, mae_P.X, mae_P.Y)
                POLOR(mae_P.X, mae_P.Y, mae_height, sagyo_angle, mae_H.X, mae_H.Y)

                ' Corners are rounded to whole pixels through Point and listed so that the strip
                ' outline does not cross itself.
                Dim aP1() As PointF = New PointF() {New Point(m_dx(ax), m_dy(ay)), New Point(m_dx(bx), m_dy(by)), New Point(m_dx(mae_H.X), m_dy(mae_H.Y)), New Point(m_dx(mae_P.X), m_dy(mae_P.Y))}
                gPath.AddPolygon(aP1)

                ' Right edge, running from (S1X + Width, S1Y) down to (S1X + Width, S1Y - Height).
                ' The strip is built with the same offset steps as the top edge.
                sagyo_angle = GET_ANGLE(.S1X + .Width, .S1Y, .S1X + .Width, .S1Y - .Height)
                mae_height = GET_DIST(.S1X + .Width, .S1Y, .S1X + .Width, .S1Y - .Height)

                sagyo_ang = sagyo_angle + PID2
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X + .Width, .S1Y, dotTomm(s_w), sagyo_ang, ax, ay)
                POLOR(ax, ay, mae_height, sagyo_angle, bx, by)

                sagyo_ang = sagyo_ang + PAI
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X + .Width, .S1Y, dotTomm(s_w), sagyo_ang, mae_P.X, mae_P.Y)
                POLOR(mae_P.X, mae_P.Y, mae_height, sagyo_angle, mae_H.X, mae_H.Y)

                Dim aP2() As PointF = New PointF() {New Point(m_dx(ax), m_dy(ay)), New Point(m_dx(bx), m_dy(by)), New Point(m_dx(mae_H.X), m_dy(mae_H.Y)), New Point(m_dx(mae_P.X), m_dy(mae_P.Y))}
                gPath.AddPolygon(aP2)

                ' Bottom edge, running back from the right corner to (S1X, S1Y - Height).
                sagyo_angle = GET_ANGLE(.S1X + .Width, .S1Y - .Height, .S1X, .S1Y - .Height)
                mae_height = GET_DIST(.S1X + .Width, .S1Y - .Height, .S1X, .S1Y - .Height)

                sagyo_ang = sagyo_angle + PID2
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X + .Width, .S1Y - .Height, dotTomm(s_w), sagyo_ang, ax, ay)
                POLOR(ax, ay, mae_height, sagyo_angle, bx, by)

                sagyo_ang = sagyo_ang + PAI
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X + .Width, .S1Y - .Height, dotTomm(s_w), sagyo_ang, mae_P.X, mae_P.Y)
                POLOR(mae_P.X, mae_P.Y, mae_height, sagyo_angle, mae_H.X, mae_H.Y)

                Dim aP3() As PointF = New PointF() {New Point(m_dx(ax), m_dy(ay)), New Point(m_dx(bx), m_dy(by)), New Point(m_dx(mae_H.X), m_dy(mae_H.Y)), New Point(m_dx(mae_P.X), m_dy(mae_P.Y))}
                gPath.AddPolygon(aP3)

                ' Left edge, closing from (S1X, S1Y - Height) up to the starting corner.
                sagyo_angle = GET_ANGLE(.S1X, .S1Y - .Height, .S1X, .S1Y)
                mae_height = GET_DIST(.S1X, .S1Y - .Height, .S1X, .S1Y)

                sagyo_ang = sagyo_angle + PID2
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X, .S1Y - .Height, dotTomm(s_w), sagyo_ang, ax, ay)
                POLOR(ax, ay, mae_height, sagyo_angle, bx, by)

                sagyo_ang = sagyo_ang + PAI
                If (sagyo_ang > PI * 2) Then sagyo_ang = sagyo_ang - PI * 2
                POLOR(.S1X, .S1Y - .Height, dotTomm(s_w), sagyo_ang, mae_P.X, mae_P.Y)
                POLOR(mae_P.X, mae_P.Y, mae_height, sagyo_angle, mae_H.X, mae_H.Y)

                Dim aP4() As PointF = New PointF() {New Point(m_dx(ax), m_dy(ay)), New Point(m_dx(bx), m_dy(by)), New Point(m_dx(mae_H.X), m_dy(mae_H.Y)), New Point(m_dx(mae_P.X), m_dy(mae_P.Y))}
                gPath.AddPolygon(aP4)

                ' All four strips sit in one path, so one IsVisible call tests them together.
                ' Points near corners fall in two overlapping strips, and the path's fill mode
                ' decides how those count.
                istrue = gPath.IsVisible(m_dx(P1X), m_dy(P1Y), g)
            End If

        End With

        ' Reached from both branches, so the path is always disposed.
        gPath.Dispose()
        SERCH_RECTANG = istrue

    End Function

    '----------------------------------------------------------------------------------------------------
    '     算定   ｜       機能        ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------------+---------------+-------------------------------------------
    '   3      ｜楕円ファイル種類検索   ｜SERCH_ELLIPSE  ｜カーソル位置に楕円エンティティがあるか調べる
    '           ｜                        ｜                ｜
    '----------------------------------------------------------------------------------------------------
    Private Function SERCH_ELLIPSE(ByRef g As Graphics, ByVal DB_NO As Integer, _
                              ByVal P1X As Single, ByVal P1Y As Single) As Boolean

        ' Returns True when the drawing-coordinate point hits ellipse entity DB_NO. The ellipse is
        ' defined by the bounding box at D1X, D1Y with size dWidth by dHeight. N_FLG = 0 tests the
        ' filled ellipse, and any other value tests a ring around its outline.
        Dim r As RectangleF


        Dim gPath As New GraphicsPath()
        Dim istrue As Boolean = False
        Dim s_w As Single

        s_w = 5.0!


        With ENT_DATA(DB_NO)

            ' Filled mode mirrors SERCH_RECTANG: a screen rectangle from m_dx/m_dy of the corner
            ' and the mmTodot size, with AddEllipse inscribed in it.
            If (.N_FLG = 0) Then

                r.X = m_dx(.D1X)
                r.Y = m_dy(.D1Y)
                r.Width = mmTodot(.dWidth)
                r.Height = mmTodot(.dHeight)

                gPath.AddEllipse(r)
                istrue = gPath.IsVisible(m_dx(P1X), m_dy(P1Y), g)
            Else
                ' Outline mode uses an outer box grown by s_w / 2 on every side and an inner box
                ' shrunk by the same amount. For example, a box at screen X 200 and 100 dots wide
                ' gives outer X 197.5, width 105, and inner X 202.5, width 95, a ring s_w dots
                ' thick centred on the ellipse.
                r.X = m_dx(.D1X) - s_w / 2
                r.Y = m_dy(.D1Y) - s_w / 2
                r.Width = mmTodot(.dWidth) + s_w
                ' Any negative width or height jumps to PEND without testing, so the function
                ' returns False. A box 4 dots wide fails at the inner width (4 - 5 = -1), so it
                ' cannot be hit in outline mode. A size of exactly 0 still passes these checks.
                If r.Width < 0 Then GoTo PEND
                r.Height = mmTodot(.dHeight) + s_w
                If r.Height < 0 Then GoTo PEND
                ' A start of 0 degrees with a -180 sweep traces the half from the right end
                ' through the side GDI+ draws with negative angles. The inner arc that follows
                ' covers the same half on the smaller box. AddArc links consecutive arcs in one
                ' figure with straight lines.
                gPath.AddArc(r, 0, -180)

                ' Inner box for the first half: shifted in by s_w / 2 and s_w smaller in each
                ' dimension.
                r.X = m_dx(.D1X) + s_w / 2
                r.Y = m_dy(.D1Y) + s_w / 2
                r.Width = mmTodot(.dWidth) - s_w
                If r.Width < 0 Then GoTo PEND
                r.Height = mmTodot(.dHeight) - s_w
                If r.Height < 0 Then GoTo PEND
                gPath.AddArc(r, 0, -180)

                ' The second pair of arcs repeats both boxes with a +180 sweep, covering the other
                ' half of the ring in the same figure.
                r.X = m_dx(.D1X) - s_w / 2
                r.Y = m_dy(.D1Y) - s_w / 2
                r.Width = mmTodot(.dWidth) + s_w
                If r.Width < 0 Then GoTo PEND
                r.Height = mmTodot(.dHeight) + s_w
                If r.Height < 0 Then GoTo PEND
                gPath.AddArc(r, 0, 180)

                r.X = m_dx(.D1X) + s_w / 2
                r.Y = m_dy(.D1Y) + s_w / 2
                r.Width = mmTodot(.dWidth) - s_w
                If r.Width < 0 Then GoTo PEND
                r.Height = mmTodot(.dHeight) - s_w
                If r.Height < 0 Then GoTo PEND
                gPath.AddArc(r, 0, 180)

                ' Reached only when all eight size checks passed.
                istrue = gPath.IsVisible(m_dx(P1X), m_dy(P1Y), g)
            End If
        End With


' Both the normal path and every size-check jump arrive here, so the path is always disposed. The
' result is left False after a jump.
PEND:
        gPath.Dispose()
        SERCH_ELLIPSE = istrue

    End Function

#End Region

#Region "MARKERの印がクリックされている場合の点を調べる"
    '----------------------------------------------------------------------------------------------------
    '   算定   ｜    機能       ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------+----------------+-------------------------------------------
    '   1      │MARKERの印がクリ│CHECK_IMAGE_P   │イメージファイルのMARKERをクリックされた点を見る
    '     │ックされている点を │                │
    '     │見る関数           │                │
    '----------------------------------------------------------------------------------------------------


    Private Function CHECK_IMAGE_P(ByVal PX As Single, ByVal PY As Single, ByVal sID As Integer) As Integer

        ' Finds which of nine handle squares of image entity sID contains the screen click (PX,
        ' PY). It returns 1 to 9 for the first square hit in numbering order, or -1 when none is
        ' hit.
        Dim mmX, mmY, mk_size As Single
        Dim sx1, sy1, ex1, ey1 As Single
        Dim sx2, sy2, ex2, ey2 As Single
        Dim sx3, sy3, ex3, ey3 As Single
        Dim sx4, sy4, ex4, ey4 As Single
        Dim sx5, sy5, ex5, ey5 As Single
        Dim sx6, sy6, ex6, ey6 As Single
        Dim sx7, sy7, ex7, ey7 As Single
        Dim sx8, sy8, ex8, ey8 As Single
        Dim sx9, sy9, ex9, ey9 As Single

        ' The click is converted to drawing coordinates, and the marker size from S_MARKER_SIZE
        ' dots likewise, so every square is compared in the entity's own units.
        mmX = d_mx(PX)
        mmY = d_my(PY)
        ' The marker square is mk_size wide and centred on each handle point.
        mk_size = dotTomm(S_MARKER_SIZE)

        With ENT_DATA(sID)

            ' Handle 1 is the corner (iX, iY). A CHECK_POINT result of 0 is treated as a hit, and
            ' the function returns immediately.
            sx1 = .iX - mk_size / 2
            sy1 = .iY - mk_size / 2
            ex1 = .iX + mk_size / 2
            ey1 = .iY + mk_size / 2
            ' Checks stop at the first hit, so when squares overlap on a small image the lower
            ' number wins. If iW is smaller than mk_size, squares 1 and 2 overlap, and a click in
            ' the overlap returns 1.
            If CHECK_POINT(mmX, mmY, sx1, sy1, ex1, ey1) = 0 Then
                CHECK_IMAGE_P = 1
                Exit Function
            End If

            ' Handle 2 is the corner iW to the right of handle 1 at the same iY.
            sx2 = .iX + .iW - mk_size / 2
            sy2 = .iY - mk_size / 2
            ex2 = .iX + .iW + mk_size / 2
            ey2 = .iY + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx2, sy2, ex2, ey2) = 0 Then
                CHECK_IMAGE_P = 2
                Exit Function
            End If

            ' Handle 3 is the opposite corner (iX + iW, iY - iH). The height is subtracted,
            ' matching the corner layout the rectangle tests use.
            sx3 = .iX + .iW - mk_size / 2
            sy3 = .iY - .iH - mk_size / 2
            ex3 = .iX + .iW + mk_size / 2
            ey3 = .iY - .iH + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx3, sy3, ex3, ey3) = 0 Then
                CHECK_IMAGE_P = 3
                Exit Function
            End If

            ' Handle 4 is the corner (iX, iY - iH), below handle 1.
            sx4 = .iX - mk_size / 2
            sy4 = .iY - .iH - mk_size / 2
            ex4 = .iX + mk_size / 2
            ey4 = .iY - .iH + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx4, sy4, ex4, ey4) = 0 Then
                CHECK_IMAGE_P = 4
                Exit Function
            End If

            ' Handle 5 is centred on the image's middle, (iX + iW / 2, iY - iH / 2).
            sx5 = .iX + .iW / 2 - mk_size / 2
            sy5 = .iY - .iH / 2 - mk_size / 2
            ex5 = .iX + .iW / 2 + mk_size / 2
            ey5 = .iY - .iH / 2 + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx5, sy5, ex5, ey5) = 0 Then
                CHECK_IMAGE_P = 5
                Exit Function
            End If

            ' Averaging the bounds of two equal squares gives an equal square centred on the
            ' midpoint of their centres. With iX = 10, iW = 20 and mk_size = 2, sx1 = 9 and sx2 =
            ' 29, so sx6 = 19 and ex6 = 21, centred at 20. Handle 6 is the midpoint of the edge
            ' between handles 1 and 2.
            sx6 = (sx1 + sx2) / 2
            sy6 = (sy1 + sy2) / 2
            ex6 = (ex1 + ex2) / 2
            ey6 = (ey1 + ey2) / 2
            If CHECK_POINT(mmX, mmY, sx6, sy6, ex6, ey6) = 0 Then
                CHECK_IMAGE_P = 6
                Exit Function
            End If

            ' Handle 7 is the midpoint of the edge between handles 2 and 3, and handle 8 (next) is
            ' the midpoint of the edge between handles 3 and 4.
            sx7 = (sx2 + sx3) / 2
            sy7 = (sy2 + sy3) / 2
            ex7 = (ex2 + ex3) / 2
            ey7 = (ey2 + ey3) / 2
            If CHECK_POINT(mmX, mmY, sx7, sy7, ex7, ey7) = 0 Then
                CHECK_IMAGE_P = 7
                Exit Function
            End If

            sx8 = (sx3 + sx4) / 2
            sy8 = (sy3 + sy4) / 2
            ex8 = (ex3 + ex4) / 2
            ey8 = (ey3 + ey4) / 2
            If CHECK_POINT(mmX, mmY, sx8, sy8, ex8, ey8) = 0 Then
                CHECK_IMAGE_P = 8
                Exit Function
            End If

            ' Handle 9 is the midpoint of the edge between handles 4 and 1, which completes the
            ' four edge midpoints.
            sx9 = (sx4 + sx1) / 2
            sy9 = (sy4 + sy1) / 2
            ex9 = (ex4 + ex1) / 2
            ey9 = (ey4 + ey1) / 2
            If CHECK_POINT(mmX, mmY, sx9, sy9, ex9, ey9) = 0 Then
                CHECK_IMAGE_P = 9
                Exit Function
            End If

        End With

        ' Reached only when none of the nine squares contains the click.
        CHECK_IMAGE_P = -1

    End Function

    '----------------------------------------------------------------------------------------------------
    '   算定   ｜    機能       ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------+----------------+-------------------------------------------
    '   1      │MARKERの印がクリ│CHECK_ELLIPSE_P │楕円ファイルのMARKERをクリックされた点を見る
    '     │ックされている点を │                │
    '     │見る関数           │                │
    '----------------------------------------------------------------------------------------------------
    Private Function CHECK_ELLIPSE_P(ByVal PX As Single, ByVal PY As Single, ByVal sID As Integer) As Integer

        ' Same nine-handle search as CHECK_IMAGE_P, applied to the ellipse's bounding box D1X,
        ' D1Y, dWidth, dHeight. The handles sit on that box, not on the curve itself.
        Dim mmX, mmY, mk_size As Single
        Dim sx1, sy1, ex1, ey1 As Single
        Dim sx2, sy2, ex2, ey2 As Single
        Dim sx3, sy3, ex3, ey3 As Single
        Dim sx4, sy4, ex4, ey4 As Single
        Dim sx5, sy5, ex5, ey5 As Single
        Dim sx6, sy6, ex6, ey6 As Single
        Dim sx7, sy7, ex7, ey7 As Single
        Dim sx8, sy8, ex8, ey8 As Single
        Dim sx9, sy9, ex9, ey9 As Single

        mmX = d_mx(PX)
        mmY = d_my(PY)
        mk_size = dotTomm(S_MARKER_SIZE)

        With ENT_DATA(sID)

            ' Handles 1 to 4 are the box corners in the order (D1X, D1Y), then right, then right
            ' and down by dHeight, then left. The first square hit ends the search.
            sx1 = .D1X - mk_size / 2
            sy1 = .D1Y - mk_size / 2
            ex1 = .D1X + mk_size / 2
            ey1 = .D1Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx1, sy1, ex1, ey1) = 0 Then
                CHECK_ELLIPSE_P = 1
                Exit Function
            End If

            sx2 = .D1X + .dWidth - mk_size / 2
            sy2 = .D1Y - mk_size / 2
            ex2 = .D1X + .dWidth + mk_size / 2
            ey2 = .D1Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx2, sy2, ex2, ey2) = 0 Then
                CHECK_ELLIPSE_P = 2
                Exit Function
            End If

            sx3 = .D1X + .dWidth - mk_size / 2
            sy3 = .D1Y - .dHeight - mk_size / 2
            ex3 = .D1X + .dWidth + mk_size / 2
            ey3 = .D1Y - .dHeight + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx3, sy3, ex3, ey3) = 0 Then
                CHECK_ELLIPSE_P = 3
                Exit Function
            End If

            sx4 = .D1X - mk_size / 2
            sy4 = .D1Y - .dHeight - mk_size / 2
            ex4 = .D1X + mk_size / 2
            ey4 = .D1Y - .dHeight + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx4, sy4, ex4, ey4) = 0 Then
                CHECK_ELLIPSE_P = 4
                Exit Function
            End If

            ' Handle 5 is the box centre.
            sx5 = .D1X + .dWidth / 2 - mk_size / 2
            sy5 = .D1Y - .dHeight / 2 - mk_size / 2
            ex5 = .D1X + .dWidth / 2 + mk_size / 2
            ey5 = .D1Y - .dHeight / 2 + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx5, sy5, ex5, ey5) = 0 Then
                CHECK_ELLIPSE_P = 5
                Exit Function
            End If

            ' Handles 6 to 9 are edge midpoints found by averaging the square bounds of
            ' neighbouring corners, in the same order as CHECK_IMAGE_P.
            sx6 = (sx1 + sx2) / 2
            sy6 = (sy1 + sy2) / 2
            ex6 = (ex1 + ex2) / 2
            ey6 = (ey1 + ey2) / 2
            If CHECK_POINT(mmX, mmY, sx6, sy6, ex6, ey6) = 0 Then
                CHECK_ELLIPSE_P = 6
                Exit Function
            End If

            sx7 = (sx2 + sx3) / 2
            sy7 = (sy2 + sy3) / 2
            ex7 = (ex2 + ex3) / 2
            ey7 = (ey2 + ey3) / 2
            If CHECK_POINT(mmX, mmY, sx7, sy7, ex7, ey7) = 0 Then
                CHECK_ELLIPSE_P = 7
                Exit Function
            End If

            sx8 = (sx3 + sx4) / 2
            sy8 = (sy3 + sy4) / 2
            ex8 = (ex3 + ex4) / 2
            ey8 = (ey3 + ey4) / 2
            If CHECK_POINT(mmX, mmY, sx8, sy8, ex8, ey8) = 0 Then
                CHECK_ELLIPSE_P = 8
                Exit Function
            End If

            sx9 = (sx4 + sx1) / 2
            sy9 = (sy4 + sy1) / 2
            ex9 = (ex4 + ex1) / 2
            ey9 = (ey4 + ey1) / 2
            If CHECK_POINT(mmX, mmY, sx9, sy9, ex9, ey9) = 0 Then
                CHECK_ELLIPSE_P = 9
                Exit Function
            End If

        End With

        ' No handle square contains the click.
        CHECK_ELLIPSE_P = -1

    End Function

    '----------------------------------------------------------------------------------------------------
    '   算定   ｜    機能       ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------+----------------+-------------------------------------------
    '   1      │MARKERの印がクリ│CHECK_RECT_P    │矩形ファイルのMARKERをクリックされた点を見る
    '     │ックされている点を │                │
    '     │見る関数           │                │
    '----------------------------------------------------------------------------------------------------
    Private Function CHECK_RECT_P(ByVal PX As Single, ByVal PY As Single, ByVal sID As Integer) As Integer

        ' Same nine-handle search as CHECK_IMAGE_P, applied to the rectangle S1X, S1Y, Width,
        ' Height. This uses the same corner layout that SERCH_RECTANG walks in outline mode.
        Dim mmX, mmY, mk_size As Single
        Dim sx1, sy1, ex1, ey1 As Single
        Dim sx2, sy2, ex2, ey2 As Single
        Dim sx3, sy3, ex3, ey3 As Single
        Dim sx4, sy4, ex4, ey4 As Single
        Dim sx5, sy5, ex5, ey5 As Single
        Dim sx6, sy6, ex6, ey6 As Single
        Dim sx7, sy7, ex7, ey7 As Single
        Dim sx8, sy8, ex8, ey8 As Single
        Dim sx9, sy9, ex9, ey9 As Single

        mmX = d_mx(PX)
        mmY = d_my(PY)
        mk_size = dotTomm(S_MARKER_SIZE)

        With ENT_DATA(sID)

            ' Corners 1 to 4 are tested first, then the centre (5), then the edge midpoints 6 to
            ' 9. A small rectangle whose squares overlap therefore favours corners over the centre
            ' and the midpoints.
            sx1 = .S1X - mk_size / 2
            sy1 = .S1Y - mk_size / 2
            ex1 = .S1X + mk_size / 2
            ey1 = .S1Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx1, sy1, ex1, ey1) = 0 Then
                CHECK_RECT_P = 1
                Exit Function
            End If

            sx2 = .S1X + .Width - mk_size / 2
            sy2 = .S1Y - mk_size / 2
            ex2 = .S1X + .Width + mk_size / 2
            ey2 = .S1Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx2, sy2, ex2, ey2) = 0 Then
                CHECK_RECT_P = 2
                Exit Function
            End If

            sx3 = .S1X + .Width - mk_size / 2
            sy3 = .S1Y - .Height - mk_size / 2
            ex3 = .S1X + .Width + mk_size / 2
            ey3 = .S1Y - .Height + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx3, sy3, ex3, ey3) = 0 Then
                CHECK_RECT_P = 3
                Exit Function
            End If

            sx4 = .S1X - mk_size / 2
            sy4 = .S1Y - .Height - mk_size / 2
            ex4 = .S1X + mk_size / 2
            ey4 = .S1Y - .Height + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx4, sy4, ex4, ey4) = 0 Then
                CHECK_RECT_P = 4
                Exit Function
            End If

            sx5 = .S1X + .Width / 2 - mk_size / 2
            sy5 = .S1Y - .Height / 2 - mk_size / 2
            ex5 = .S1X + .Width / 2 + mk_size / 2
            ey5 = .S1Y - .Height / 2 + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx5, sy5, ex5, ey5) = 0 Then
                CHECK_RECT_P = 5
                Exit Function
            End If

            ' Midpoint squares are averaged from the corner squares already computed, so they keep
            ' the same mk_size and need no extra conversion.
            sx6 = (sx1 + sx2) / 2
            sy6 = (sy1 + sy2) / 2
            ex6 = (ex1 + ex2) / 2
            ey6 = (ey1 + ey2) / 2
            If CHECK_POINT(mmX, mmY, sx6, sy6, ex6, ey6) = 0 Then
                CHECK_RECT_P = 6
                Exit Function
            End If

            sx7 = (sx2 + sx3) / 2
            sy7 = (sy2 + sy3) / 2
            ex7 = (ex2 + ex3) / 2
            ey7 = (ey2 + ey3) / 2
            If CHECK_POINT(mmX, mmY, sx7, sy7, ex7, ey7) = 0 Then
                CHECK_RECT_P = 7
                Exit Function
            End If

            sx8 = (sx3 + sx4) / 2
            sy8 = (sy3 + sy4) / 2
            ex8 = (ex3 + ex4) / 2
            ey8 = (ey3 + ey4) / 2
            If CHECK_POINT(mmX, mmY, sx8, sy8, ex8, ey8) = 0 Then
                CHECK_RECT_P = 8
                Exit Function
            End If

            sx9 = (sx4 + sx1) / 2
            sy9 = (sy4 + sy1) / 2
            ex9 = (ex4 + ex1) / 2
            ey9 = (ey4 + ey1) / 2
            If CHECK_POINT(mmX, mmY, sx9, sy9, ex9, ey9) = 0 Then
                CHECK_RECT_P = 9
                Exit Function
            End If

        End With

        ' No handle square contains the click.
        CHECK_RECT_P = -1

    End Function

    '----------------------------------------------------------------------------------------------------
    '   算定   ｜    機能       ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------+----------------+-------------------------------------------
    '   1      │MARKERの印がクリ│CHECK_YAZI_P    │寸法記入ファイルのMARKERをクリックされた点を見る
    '     │ックされている点を │                │
    '     │見る関数           │                │
    '----------------------------------------------------------------------------------------------------
    Private Function CHECK_YAZI_P(ByVal PX As Single, ByVal PY As Single, ByVal sID As Integer) As Integer

        ' Tests three handles of the dimension entity sID: endpoints ya1 (result 1) and ya2
        ' (result 2), then their midpoint (result 3). It returns -1 when none contains the click.
        ' The same sx/sy/ex/ey variables are reused for each square.
        Dim mmX, mmY, mk_size As Single
        Dim sx, sy, ex, ey As Single

        mmX = d_mx(PX)
        mmY = d_my(PY)
        mk_size = dotTomm(S_MARKER_SIZE)

        With ENT_DATA(sID)

            ' Each handle square is mk_size wide in drawing coordinates, centred on the handle.
            sx = .ya1X - mk_size / 2
            sy = .ya1Y - mk_size / 2
            ex = .ya1X + mk_size / 2
            ey = .ya1Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                CHECK_YAZI_P = 1
                Exit Function
            End If

            sx = .ya2X - mk_size / 2
            sy = .ya2Y - mk_size / 2
            ex = .ya2X + mk_size / 2
            ey = .ya2Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                CHECK_YAZI_P = 2
                Exit Function
            End If

            ' The midpoint handle is tested last, so on a very short dimension an endpoint square
            ' takes precedence over it.
            Dim c_x As Single = (.ya1X + .ya2X) / 2
            Dim c_y As Single = (.ya1Y + .ya2Y) / 2
            sx = c_x - mk_size / 2
            sy = c_y - mk_size / 2
            ex = c_x + mk_size / 2
            ey = c_y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                CHECK_YAZI_P = 3
                Exit Function
            End If

        End With

        ' No handle square contains the click.
        CHECK_YAZI_P = -1

    End Function

    '----------------------------------------------------------------------------------------------------
    '   算定   ｜    機能       ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------+----------------+-------------------------------------------
    '   1      │MARKERの印がクリ│CHECK_LINE_P    │LINEファイルのMARKERをクリックされた点を見る
    '     │ックされている点を │                │
    '     │見る関数           │                │
    '----------------------------------------------------------------------------------------------------
    Private Function CHECK_LINE_P(ByVal PX As Single, ByVal PY As Single, ByVal sID As Integer) As Integer

        ' Tests three handles of line entity sID: P1 (result 1), P2 (result 2) and the segment
        ' midpoint (result 3). It returns -1 otherwise, in the same pattern as CHECK_YAZI_P.
        Dim mmX, mmY, mk_size As Single
        Dim sx, sy, ex, ey As Single

        mmX = d_mx(PX)
        mmY = d_my(PY)
        mk_size = dotTomm(S_MARKER_SIZE)

        With ENT_DATA(sID)

            ' Endpoint squares are checked before the midpoint, so on a segment shorter than
            ' mk_size a click near the middle returns whichever endpoint square contains it.
            sx = .P1X - mk_size / 2
            sy = .P1Y - mk_size / 2
            ex = .P1X + mk_size / 2
            ey = .P1Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                CHECK_LINE_P = 1
                Exit Function
            End If

            sx = .P2X - mk_size / 2
            sy = .P2Y - mk_size / 2
            ex = .P2X + mk_size / 2
            ey = .P2Y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                CHECK_LINE_P = 2
                Exit Function
            End If

            ' The midpoint is averaged in drawing coordinates from the stored endpoints.
            Dim c_x As Single = (.P1X + .P2X) / 2
            Dim c_y As Single = (.P1Y + .P2Y) / 2
            sx = c_x - mk_size / 2
            sy = c_y - mk_size / 2
            ex = c_x + mk_size / 2
            ey = c_y + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                CHECK_LINE_P = 3
                Exit Function
            End If

        End With

        ' No handle square contains the click.
        CHECK_LINE_P = -1

    End Function

    '----------------------------------------------------------------------------------------------------
    '   算定   ｜    機能       ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------+----------------+-------------------------------------------
    '   1      │MARKERの印がクリ│CHECK_TEXT_P    │TEXTファイルのMARKERをクリックされた点を見る
    '     │ックされている点を │                │
    '     │見る関数           │                │
    '----------------------------------------------------------------------------------------------------
    Private Function CHECK_TEXT_P(ByVal PX As Single, ByVal PY As Single, ByVal sID As Integer) As Integer

        ' Text has a single handle centred on its anchor (TPX, TPY). The result is 1 on a hit and
        ' -1 otherwise.
        Dim mmX, mmY, mk_size As Single
        Dim sx, sy, ex, ey As Single
        Dim pt, org, rot As PointF

        mmX = d_mx(PX)
        mmY = d_my(PY)
        mk_size = dotTomm(S_MARKER_SIZE)

        With ENT_DATA(sID)

            '文字が回転している場合はクリック点を逆回転させる
            If .ANG <> 0 Then
                ' The click is rotated about the anchor by -Dtr(.ANG) with _kVecCalcRotVecC before
                ' the square test. This matches the click against a square that turns with the
                ' text rather than the axis-aligned square.
                pt.X = mmX
                pt.Y = mmY
                org.X = .TPX
                org.Y = .TPY
                rot = _kVecCalcRotVecC(pt, org, -Dtr(.ANG))
                mmX = rot.X
                mmY = rot.Y
            End If

            ' The square is centred on the rotation origin, so the rotation keeps the click's
            ' distance to the anchor and only changes which direction it lies in relative to the
            ' square's sides.
            sx = .TPX - mk_size / 2
            sy = .TPY - mk_size / 2
            ex = .TPX + mk_size / 2
            ey = .TPY + mk_size / 2
            If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                CHECK_TEXT_P = 1
            Else
                CHECK_TEXT_P = -1
            End If

        End With

    End Function

    '----------------------------------------------------------------------------------------------------
    '   算定   ｜    機能       ｜ タイトル名   ｜                      処理内容
    '----------------+-------------------+----------------+-------------------------------------------
    '   1      │MARKERの印がクリ│CHECK_F_LINE_P  │FREE LINEファイルのMARKERをクリックされた点を見る
    '     │ックされている点を │                │
    '     │見る関数           │                │
    '----------------------------------------------------------------------------------------------------
    Private Function CHECK_F_LINE_P(ByVal PX As Single, ByVal PY As Single, ByVal sID As Integer) As Integer

        ' Freehand lines get one handle, centred on the bounding box of all points in F_POINT. The
        ' result is 1 when the click is inside that square and -1 otherwise.
        Dim mmX, mmY, mk_size As Single
        Dim sx, sy, ex, ey As Single
        Dim max_x, max_y, min_x, min_y As Single

        mmX = d_mx(PX)
        mmY = d_my(PY)
        mk_size = dotTomm(S_MARKER_SIZE)

        With ENT_DATA(sID)

            ' A missing point array means there is nothing to hit.
            If .F_POINT Is Nothing Then
                CHECK_F_LINE_P = -1
            Else
                ' Element 0 seeds all four extremes, so when F_POINT is set it is expected to hold
                ' at least one point.
                max_x = .F_POINT(0).X
                max_y = .F_POINT(0).Y
                min_x = .F_POINT(0).X
                min_y = .F_POINT(0).Y

                Dim c_x As Single
                ' The loop widens the extremes over every point. For (0,0), (10,4) and (6,-2) it
                ' ends with min (0,-2) and max (10,4).
                For i As Integer = 0 To .F_POINT.Length - 1
                    If max_x < .F_POINT(i).X Then max_x = .F_POINT(i).X
                    If max_y < .F_POINT(i).Y Then max_y = .F_POINT(i).Y
                    If min_x > .F_POINT(i).X Then min_x = .F_POINT(i).X
                    If min_y > .F_POINT(i).Y Then min_y = .F_POINT(i).Y
                Next

                '外接矩形の中心
                c_x = (max_x + min_x) / 2
                ' Continuing that example, the centre is ((10 + 0) / 2, (4 + -2) / 2) = (5, 1).
                ' This is the middle of the bounding box, which need not lie on the drawn path.
                Dim c_y As Single = (max_y + min_y) / 2
                sx = c_x - mk_size / 2
                sy = c_y - mk_size / 2
                ex = c_x + mk_size / 2
                ey = c_y + mk_size / 2
                ' This single square test is the only handle check, so the result is either 1 or
                ' -1.
                If CHECK_POINT(mmX, mmY, sx, sy, ex, ey) = 0 Then
                    CHECK_F_LINE_P = 1
                Else
                    CHECK_F_LINE_P = -1
                End If
            End If

        End With

    End Function

#End Region

End Class
