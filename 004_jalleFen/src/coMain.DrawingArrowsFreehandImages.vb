' Draws figures onto a Graphics surface for coMain: ellipses, block arrows, freehand polylines and
' bitmaps. Each shape has a plain routine that strokes with the caller's colour and line type, and
' an _H routine that strokes in red with a pen 1.3 times the stored width and adds black square
' handles when SEL_CHECK2 returns False. Positions go through m_dx and m_dy and lengths through
' mmTodot before reaching GDI+, so callers pass model values rather than device coordinates. Fills
' come from GET_FILL_COLOR, called either with three integers or with the fixed argument 2. The
' ellipse, arrow and DRAW_FREE_LINE routines return True; DRAW_FREE_LINE_H returns 0 for an empty
' point list, and DRAW_IMG reports failure as False.
Option Explicit On 
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Public Class coMain


    ''' <summary>
    ''' Highlighted ellipse whose bounding box has its top-left at (P1X, P1Y) and size W by H. The
    ''' outline is red, and the interior is filled only when NC_FLG is 0. The fill brush comes from
    ''' the three fill integers and is released by the Using block.
    ''' </summary>
    Private Function DRAW_ELLIPSE_H(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer, ByVal LW As Single, ByVal dFll1 As Integer, ByVal dFll2 As Integer, ByVal dFll3 As Integer, ByVal NC_FLG As Integer) As Boolean
        ' The pen is widened to 1.3 times LW so the highlight stands out against the normal
        ' stroke; for example, LW 2 gives a width of mmTodot(2.6).
        Dim ipp As Integer = mmTodot(LW * 1.3)
        Dim Lpen As New Pen(Color.Red, ipp)

        ' The fill is painted before the outline so that the red stroke stays on top and is not
        ' covered by the brush.
        If NC_FLG = 0 Then
            Using FB As Brush = GET_FILL_COLOR(dFll1, dFll2, dFll3)
                g.FillEllipse(FB, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
            End Using
        End If
        g.DrawEllipse(Lpen, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
        Lpen.Dispose()

        ' Handles are drawn only when SEL_CHECK2 returns False. There are nine squares: the four
        ' bounding-box corners, the centre and the four edge midpoints. Each top-left is pulled
        ' back by half of S_MARKER_SIZE so the square is centred on its point.
        If (SEL_CHECK2() = False) Then
            ' Draw the selection markers.
            Dim X1 As Single = m_dx(P1X) - S_MARKER_SIZE / 2
            Dim Y1 As Single = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X1, Y1, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X2 As Single = m_dx(P1X) + mmTodot(W) - S_MARKER_SIZE / 2
            Dim Y2 As Single = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X2, Y2, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X3 As Single = m_dx(P1X) + mmTodot(W) - S_MARKER_SIZE / 2
            Dim Y3 As Single = m_dy(P1Y) + mmTodot(H) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X3, Y3, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X4 As Single = m_dx(P1X) - S_MARKER_SIZE / 2
            Dim Y4 As Single = m_dy(P1Y) + mmTodot(H) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X4, Y4, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim x5 As Single = m_dx(P1X) + mmTodot(W / 2) - S_MARKER_SIZE / 2
            Dim y5 As Single = m_dy(P1Y) + mmTodot(H / 2) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, x5, y5, S_MARKER_SIZE, S_MARKER_SIZE)

            ' Edge midpoints average corners that are already offset, so they stay centred. With
            ' the box running from 100 to 140 dots, X1 = 100 - s/2 and X2 = 140 - s/2 give X12 =
            ' 120 - s/2, a square centred on 120.
            Dim X12, Y12 As Single
            X12 = (X1 + X2) / 2
            Y12 = (Y1 + Y2) / 2
            g.FillRectangle(Brushes.Black, X12, Y12, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim X23, Y23 As Single
            X23 = (X2 + X3) / 2
            Y23 = (Y2 + Y3) / 2
            g.FillRectangle(Brushes.Black, X23, Y23, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim X34, Y34 As Single
            X34 = (X3 + X4) / 2
            Y34 = (Y3 + Y4) / 2
            g.FillRectangle(Brushes.Black, X34, Y34, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim X41, Y41 As Single
            X41 = (X4 + X1) / 2
            Y41 = (Y4 + Y1) / 2
            g.FillRectangle(Brushes.Black, X41, Y41, S_MARKER_SIZE, S_MARKER_SIZE)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Colour overload with the same red outline and nine handles as the integer version. Its fill,
    ''' used when NC_FLG is 0, comes from GET_FILL_COLOR(2) and is passed straight to FillEllipse
    ''' rather than through a Using block.
    ''' </summary>
    Private Function DRAW_ELLIPSE_H(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP As Color, ByVal LW As Single, ByVal dFll As Integer, ByVal NC_FLG As Integer) As Boolean
        Dim ipp As Integer = mmTodot(LW * 1.3)
        Dim Lpen As New Pen(Color.Red, ipp)

        If NC_FLG = 0 Then g.FillEllipse(GET_FILL_COLOR(2), m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
        g.DrawEllipse(Lpen, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
        Lpen.Dispose()

        If (SEL_CHECK2() = False) Then
            ' Draw the selection markers.
            Dim X1 As Single = m_dx(P1X) - S_MARKER_SIZE / 2
            Dim Y1 As Single = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X1, Y1, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X2 As Single = m_dx(P1X) + mmTodot(W) - S_MARKER_SIZE / 2
            Dim Y2 As Single = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X2, Y2, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X3 As Single = m_dx(P1X) + mmTodot(W) - S_MARKER_SIZE / 2
            Dim Y3 As Single = m_dy(P1Y) + mmTodot(H) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X3, Y3, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X4 As Single = m_dx(P1X) - S_MARKER_SIZE / 2
            Dim Y4 As Single = m_dy(P1Y) + mmTodot(H) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X4, Y4, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim x5 As Single = m_dx(P1X) + mmTodot(W / 2) - S_MARKER_SIZE / 2
            Dim y5 As Single = m_dy(P1Y) + mmTodot(H / 2) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, x5, y5, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X12, Y12 As Single
            X12 = (X1 + X2) / 2
            Y12 = (Y1 + Y2) / 2
            g.FillRectangle(Brushes.Black, X12, Y12, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim X23, Y23 As Single
            X23 = (X2 + X3) / 2
            Y23 = (Y2 + Y3) / 2
            g.FillRectangle(Brushes.Black, X23, Y23, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim X34, Y34 As Single
            X34 = (X3 + X4) / 2
            Y34 = (Y3 + Y4) / 2
            g.FillRectangle(Brushes.Black, X34, Y34, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim X41, Y41 As Single
            X41 = (X4 + X1) / 2
            Y41 = (Y4 + Y1) / 2
            g.FillRectangle(Brushes.Black, X41, Y41, S_MARKER_SIZE, S_MARKER_SIZE)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Block arrow drawn as a seven-point polygon from tail P1 to tip P2. The shaft is haba wide
    ''' and the head is s_tahaka long. Each barb sticks out haba2/2 beyond the shaft edge, because C
    ''' is offset from B, which already sits haba/2 off the axis. The stroke uses the caller's RGB
    ''' and SET_LINE_TYPE, and the polygon is filled when N_FLG is 0.
    ''' </summary>
    Private Function DRAW_YAZI(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal haba As Single, ByVal haba2 As Single, ByVal s_tahaka As Single, ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer, ByVal LW As Single, ByVal dFll1 As Integer, ByVal dFll2 As Integer, ByVal dFll3 As Integer, ByVal N_FLG As Integer, ByVal L_TYPE As Integer) As Boolean
        Dim ipp As Integer = mmTodot(LW)
        Dim Lcolor As Color = Color.FromArgb(CP1, CP2, CP3)
        Dim LPen As New Pen(Lcolor, ipp)

        SET_LINE_TYPE(LPen, L_TYPE)

        '角度　距離
        Dim kaku As Double = GET_ANGLE(P1X, P1Y, P2X, P2Y)
        ' kaku is the direction from tail to tip and kyori is their separation; every vertex is
        ' placed along or across this axis.
        Dim kyori As Single = GET_DIST(P1X, P1Y, P2X, P2Y)
        Dim p_Ax, p_Ay, p_Bx, p_By, p_Cx, p_Cy As Single
        Dim p_Dx, p_Dy, p_Ex, p_Ey, p_Fx, p_Fy As Single
        Dim p_Gx, p_Gy As Single

        ' Adding PID2 to the shaft direction gives the sideways direction used for the shaft
        ' edges. A single subtraction of 2*PAI keeps the angle within one turn when the addition
        ' pushes it past.
        Dim Kaku_1 As Double = kaku + PID2
        If Kaku_1 > 2 * PAI Then Kaku_1 = Kaku_1 - 2 * PAI
        ' POLOR places each vertex at a given distance and angle from a base point. Example: P1
        ' (0,0), P2 (100,0), haba 10, haba2 10, s_tahaka 20 puts A 5 off the axis at the tail, B 5
        ' off at 80 along, C 10 off at 80, and D at the tip. If kyori is smaller than s_tahaka,
        ' the length becomes negative and B lands behind the tail.
        POLOR(P1X, P1Y, haba / 2, Kaku_1, p_Ax, p_Ay)
        POLOR(p_Ax, p_Ay, kyori - s_tahaka, kaku, p_Bx, p_By)
        POLOR(p_Bx, p_By, haba2 / 2, Kaku_1, p_Cx, p_Cy)
        p_Dx = P2X
        p_Dy = P2Y
        ' Adding PAI turns the side direction to the opposite side, so F, E and G mirror A, B and
        ' C.
        Kaku_1 += PAI
        If Kaku_1 > 2 * PAI Then Kaku_1 = Kaku_1 - 2 * PAI
        POLOR(P1X, P1Y, haba / 2, Kaku_1, p_Fx, p_Fy)
        POLOR(p_Fx, p_Fy, kyori - s_tahaka, kaku, p_Ex, p_Ey)
        POLOR(p_Ex, p_Ey, haba2 / 2, Kaku_1, p_Gx, p_Gy)
        ' The order A, B, C, D, G, E, F walks up one shaft edge, out to a barb, to the tip, over
        ' to the other barb and back down the other edge. This traces the arrow outline in a
        ' single loop.
        Dim pp(6) As PointF
        pp(0).X = m_dx(p_Ax)
        pp(0).Y = m_dy(p_Ay)
        pp(1).X = m_dx(p_Bx)
        pp(1).Y = m_dy(p_By)
        pp(2).X = m_dx(p_Cx)
        pp(2).Y = m_dy(p_Cy)
        pp(3).X = m_dx(p_Dx)
        pp(3).Y = m_dy(p_Dy)
        pp(4).X = m_dx(p_Gx)
        pp(4).Y = m_dy(p_Gy)
        pp(5).X = m_dx(p_Ex)
        pp(5).Y = m_dy(p_Ey)
        pp(6).X = m_dx(p_Fx)
        pp(6).Y = m_dy(p_Fy)
        ' The fill comes before DrawPolygon so the outline is painted over the fill's edge.
        If N_FLG = 0 Then g.FillPolygon(GET_FILL_COLOR(dFll1, dFll2, dFll3), pp, Drawing2D.FillMode.Alternate)
        g.DrawPolygon(LPen, pp)
        LPen.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Highlighted arrow with the same polygon geometry as DRAW_YAZI. It is stroked in red at 1.3
    ''' times LW with no SET_LINE_TYPE call and gets three handles.
    ''' </summary>
    Private Function DRAW_YAZI_H(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal haba As Single, ByVal haba2 As Single, ByVal s_tahaka As Single, ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer, ByVal LW As Single, ByVal dFll1 As Integer, ByVal dFll2 As Integer, ByVal dFll3 As Integer, ByVal N_FLG As Integer) As Boolean
        Dim ipp As Integer = mmTodot(LW * 1.3)
        Dim Lpen As New Pen(Color.Red, ipp)
        '角度　距離
        Dim kaku As Double = GET_ANGLE(P1X, P1Y, P2X, P2Y)
        Dim kyori As Single = GET_DIST(P1X, P1Y, P2X, P2Y)
        Dim p_Ax, p_Ay, p_Bx, p_By, p_Cx, p_Cy As Single
        Dim p_Dx, p_Dy, p_Ex, p_Ey, p_Fx, p_Fy As Single
        Dim p_Gx, p_Gy As Single
        Dim Kaku_1 As Double = kaku + PID2
        If Kaku_1 > 2 * PAI Then Kaku_1 = Kaku_1 - 2 * PAI
        POLOR(P1X, P1Y, haba / 2, Kaku_1, p_Ax, p_Ay)
        POLOR(p_Ax, p_Ay, kyori - s_tahaka, kaku, p_Bx, p_By)
        POLOR(p_Bx, p_By, haba2 / 2, Kaku_1, p_Cx, p_Cy)
        p_Dx = P2X
        p_Dy = P2Y
        Kaku_1 += PAI
        If Kaku_1 > 2 * PAI Then Kaku_1 = Kaku_1 - 2 * PAI
        POLOR(P1X, P1Y, haba / 2, Kaku_1, p_Fx, p_Fy)
        POLOR(p_Fx, p_Fy, kyori - s_tahaka, kaku, p_Ex, p_Ey)
        POLOR(p_Ex, p_Ey, haba2 / 2, Kaku_1, p_Gx, p_Gy)
        Dim pp(6) As PointF
        pp(0).X = m_dx(p_Ax)
        pp(0).Y = m_dy(p_Ay)
        pp(1).X = m_dx(p_Bx)
        pp(1).Y = m_dy(p_By)
        pp(2).X = m_dx(p_Cx)
        pp(2).Y = m_dy(p_Cy)
        pp(3).X = m_dx(p_Dx)
        pp(3).Y = m_dy(p_Dy)
        pp(4).X = m_dx(p_Gx)
        pp(4).Y = m_dy(p_Gy)
        pp(5).X = m_dx(p_Ex)
        pp(5).Y = m_dy(p_Ey)
        pp(6).X = m_dx(p_Fx)
        pp(6).Y = m_dy(p_Fy)
        If N_FLG = 0 Then g.FillPolygon(GET_FILL_COLOR(dFll1, dFll2, dFll3), pp, Drawing2D.FillMode.Alternate)
        g.DrawPolygon(Lpen, pp)
        Lpen.Dispose()

        ' The handles mark the tail, the tip and their midpoint. The midpoint is averaged in model
        ' units and only then mapped through m_dx and m_dy.
        If (SEL_CHECK2() = False) Then
            ' Draw the selection markers.
            Dim X1 As Single = m_dx(P1X) - S_MARKER_SIZE / 2
            Dim Y1 As Single = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X1, Y1, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X2 As Single = m_dx(P2X) - S_MARKER_SIZE / 2
            Dim Y2 As Single = m_dy(P2Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X2, Y2, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim PX As Single = (P2X + P1X) / 2
            Dim PY As Single = (P2Y + P1Y) / 2
            Dim X3 As Single = m_dx(PX) - S_MARKER_SIZE / 2
            Dim Y3 As Single = m_dy(PY) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X3, Y3, S_MARKER_SIZE, S_MARKER_SIZE)

        End If

        Return True
    End Function
    ''' <summary>
    ''' Colour overload of the highlighted arrow. When N_FLG is 0 its fill comes from
    ''' GET_FILL_COLOR(2); the outline and handles match the integer version.
    ''' </summary>
    Private Function DRAW_YAZI_H(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal haba As Single, ByVal haba2 As Single, ByVal s_tahaka As Single, ByVal CP As Color, ByVal LW As Single, ByVal dFll As Integer, ByVal N_FLG As Integer) As Boolean
        Dim ipp As Integer = mmTodot(LW * 1.3)
        Dim Lpen As New Pen(Color.Red, ipp)
        '角度　距離
        Dim kaku As Double = GET_ANGLE(P1X, P1Y, P2X, P2Y)
        Dim kyori As Single = GET_DIST(P1X, P1Y, P2X, P2Y)
        Dim p_Ax, p_Ay, p_Bx, p_By, p_Cx, p_Cy As Single
        Dim p_Dx, p_Dy, p_Ex, p_Ey, p_Fx, p_Fy As Single
        Dim p_Gx, p_Gy As Single
        Dim Kaku_1 As Double = kaku + PID2
        If Kaku_1 > 2 * PAI Then Kaku_1 = Kaku_1 - 2 * PAI
        POLOR(P1X, P1Y, haba / 2, Kaku_1, p_Ax, p_Ay)
        POLOR(p_Ax, p_Ay, kyori - s_tahaka, kaku, p_Bx, p_By)
        POLOR(p_Bx, p_By, haba2 / 2, Kaku_1, p_Cx, p_Cy)
        p_Dx = P2X
        p_Dy = P2Y
        Kaku_1 += PAI
        If Kaku_1 > 2 * PAI Then Kaku_1 = Kaku_1 - 2 * PAI
        POLOR(P1X, P1Y, haba / 2, Kaku_1, p_Fx, p_Fy)
        POLOR(p_Fx, p_Fy, kyori - s_tahaka, kaku, p_Ex, p_Ey)
        POLOR(p_Ex, p_Ey, haba2 / 2, Kaku_1, p_Gx, p_Gy)
        Dim pp(6) As PointF
        pp(0).X = m_dx(p_Ax)
        pp(0).Y = m_dy(p_Ay)
        pp(1).X = m_dx(p_Bx)
        pp(1).Y = m_dy(p_By)
        pp(2).X = m_dx(p_Cx)
        pp(2).Y = m_dy(p_Cy)
        pp(3).X = m_dx(p_Dx)
        pp(3).Y = m_dy(p_Dy)
        pp(4).X = m_dx(p_Gx)
        pp(4).Y = m_dy(p_Gy)
        pp(5).X = m_dx(p_Ex)
        pp(5).Y = m_dy(p_Ey)
        pp(6).X = m_dx(p_Fx)
        pp(6).Y = m_dy(p_Fy)
        If N_FLG = 0 Then g.FillPolygon(GET_FILL_COLOR(2), pp, Drawing2D.FillMode.Alternate)
        g.DrawPolygon(Lpen, pp)
        Lpen.Dispose()

        If (SEL_CHECK2() = False) Then
            ' Draw the selection markers.
            Dim X1 As Single = m_dx(P1X) - S_MARKER_SIZE / 2
            Dim Y1 As Single = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X1, Y1, S_MARKER_SIZE, S_MARKER_SIZE)

            Dim X2 As Single = m_dx(P2X) - S_MARKER_SIZE / 2
            Dim Y2 As Single = m_dy(P2Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X2, Y2, S_MARKER_SIZE, S_MARKER_SIZE)
            Dim PX As Single = (P2X + P1X) / 2
            Dim PY As Single = (P2Y + P1Y) / 2
            Dim X3 As Single = m_dx(PX) - S_MARKER_SIZE / 2
            Dim Y3 As Single = m_dy(PY) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, X3, Y3, S_MARKER_SIZE, S_MARKER_SIZE)

        End If

        Return True
    End Function

    ''' <summary>
    ''' Freehand polyline drawn with the caller's RGB width and line type. Each point is mapped
    ''' through m_dx and m_dy and then passed through RoundDown with 6.
    ''' </summary>
    Private Function DRAW_FREE_LINE(ByVal g As Graphics, ByVal PP() As PointF, ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer, ByVal LW As Single, ByVal L_TYPE As Integer) As Boolean

        Dim ipp As Integer = mmTodot(LW)
        Dim Lcolor As Color = Color.FromArgb(CP1, CP2, CP3)
        Dim LPen As New Pen(Lcolor, ipp)

        SET_LINE_TYPE(LPen, L_TYPE)

        ' An empty PP declares lpp(-1), which is an empty array, so the loop is skipped and the
        ' length check below draws nothing.
        Dim lpp(PP.Length - 1) As PointF
        For i As Integer = 0 To PP.Length - 1
            lpp(i).X = RoundDown(m_dx(PP(i).X), 6)
            lpp(i).Y = RoundDown(m_dy(PP(i).Y), 6)
        Next i

        ' A single point has no line to draw (DrawLines needs two).
        If lpp.Length > 1 Then g.DrawLines(LPen, lpp)
        LPen.Dispose()

        Return True
    End Function
    ''' <summary>
    ''' Highlighted polyline. An empty PP returns 0, which converts to False, before any pen is
    ''' made; every other input returns True.
    ''' </summary>
    Private Function DRAW_FREE_LINE_H(ByVal g As Graphics, ByVal PP() As PointF, ByVal CP As Color, ByVal LW As Single, ByVal dFll As Integer) As Boolean
        If PP.Length < 1 Then Return 0
        Dim ipp As Integer = mmTodot(LW * 1.3)
        Dim Lpen As New Pen(Color.Red, ipp)

        Dim lpp(PP.Length - 1) As PointF
        For i As Integer = 0 To PP.Length - 1
            lpp(i).X = RoundDown(m_dx(PP(i).X), 6)
            lpp(i).Y = RoundDown(m_dy(PP(i).Y), 6)
        Next i
        If lpp.Length > 1 Then g.DrawLines(Lpen, lpp)
        Lpen.Dispose()

        ' A single handle marks the centre of the bounding box of the model-space points. For
        ' (0,0), (10,4) and (6,-2), X spans 0 to 10 and Y spans -2 to 4, which puts the handle at
        ' (5,1) before mapping.
        If (SEL_CHECK2() = False) Then
            ' Draw the selection markers.
            Dim Xmax As Single = PP(0).X
            Dim Ymax As Single = PP(0).Y
            Dim Xmin As Single = PP(0).X
            Dim Ymin As Single = PP(0).Y
            For i As Integer = 0 To PP.Length - 1
                If Xmax < PP(i).X Then Xmax = PP(i).X
                If Ymax < PP(i).Y Then Ymax = PP(i).Y
                If Xmin > PP(i).X Then Xmin = PP(i).X
                If Ymin > PP(i).Y Then Ymin = PP(i).Y
            Next i
            Dim X23, Y23 As Single
            X23 = (Xmax + Xmin) / 2
            Y23 = (Ymax + Ymin) / 2
            Dim x5 As Single = m_dx(X23) - S_MARKER_SIZE / 2
            Dim y5 As Single = m_dy(Y23) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, x5, y5, S_MARKER_SIZE, S_MARKER_SIZE)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Draws BMP stretched to W by H with its top-left at (PX, PY), with an optional border in CP.
    ''' Any exception inside the Try, such as the ArgumentNullException DrawImage throws for a
    ''' Nothing bitmap, is caught and reported as False instead of propagating to the caller.
    ''' </summary>
    Private Function DRAW_IMG(ByVal g As Graphics, ByVal PX As Single, ByVal PY As Single, ByVal BMP As Bitmap, ByVal W As Single, ByVal H As Single, ByVal LW As Single, ByVal CP As Color) As Boolean
        Try
            g.DrawImage(BMP, m_dx(PX), m_dy(PY), mmTodot(W), mmTodot(H))

            ' A border is drawn only for a positive LW; a zero or negative width leaves the image
            ' without a frame.
            If LW > 0 Then
                Dim ipp As Integer = mmTodot(LW)
                Dim Lpen As New Pen(CP, ipp)
                g.DrawRectangle(Lpen, m_dx(PX), m_dy(PY), mmTodot(W), mmTodot(H))
                Lpen.Dispose()
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
