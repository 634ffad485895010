' Draws images, dotted lines, rectangles and text onto a caller-supplied Graphics for coMain,
' mapping positions through m_dx/m_dy and mapping lengths and font sizes through mmTodot, which
' produces the pixel em size for each Font. The _H variants draw highlighted output (a red frame
' or red text) and add black square handles of side S_MARKER_SIZE only while SEL_CHECK2() returns
' False. The text methods return False when the mapped font size is not positive or a palette
' index is outside 0 to 9, and the two rotated-text methods also return False on any caught
' exception. Those two methods reset the Graphics transform before and after drawing, so a
' caller's transform does not survive the call.
Option Explicit On

Imports System

Partial Public Class coMain

    ''' <summary>
    ''' Draws the bitmap stretched to the mapped W by H box with P1 as its screen top-left, frames
    ''' it in a 3-pixel red pen, then optionally adds eight handles.
    ''' </summary>
    Private Function DRAW_IMG_H(ByVal g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal BMP As Bitmap, ByVal W As Single, ByVal H As Single) As Boolean
        g.DrawImage(BMP, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
        Dim penWidth As Integer = 3
        Dim framePen As New Pen(Color.Red, penWidth)
        g.DrawRectangle(framePen, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
        framePen.Dispose()
        ' Handles are skipped while SEL_CHECK2() is True; only the image and its red frame are
        ' drawn then.
        If Not SEL_CHECK2() Then
            Dim topRightX As Single, topRightY As Single, bottomRightX As Single, bottomRightY As Single
            Dim bottomLeftX As Single, bottomLeftY As Single, centerX As Single, centerY As Single
            ' Every handle position subtracts half the marker size, so each square is centred on
            ' its point rather than hanging off it to the lower right.
            Dim topLeftX As Single = m_dx(P1X) - S_MARKER_SIZE / 2
            Dim topLeftY As Single = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, topLeftX, topLeftY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            topRightX = (m_dx(P1X) + mmTodot(W)) - S_MARKER_SIZE / 2
            topRightY = m_dy(P1Y) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, topRightX, topRightY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            bottomRightX = (m_dx(P1X) + mmTodot(W)) - S_MARKER_SIZE / 2
            bottomRightY = (m_dy(P1Y) + mmTodot(H)) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, bottomRightX, bottomRightY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            bottomLeftX = m_dx(P1X) - S_MARKER_SIZE / 2
            bottomLeftY = (m_dy(P1Y) + mmTodot(H)) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, bottomLeftX, bottomLeftY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            ' The centre uses mmTodot(W / 2) rather than halving the mapped width, so it matches
            ' the corner maths only as far as mmTodot scales linearly.
            centerX = (m_dx(P1X) + mmTodot(W / 2)) - S_MARKER_SIZE / 2
            centerY = (m_dy(P1Y) + mmTodot(H / 2)) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, centerX, centerY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            ' Edge midpoints average two already-offset corners, so the half-marker offset carries
            ' over; with corners at 100 and 140 and a marker of 6, the top-left corner squares
            ' start at 97 and 137 and the midpoint square starts at 117, centred on 120.
            Dim topMidX As Single = (topLeftX + topRightX) / 2
            Dim topMidY As Single = (topLeftY + topRightY) / 2
            g.FillRectangle(Brushes.Black, topMidX, topMidY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            Dim rightMidX As Single = (topRightX + bottomRightX) / 2
            Dim rightMidY As Single = (topRightY + bottomRightY) / 2
            g.FillRectangle(Brushes.Black, rightMidX, rightMidY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            Dim bottomMidX As Single = (bottomRightX + bottomLeftX) / 2
            Dim bottomMidY As Single = (bottomRightY + bottomLeftY) / 2
            g.FillRectangle(Brushes.Black, bottomMidX, bottomMidY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            Dim leftMidX As Single = (bottomLeftX + topLeftX) / 2
            Dim leftMidY As Single = (bottomLeftY + topLeftY) / 2
            g.FillRectangle(Brushes.Black, leftMidX, leftMidY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Draws a one-pixel dotted line in colour CP between the two mapped points; the pen is
    ''' disposed before returning True.
    ''' </summary>
    Private Function DRAW_LINE2(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal CP As Color) As Boolean
        Dim linePen As New Pen(CP)
        linePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        g.DrawLine(linePen, m_dx(P1X), m_dy(P1Y), m_dx(P2X), m_dy(P2Y))
        linePen.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Draws an outline rectangle without reordering the corners: width is P2X - P1X and height is
    ''' P2Y - P1Y, both mapped through mmTodot as signed values.
    ''' </summary>
    Private Function DRAW_RECTANG(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal CP As Color, ByVal L_TYPE As Integer) As Boolean
        Dim linePen As New Pen(CP)
        SET_LINE_TYPE(linePen, L_TYPE)
        Dim rectW As Single = mmTodot(P2X - P1X)
        Dim rectH As Single = mmTodot(P2Y - P1Y)
        ' The top edge is taken from P2Y, so P2 is treated as the corner with the larger Y; the
        ' box spans P1..P2 only when m_dy maps larger Y values higher on screen.
        g.DrawRectangle(linePen, m_dx(P1X), m_dy(P2Y), rectW, rectH)
        linePen.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Same outline as DRAW_RECTANG but accepts the two corners in any order, picking the smaller X
    ''' as the left edge and the larger Y as the top before mapping.
    ''' </summary>
    Private Function DRAW_RECTANG2(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal CP As Color, ByVal L_TYPE As Integer) As Boolean
        Dim linePen As New Pen(CP)
        SET_LINE_TYPE(linePen, L_TYPE)
        Dim rectW As Single, rectH As Single, leftX As Single, topY As Single
        ' The four branches use strict comparisons, so when the corners share an X or a Y none
        ' matches and all four values keep their default 0, giving a zero-size rectangle at
        ' m_dx(0), m_dy(0).
        If P1X < P2X And P1Y > P2Y Then
            leftX = P1X
            topY = P1Y
            rectW = mmTodot(P2X - P1X)
            rectH = mmTodot(P1Y - P2Y)
        End If
        If P1X > P2X And P1Y > P2Y Then
            leftX = P2X
            topY = P1Y
            rectW = mmTodot(P1X - P2X)
            rectH = mmTodot(P1Y - P2Y)
        End If
        If P1X < P2X And P1Y < P2Y Then
            leftX = P1X
            topY = P2Y
            rectW = mmTodot(P2X - P1X)
            rectH = mmTodot(P2Y - P1Y)
        End If
        ' Example: P1 (10, 5) and P2 (4, 20) land here, giving left 4, top 20, width mmTodot(6)
        ' and height mmTodot(15).
        If P1X > P2X And P1Y < P2Y Then
            leftX = P2X
            topY = P2Y
            rectW = mmTodot(P1X - P2X)
            rectH = mmTodot(P2Y - P1Y)
        End If
        g.DrawRectangle(linePen, m_dx(leftX), m_dy(topY), rectW, rectH)
        linePen.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Identical branching to DRAW_RECTANG2, including the result when the corners share an X or a
    ''' Y.
    ''' </summary>
    Private Function DRAW_RECTANG3(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal CP As Color, ByVal L_TYPE As Integer) As Boolean
        Dim linePen As New Pen(CP)
        SET_LINE_TYPE(linePen, L_TYPE)
        Dim rectW As Single, rectH As Single
        ' The corner is held as Double, but it comes from Single inputs and is narrowed with CSng
        ' before mapping, so the drawn position equals DRAW_RECTANG2's.
        Dim leftX As Double, topY As Double
        If P1X < P2X And P1Y > P2Y Then
            leftX = P1X
            topY = P1Y
            rectW = mmTodot(P2X - P1X)
            rectH = mmTodot(P1Y - P2Y)
        End If
        If P1X > P2X And P1Y > P2Y Then
            leftX = P2X
            topY = P1Y
            rectW = mmTodot(P1X - P2X)
            rectH = mmTodot(P1Y - P2Y)
        End If
        If P1X < P2X And P1Y < P2Y Then
            leftX = P1X
            topY = P2Y
            rectW = mmTodot(P2X - P1X)
            rectH = mmTodot(P2Y - P1Y)
        End If
        If P1X > P2X And P1Y < P2Y Then
            leftX = P2X
            topY = P2Y
            rectW = mmTodot(P1X - P2X)
            rectH = mmTodot(P2Y - P1Y)
        End If
        g.DrawRectangle(linePen, m_dx(CSng(leftX)), m_dy(CSng(topY)), rectW, rectH)
        linePen.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Draws text with its upper-left at the mapped point in a brush built by GET_FILL_COLOR from
    ''' the three colour components, without rotation or alignment.
    ''' </summary>
    Private Function DRAW_TEXT(ByVal g As Graphics, ByVal STXT As String, ByVal PX As Single, ByVal PY As Single, ByVal pSIZE As Integer, ByVal CL1 As Integer, ByVal CL2 As Integer, ByVal CL3 As Integer, ByVal fName As String) As Boolean
        PX = m_dx(PX)
        PY = m_dy(PY)
        ' CInt rounds half to even, so a mapped size of 0.5 becomes 0 and the call returns False
        ' before any Font is created; 2.5 becomes 2.
        pSIZE = CInt(mmTodot(pSIZE))
        If pSIZE <= 0 Then
            Return False
        End If
        ' GraphicsUnit.Pixel makes the em size a device-pixel count, so the text height follows
        ' mmTodot and not the Graphics DPI.
        Dim textFont As New Font(fName, CSng(pSIZE), GraphicsUnit.Pixel)
        g.DrawString(STXT, textFont, GET_FILL_COLOR(CL1, CL2, CL3), PX, PY)
        textFont.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Draws text wrapped inside a layout rectangle whose origin is mapped through m_dx/m_dy and
    ''' whose size is mapped through mmTodot, coloured by palette index CL.
    ''' </summary>
    Private Function DRAW_TEXT(ByVal g As Graphics, ByVal STXT As String, ByVal rect As RectangleF, ByVal pSIZE As Integer, ByVal CL As Integer, ByVal fName As String) As Boolean
        ' RectangleF is a structure passed ByVal, so these in-place conversions change only the
        ' local copy, never the caller's rectangle.
        rect.X = m_dx(rect.X)
        rect.Y = m_dy(rect.Y)
        rect.Width = mmTodot(rect.Width)
        rect.Height = mmTodot(rect.Height)
        pSIZE = CInt(mmTodot(pSIZE))
        If pSIZE <= 0 Then
            Return False
        End If
        Dim textFont As New Font(fName, CSng(pSIZE), GraphicsUnit.Pixel)
        ' Palette indices 0 to 9 each select a fixed system brush, so nothing here needs disposing
        ' except the font.
        Select Case CL
            Case 0
                g.DrawString(STXT, textFont, Brushes.Black, rect)
            Case 1
                g.DrawString(STXT, textFont, Brushes.Yellow, rect)
            Case 2
                g.DrawString(STXT, textFont, Brushes.Green, rect)
            Case 3
                g.DrawString(STXT, textFont, Brushes.Cyan, rect)
            Case 4
                g.DrawString(STXT, textFont, Brushes.Blue, rect)
            Case 5
                g.DrawString(STXT, textFont, Brushes.Purple, rect)
            Case 6
                g.DrawString(STXT, textFont, Brushes.Magenta, rect)
            Case 7
                g.DrawString(STXT, textFont, Brushes.Gray, rect)
            Case 8
                g.DrawString(STXT, textFont, Brushes.DarkGray, rect)
            Case 9
                g.DrawString(STXT, textFont, Brushes.Red, rect)
            ' An index outside 0 to 9 disposes the font and returns False without drawing
            ' anything.
            Case Else
                textFont.Dispose()
                Return False
        End Select
        textFont.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Draws the text in red with its upper-left at the mapped point, then adds one handle on that
    ''' anchor point.
    ''' </summary>
    Private Function DRAW_TEXT_H(ByVal g As Graphics, ByVal STXT As String, ByVal PX As Single, ByVal PY As Single, ByVal pSIZE As Integer, ByVal CL As Integer, ByVal fName As String) As Boolean
        ' PX and PY are overwritten with mapped values below, so the model-space anchor is kept
        ' here for placing the handle.
        Dim orgX As Single = PX
        Dim orgY As Single = PY
        PX = m_dx(PX)
        PY = m_dy(PY)
        pSIZE = CInt(mmTodot(pSIZE))
        If pSIZE <= 0 Then
            Return False
        End If
        Dim textFont As New Font(fName, CSng(pSIZE), GraphicsUnit.Pixel)
        g.DrawString(STXT, textFont, Brushes.Red, PX, PY)
        textFont.Dispose()
        ' The handle is painted after the text so it sits on top; it is skipped while SEL_CHECK2()
        ' is True.
        If Not SEL_CHECK2() Then
            Dim markX As Single = m_dx(orgX) - S_MARKER_SIZE / 2
            Dim markY As Single = m_dy(orgY) - S_MARKER_SIZE / 2
            g.FillRectangle(Brushes.Black, markX, markY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Draws text centred on (PX, PY) by measuring it first, converting the measured size back
    ''' through dotTomm and moving the anchor by half the width and half the height.
    ''' </summary>
    Private Function DRAW_TEXT_C(ByVal g As Graphics, ByVal STXT As String, ByVal PX As Single, ByVal PY As Single, ByVal pSIZE As Integer, ByVal CL As Integer, ByVal fName As String) As Boolean
        pSIZE = CInt(mmTodot(pSIZE))
        If pSIZE <= 0 Then
            Return False
        End If
        Dim textFont As New Font(fName, CSng(pSIZE), GraphicsUnit.Pixel)
        Dim leftX As Single, baseY As Single
        ' TextRenderer returns an integer pixel size for this font on g, and dotTomm turns it into
        ' the same units as PX and PY.
        Dim textSize As Size = TextRenderer.MeasureText(g, STXT, textFont)
        Dim textH As Single = CSng(dotTomm(textSize.Height))
        Dim textW As Single = CSng(dotTomm(textSize.Width))
        ' Example: if dotTomm gives a width of 16 and a height of 4, a centre at (50, 30) gives
        ' leftX 42 and baseY 32. Adding to Y puts the top edge above the centre only when m_dy
        ' maps larger Y values upward.
        leftX = PX - textW / 2
        baseY = PY + textH / 2
        PX = m_dx(leftX)
        PY = m_dy(baseY)
        Select Case CL
            Case 0
                g.DrawString(STXT, textFont, Brushes.Black, PX, PY)
            Case 1
                g.DrawString(STXT, textFont, Brushes.Yellow, PX, PY)
            Case 2
                g.DrawString(STXT, textFont, Brushes.Green, PX, PY)
            Case 3
                g.DrawString(STXT, textFont, Brushes.Cyan, PX, PY)
            Case 4
                g.DrawString(STXT, textFont, Brushes.Blue, PX, PY)
            Case 5
                g.DrawString(STXT, textFont, Brushes.Purple, PX, PY)
            Case 6
                g.DrawString(STXT, textFont, Brushes.Magenta, PX, PY)
            Case 7
                g.DrawString(STXT, textFont, Brushes.Gray, PX, PY)
            Case 8
                g.DrawString(STXT, textFont, Brushes.DarkGray, PX, PY)
            Case 9
                g.DrawString(STXT, textFont, Brushes.Red, PX, PY)
            Case Else
                textFont.Dispose()
                Return False
        End Select
        textFont.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Draws text rotated by ANG and stretched horizontally by HABA about its anchor (P_X, P_Y),
    ''' positioned by a nine-way justification code JUST and filled with a GET_FILL_COLOR brush.
    ''' </summary>
    Private Function DRAW_TEXT2(ByVal g As Graphics, ByVal STXT As String, ByVal ANG As Double, ByVal JUST As Integer, ByVal P_X As Single, ByVal P_Y As Single, ByVal pSIZE As Single, ByVal HABA As Double, ByVal CL1 As Integer, ByVal CL2 As Integer, ByVal CL3 As Integer, ByVal fName As String) As Boolean
        Dim origin As PointF
        Try
            pSIZE = mmTodot(pSIZE)
            ' The size here is a Single and is not rounded, so only a mapped size of zero or below
            ' stops the call.
            If pSIZE <= 0 Then
                Return False
            End If
            Dim textFont As New Font(fName, pSIZE, GraphicsUnit.Pixel)
            Dim measureFormat As New StringFormat()
            origin.X = m_dx(P_X)
            origin.Y = m_dy(P_Y)
            ' MeasureString returns the layout box, which includes GDI+ padding around the glyphs;
            ' the character-range bounds measured next exclude that padding.
            Dim textSize As SizeF = g.MeasureString(STXT, textFont, origin, measureFormat)
            Dim ranges As CharacterRange() = {New CharacterRange(0, STXT.Length)}
            measureFormat.SetMeasurableCharacterRanges(ranges)
            Dim layoutRect As New RectangleF(m_dx(P_X), m_dy(P_Y), textSize.Width, textSize.Height)
            Dim bounds As RectangleF = g.MeasureCharacterRanges(STXT, textFont, layoutRect, measureFormat)(0).GetBounds(g)
            ' The padding gaps become anchor shifts: half the width gap times HABA, and the full
            ' height gap. Example: widths 110 and 100 with HABA 1 give CInt(5) = 5 pixels, and
            ' heights 24 and 20 give 4, each converted back through dotTomm.
            Dim offsetX As Double = dotTomm(CInt(Math.Abs((textSize.Width - bounds.Width) * HABA) / 2))
            Dim offsetY As Double = dotTomm(CInt(Math.Abs(textSize.Height - bounds.Height)))
            ' The unshifted anchor is kept so that rotation and stretching pivot on the caller's
            ' point while only the text position moves.
            Dim baseX As Single = P_X
            Dim baseY As Single = P_Y
            Dim drawFormat As New StringFormat()
            ' JUST is a 3 by 3 grid: 1 to 3 set a Near line alignment, 4 to 6 Center and 7 to 9
            ' Far, and within each row the Alignment runs Near, Center, Far. Near and Far columns
            ' shift X by the padding offset and rows below the first shift Y. Any other value
            ' keeps the default Near/Near format with no shift.
            Select Case JUST
                Case 1
                    drawFormat.Alignment = StringAlignment.Near
                    drawFormat.LineAlignment = StringAlignment.Near
                    P_X = CSng(P_X - offsetX)
                Case 2
                    drawFormat.Alignment = StringAlignment.Center
                    drawFormat.LineAlignment = StringAlignment.Near
                Case 3
                    drawFormat.Alignment = StringAlignment.Far
                    drawFormat.LineAlignment = StringAlignment.Near
                    P_X = CSng(P_X + offsetX)
                Case 4
                    drawFormat.Alignment = StringAlignment.Near
                    drawFormat.LineAlignment = StringAlignment.Center
                    P_X = CSng(P_X - offsetX)
                    P_Y = CSng(P_Y - offsetY)
                Case 5
                    drawFormat.Alignment = StringAlignment.Center
                    drawFormat.LineAlignment = StringAlignment.Center
                    P_Y = CSng(P_Y - offsetY)
                Case 6
                    drawFormat.Alignment = StringAlignment.Far
                    drawFormat.LineAlignment = StringAlignment.Center
                    P_X = CSng(P_X + offsetX)
                    P_Y = CSng(P_Y - offsetY)
                Case 7
                    drawFormat.Alignment = StringAlignment.Near
                    drawFormat.LineAlignment = StringAlignment.Far
                    P_X = CSng(P_X - offsetX)
                    P_Y = CSng(P_Y - offsetY)
                Case 8
                    drawFormat.Alignment = StringAlignment.Center
                    drawFormat.LineAlignment = StringAlignment.Far
                    P_Y = CSng(P_Y - offsetY)
                Case 9
                    drawFormat.Alignment = StringAlignment.Far
                    drawFormat.LineAlignment = StringAlignment.Far
                    P_X = CSng(P_X + offsetX)
                    P_Y = CSng(P_Y - offsetY)
            End Select
            ' With the default prepend order, points are stretched by HABA about the mapped anchor
            ' first and then rotated about it. The inner TranslateTransform pair cancels out, and
            ' ResetTransform discards any transform the caller had set.
            g.ResetTransform()
            g.TranslateTransform(m_dx(baseX), m_dy(baseY))
            ' RotateTransform takes degrees clockwise on a y-down surface, so ANG is negated to
            ' make positive angles turn counter-clockwise on screen.
            g.RotateTransform(CSng(-ANG))
            g.TranslateTransform(-m_dx(baseX), -m_dy(baseY))
            g.TranslateTransform(m_dx(baseX), m_dy(baseY))
            g.ScaleTransform(CSng(HABA), 1)
            g.TranslateTransform(-m_dx(baseX), -m_dy(baseY))
            ' The Using block disposes the brush that GET_FILL_COLOR returns, even if DrawString
            ' throws.
            Using FB As Brush = GET_FILL_COLOR(CL1, CL2, CL3)
                g.DrawString(STXT, textFont, FB, m_dx(P_X), m_dy(P_Y), drawFormat)
            End Using
            ' The transform is left as identity after a successful draw.
            g.ResetTransform()
            textFont.Dispose()
            measureFormat.Dispose()
            drawFormat.Dispose()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same measuring, justification and transform as DRAW_TEXT2, but the text is always filled
    ''' with GET_FILL_COLOR(255, 0, 0) and a handle is added on the unshifted anchor.
    ''' </summary>
    Private Function DRAW_TEXT2_H(ByVal g As Graphics, ByVal STXT As String, ByVal ANG As Double, ByVal JUST As Integer, ByVal P_X As Single, ByVal P_Y As Single, ByVal pSIZE As Single, ByVal HABA As Double, ByVal CL1 As Integer, ByVal CL2 As Integer, ByVal CL3 As Integer, ByVal fName As String) As Boolean
        Dim origin As PointF
        Try
            pSIZE = mmTodot(pSIZE)
            If pSIZE <= 0 Then
                Return False
            End If
            Dim textFont As New Font(fName, pSIZE, GraphicsUnit.Pixel)
            Dim measureFormat As New StringFormat()
            origin.X = m_dx(P_X)
            origin.Y = m_dy(P_Y)
            Dim textSize As SizeF = g.MeasureString(STXT, textFont, origin, measureFormat)
            Dim ranges As CharacterRange() = {New CharacterRange(0, STXT.Length)}
            measureFormat.SetMeasurableCharacterRanges(ranges)
            Dim layoutRect As New RectangleF(m_dx(P_X), m_dy(P_Y), textSize.Width, textSize.Height)
            Dim bounds As RectangleF = g.MeasureCharacterRanges(STXT, textFont, layoutRect, measureFormat)(0).GetBounds(g)
            Dim offsetX As Double = dotTomm(CInt(Math.Abs((textSize.Width - bounds.Width) * HABA) / 2))
            Dim offsetY As Double = dotTomm(CInt(Math.Abs(textSize.Height - bounds.Height)))
            Dim baseX As Single = P_X
            Dim baseY As Single = P_Y
            Dim drawFormat As New StringFormat()
            Select Case JUST
                Case 1
                    drawFormat.Alignment = StringAlignment.Near
                    drawFormat.LineAlignment = StringAlignment.Near
                    P_X = CSng(P_X - offsetX)
                Case 2
                    drawFormat.Alignment = StringAlignment.Center
                    drawFormat.LineAlignment = StringAlignment.Near
                Case 3
                    drawFormat.Alignment = StringAlignment.Far
                    drawFormat.LineAlignment = StringAlignment.Near
                    P_X = CSng(P_X + offsetX)
                Case 4
                    drawFormat.Alignment = StringAlignment.Near
                    drawFormat.LineAlignment = StringAlignment.Center
                    P_X = CSng(P_X - offsetX)
                    P_Y = CSng(P_Y - offsetY)
                Case 5
                    drawFormat.Alignment = StringAlignment.Center
                    drawFormat.LineAlignment = StringAlignment.Center
                    P_Y = CSng(P_Y - offsetY)
                Case 6
                    drawFormat.Alignment = StringAlignment.Far
                    drawFormat.LineAlignment = StringAlignment.Center
                    P_X = CSng(P_X + offsetX)
                    P_Y = CSng(P_Y - offsetY)
                Case 7
                    drawFormat.Alignment = StringAlignment.Near
                    drawFormat.LineAlignment = StringAlignment.Far
                    P_X = CSng(P_X - offsetX)
                    P_Y = CSng(P_Y - offsetY)
                Case 8
                    drawFormat.Alignment = StringAlignment.Center
                    drawFormat.LineAlignment = StringAlignment.Far
                    P_Y = CSng(P_Y - offsetY)
                Case 9
                    drawFormat.Alignment = StringAlignment.Far
                    drawFormat.LineAlignment = StringAlignment.Far
                    P_X = CSng(P_X + offsetX)
                    P_Y = CSng(P_Y - offsetY)
            End Select
            g.ResetTransform()
            g.TranslateTransform(m_dx(baseX), m_dy(baseY))
            g.RotateTransform(CSng(-ANG))
            g.TranslateTransform(-m_dx(baseX), -m_dy(baseY))
            g.TranslateTransform(m_dx(baseX), m_dy(baseY))
            g.ScaleTransform(CSng(HABA), 1)
            g.TranslateTransform(-m_dx(baseX), -m_dy(baseY))
            ' A drawing failure is swallowed here, so the transform is still reset and the handle
            ' is still drawn.
            Try
                Using FB As Brush = GET_FILL_COLOR(255, 0, 0)
                    g.DrawString(STXT, textFont, FB, m_dx(P_X), m_dy(P_Y), drawFormat)
                End Using
            Catch drawEx As Exception
            End Try
            ' The transform is rebuilt as rotation only, with no HABA stretch, so the handle turns
            ' with the text but stays square.
            g.ResetTransform()
            g.ResetTransform()
            g.TranslateTransform(m_dx(baseX), m_dy(baseY))
            g.RotateTransform(CSng(-ANG))
            g.TranslateTransform(-m_dx(baseX), -m_dy(baseY))
            ' The handle is centred on the mapped base anchor rather than the justified position;
            ' because rotation pivots on that same point, the square spins about its own centre.
            If Not SEL_CHECK2() Then
                Dim markX As Single = m_dx(baseX) - S_MARKER_SIZE / 2
                Dim markY As Single = m_dy(baseY) - S_MARKER_SIZE / 2
                g.FillRectangle(Brushes.Black, markX, markY, CSng(S_MARKER_SIZE), CSng(S_MARKER_SIZE))
            End If
            ' Resetting leaves g with an identity transform for the next drawing call.
            g.ResetTransform()
            textFont.Dispose()
            measureFormat.Dispose()
            drawFormat.Dispose()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
