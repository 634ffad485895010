' Draws the sheet's entities with GDI+, both on screen and onto a printer or preview page.
' DRAW_ENTITY walks the shared ENT_DATA array in SORT_ID order and hands each live entity to a
' drawer picked by its TYPE and its SFL flag. Plain drawers build a pen from the entity's RGB
' values, width and line type, fill the interior if asked, then draw the outline. Highlighted (_H)
' drawers draw in red with a pen 1.3 times wider, and add small black square markers when
' SEL_CHECK2 returns False. DRAW_PRINT sets the shared fields mm_dot, VPX, VPY and ENT_DATA, then
' reuses DRAW_ENTITY to draw into a bitmap. With Option Strict Off, Single results such as those
' of mmTodot are narrowed to Integer implicitly.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class coMain

	''' <summary>
	''' Returns False only when ENT_DATA is Nothing. An empty array draws nothing and still returns
	''' True. The Graphics is only drawn on, so passing it ByRef changes nothing for callers.
	''' </summary>
	Private Function DRAW_ENTITY(ByRef g As Graphics) As Boolean

		If ENT_DATA Is Nothing Then Return False

		' LINQ OrderBy is stable, so entities with equal SORT_ID keep their array order. A higher
		' SORT_ID is drawn later and so lies on top of earlier entities.
		Dim E() As CsMain_DATA.ENT = (From ENT In ENT_DATA Order By ENT.SORT_ID).ToArray

		Dim I As Integer

		For I = 0 To E.Length - 1

			With E(I)

				'ï\é¶îœîıÇ≈Ç»Ç¢ÇÃÇ≈ÅAîÕàÕîªíËÇµÇ»Ç¢
				If .DEL_FLG = True Then
					' Entities marked deleted stay in the array but are skipped here, so they
					' never appear on screen or in print.
					Continue For
				End If

				' For every type, SFL True sends the entity to the highlighted _H drawer instead
				' of the plain one.
				Select Case .TYPE

					Case ENT_TYPE.LINE	'<< Á¸ >> 
						If .SFL = True Then
							DRAW_LINE_H(g, .P1X, .P1Y, .P2X, .P2Y, GET_COLOR(.CL), .LW)
						Else
							DRAW_LINE(g, .P1X, .P1Y, .P2X, .P2Y, .CLR1, .CLR2, .CLR3, .LW, .LTYPE)
						End If

					Case ENT_TYPE.Rect	'<< ãÈå` >>
						If .SFL = True Then
							' Thirteen arguments match the DRAW_RECT_H overload that fills with
							' the entity's own RGB fill colour, not the one that fills with red.
							DRAW_RECT_H(g, .S1X, .S1Y, .Width, .Height, .CLR1, .CLR2, .CLR3, .LW, .CLN1, .CLN2, .CLN3, .N_FLG)
						Else
							DRAW_RECT(g, .S1X, .S1Y, .Width, .Height, .CLR1, .CLR2, .CLR3, .LW, .CLN1, .CLN2, .CLN3, .N_FLG, .LTYPE)
						End If
					Case ENT_TYPE.Ellipse	'<< âÒâ~ >>
						If .SFL = True Then
							DRAW_ELLIPSE_H(g, .D1X, .D1Y, .dWidth, .dHeight, .CLR1, .CLR2, .CLR3, .LW, .CLN1, .CLN2, .CLN3, .N_FLG)
						Else
							DRAW_ELLIPSE(g, .D1X, .D1Y, .dWidth, .dHeight, .CLR1, .CLR2, .CLR3, .LW, .CLN1, .CLN2, .CLN3, .N_FLG, .LTYPE)
						End If

					Case ENT_TYPE.YAZI	'<<ñÓàÛ>>
						If .SFL = True Then
							DRAW_YAZI_H(g, .ya1X, .ya1Y, .ya2X, .ya2Y, .yaH, .yaH2, .yaL, .CLR1, .CLR2, .CLR3, .LW, .CLN1, .CLN2, .CLN3, .N_FLG)
						Else
							DRAW_YAZI(g, .ya1X, .ya1Y, .ya2X, .ya2Y, .yaH, .yaH2, .yaL, .CLR1, .CLR2, .CLR3, .LW, .CLN1, .CLN2, .CLN3, .N_FLG, .LTYPE)

						End If

					Case ENT_TYPE.TEXT	'<< ï∂éö >>
						If .SFL = True Then
							' The literal 255, 0, 0 is red, matching the red used by the other
							' highlighted drawers.
							DRAW_TEXT2_H(g, .STR, .ANG, .JUST, .TPX, .TPY, .TX_SIZE, .M_HABA, 255, 0, 0, .M_FONT)
						Else
							DRAW_TEXT2(g, .STR, .ANG, .JUST, .TPX, .TPY, .TX_SIZE, .M_HABA, .CLR1, .CLR2, .CLR3, .M_FONT)
						End If

					Case ENT_TYPE.POLY	'<< é©óRê¸ >>
						If .SFL = True Then
							DRAW_FREE_LINE_H(g, .F_POINT, GET_COLOR(.CL), .LW, .CL2)
						Else
							DRAW_FREE_LINE(g, .F_POINT, .CLR1, .CLR2, .CLR3, .LW, .LTYPE)
						End If

					Case ENT_TYPE.IMG	'<< âÊëú >>
						If .SFL = True Then
							DRAW_IMG_H(g, .iX, .iY, .iBmp, .iW, .iH)
						Else
							DRAW_IMG(g, .iX, .iY, .iBmp, .iW, .iH, .LW, GET_COLOR(.CL))
						End If

					' Types not matched above draw nothing and raise no error; the loop simply
					' moves on.
					Case Else

						'Á¸,ãÈå`,âÒâ~,ñÓàÛ,ï∂éö,é©óRê¸,âÊëúà»äOñ¢ì«Ç›çûÇ›ÅI
						'Ç±Ç±Ç…óàÇƒÇÕÇ¢ÇØÇ»Ç¢ÅI="

				End Select
			End With
		Next I
		' True here says only that ENT_DATA existed, not that anything was drawn.
		Return True
	End Function

	''' <summary>
	''' Draws DATA as DRAW_ENTITY does on screen, without selection marks, into a picture of a
	''' page PW by PH mm at 200 dots an inch, with the sheet's centre at the page's centre; the
	''' picture then fills the page. (A picture, because Mono's printer pages do not scale text
	''' as they scale lines.)
	''' </summary>
	Friend Function DRAW_PRINT(ByVal g As Graphics, ByVal DATA() As CsMain_DATA.ENT, ByVal PW As Single, ByVal PH As Single) As Boolean
		If DATA Is Nothing Then Return False
		' 200 / 25.4 is about 7.874 dots per millimetre, which is 200 dots an inch.
		mm_dot = 200 / 25.4F
		' Worked example: with Pic.Width 800 and PW 210, 800 / 2 / 7.874 = 50.8, so VPX = 50.8 -
		' 105 = -54.2.
		VPX = Pic.Width / 2 / mm_dot - PW / 2
		VPY = PH / 2 - Pic.Height / 2 / mm_dot
		' These assignments replace the shared mm_dot, VPX, VPY and ENT_DATA, and this method does
		' not put the previous values back.
		ENT_DATA = CType(DATA.Clone(), CsMain_DATA.ENT())
		For I As Integer = 0 To ENT_DATA.Length - 1
			' Clearing SFL sends every entity down the plain branch of DRAW_ENTITY, so nothing is
			' drawn in red and no markers are drawn.
			ENT_DATA(I).SFL = False
		Next
		Using BMP As New Bitmap(CInt(mmTodot(PW)), CInt(mmTodot(PH)))
			Using BG As Graphics = Graphics.FromImage(BMP)
				DRAW_ENTITY(BG)
			End Using
			Dim PU As GraphicsUnit = g.PageUnit
			' In the display unit: a hundredth of an inch on a printer's page and on a preview's.
			g.PageUnit = GraphicsUnit.Display
			' PW / 0.254 turns millimetres into hundredths of an inch. For example, 210 mm gives
			' about 826.8, which is 8.27 inches.
			g.DrawImage(BMP, 0, 0, PW / 0.254F, PH / 0.254F)
			' Restoring the caller's PageUnit keeps anything the caller draws afterwards on g in
			' its own unit.
			g.PageUnit = PU
		End Using
		Return True
	End Function

	'ä˘Ç…ìoò^çœÇ›ÇÃêF
	Private Function GET_COLOR(ByVal CP As Integer) As Color

		' Codes 0 to 9 pick a fixed colour; any other code, negative ones included, falls back to
		' black.
		Select Case CP
			Case 0
				Return Color.Black
			Case 1
				Return Color.Red
			Case 2
				Return Color.Yellow
			Case 3
				Return Color.Green
			Case 4
				Return Color.Cyan
			Case 5
				Return Color.Blue
			Case 6
				Return Color.Purple
			Case 7
				Return Color.Magenta
			Case 8
				Return Color.Gray
			Case 9
				Return Color.DarkGray
			Case Else
				Return Color.Black
		End Select
	End Function
	''' <summary>
	''' DashPattern lengths are multiples of the pen width, so the same pattern stretches on thicker
	''' pens. Setting DashPattern makes the pen's DashStyle Custom. Codes 0 and any unknown code
	''' leave the line solid.
	''' </summary>
	Private Function SET_LINE_TYPE(ByRef pp As Pen, ByVal L_TYPE As Integer) As Boolean

		Select Case L_TYPE
			Case 0
				pp.DashStyle = Drawing.Drawing2D.DashStyle.Solid
			Case 1	'--- ÇQÇOÇOÇü
				' Worked example: with a pen 4 dots wide, {8, 3, 8, 3} gives 32-dot dashes
				' separated by 12-dot gaps, repeating along the line.
				Dim dPat1() As Single = {8, 3, 8, 3}
				pp.DashPattern = dPat1
			Case 2	'------
				Dim dPat1() As Single = {3, 3, 3, 3}
				pp.DashPattern = dPat1
			Case 3	'-------- -
				Dim dPat1() As Single = {15, 3, 4, 3}
				pp.DashPattern = dPat1
			Case 4	'------------ - -
				Dim dPat1() As Single = {15, 3, 4, 3, 4, 3}
				pp.DashPattern = dPat1
			Case 5	'---- ----
				Dim dPat1() As Single = {16, 6, 16, 6}
				pp.DashPattern = dPat1
			Case 6	'-------- --
				Dim dPat1() As Single = {30, 6, 8, 6}
				pp.DashPattern = dPat1
			Case 7	'------------ --
				Dim dPat1() As Single = {30, 6, 8, 6, 8, 6}
				pp.DashPattern = dPat1
			Case Else
				pp.DashStyle = Drawing.Drawing2D.DashStyle.Solid
		End Select

		Return True
	End Function

	''' <summary>
	''' Colour codes here are shifted by one compared with GET_COLOR: 0 is white, 1 black, 2 red, up
	''' to 10 dark gray. Any other code gives black. The brushes returned are shared stock brushes,
	''' so callers must not dispose them.
	''' </summary>
	Private Function GET_FILL_COLOR(ByVal CP As Integer) As Brush

		If CP = 0 Then Return Brushes.White

		Select Case CP
			Case 1
				Return Brushes.Black
			Case 2
				Return Brushes.Red
			Case 3
				Return Brushes.Yellow
			Case 4
				Return Brushes.Green
			Case 5
				Return Brushes.Cyan
			Case 6
				Return Brushes.Blue
			Case 7
				Return Brushes.Purple
			Case 8
				Return Brushes.Magenta
			Case 9
				Return Brushes.Gray
			Case 10
				Return Brushes.DarkGray
		End Select
		Return Brushes.Black
	End Function
	Private Function GET_FILL_COLOR(ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer) As Brush
		' Returns a new brush that the caller owns and must dispose, as the Using blocks do.
		' Color.FromArgb throws ArgumentException if any component lies outside 0 to 255.
		Return New SolidBrush(Color.FromArgb(CP1, CP2, CP3))
	End Function
	'Ç∞Ç≠ê¸
	Private Function DRAW_LINE(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal CP As Color, ByVal L_TYPE As Integer) As Boolean

		' Pen(Color) makes a pen one unit wide, so this overload ignores line width and applies
		' only colour and line type.
		Dim pp As New Pen(CP)
		SET_LINE_TYPE(pp, L_TYPE)

		g.DrawLine(pp, m_dx(P1X), m_dy(P1Y), m_dx(P2X), m_dy(P2Y))

		pp.Dispose()

		Return True
	End Function
	'Ç∞Ç≠ê¸
	Private Function DRAW_LINE(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal CPR As Integer, ByVal CPG As Integer, ByVal CPB As Integer, ByVal LW As Single, ByVal L_TYPE As Integer) As Boolean
		' Assigning to an Integer rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4. A
		' result below 0.5 becomes 0, and GDI+ draws a zero-width pen one pixel wide.
		Dim W As Integer = mmTodot(LW)
		Dim CP As Color = Color.FromArgb(CPR, CPG, CPB)

		Dim pp As New Pen(CP, W)
		SET_LINE_TYPE(pp, L_TYPE)

		g.DrawLine(pp, m_dx(P1X), m_dy(P1Y), m_dx(P2X), m_dy(P2Y))

		pp.Dispose()

		Return True
	End Function

	'Ç∞Ç≠ê¸
	Private Function DRAW_LINE_H(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal P2X As Single, ByVal P2Y As Single, ByVal CP As Color, ByVal LW As Single) As Boolean
		' The highlight pen is 1.3 times the entity's width; for example, LW 0.5 passes 0.65 to
		' mmTodot before rounding.
		Dim W As Integer = mmTodot(LW * 1.3)

		Dim pp As New Pen(Color.Red, W)

		g.DrawLine(pp, m_dx(P1X), m_dy(P1Y), m_dx(P2X), m_dy(P2Y))

		pp.Dispose()

		' Markers are drawn only when SEL_CHECK2 returns False. There are three: one at each end
		' and one at the midpoint.
		If SEL_CHECK2() = False Then
			Dim XX As Single
			Dim YY As Single
			' Subtracting half of S_MARKER_SIZE centres each square on its point; for example, a
			' size of 6 starts the square 3 units up and left.
			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P2X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P2Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			Dim CX As Single = (P1X + P2X) / 2
			Dim CY As Single = (P1Y + P2Y) / 2
			XX = m_dx(CX) - (S_MARKER_SIZE / 2)
			YY = m_dy(CY) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

		End If

		Return True
	End Function

	'ãÈå`ï`âÊ
	Private Function DRAW_RECT(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer, ByVal LW As Single, ByVal dFll1 As Integer, ByVal dFll2 As Integer, ByVal dFll3 As Integer, ByVal NC_FLG As Integer, ByVal L_TYPE As Integer) As Boolean

		Dim ww As Integer = mmTodot(LW)
		Dim CP As Color = Color.FromArgb(CP1, CP2, CP3)

		Dim pp As New Pen(CP, ww)
		SET_LINE_TYPE(pp, L_TYPE)

		' Only NC_FLG = 0 fills. The fill goes first so that the outline drawn afterwards stays
		' visible on top of it.
		If NC_FLG = 0 Then
			Using FB As Brush = GET_FILL_COLOR(dFll1, dFll2, dFll3)
				g.FillRectangle(FB, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
			End Using
		End If

		g.DrawRectangle(pp, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))

		pp.Dispose()

		Return True
	End Function

	'ãÈå`ï`âÊ
	Private Function DRAW_RECT_H(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP As Color, ByVal LW As Single, ByVal dFll As Integer, ByVal NC_FLG As Integer) As Boolean

		Dim ww As Integer = mmTodot(LW * 1.3)

		Dim pp As New Pen(Color.Red, ww)

		If NC_FLG = 0 Then
			' GET_FILL_COLOR(2) is the shared red stock brush, so it is used without Using or
			' Dispose.
			g.FillRectangle(GET_FILL_COLOR(2), m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
		End If

		g.DrawRectangle(pp, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))

		pp.Dispose()

		' Nine markers in all: the four corners and the centre here, then the midpoints of the
		' four edges below.
		If SEL_CHECK2() = False Then

			Dim XX As Single
			Dim YY As Single
			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W / 2) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H / 2) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			' Each edge midpoint averages two corner marker positions that are both already
			' shifted by half a marker. The average therefore keeps that shift and the marker
			' stays centred on the edge.
			Dim XX1 As Single
			Dim YY1 As Single
			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)

			XX1 = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			XX1 = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			XX1 = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			XX1 = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)
		End If

		Return True
	End Function
	'ãÈå`ï`âÊ
	Private Function DRAW_RECT_H(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer, ByVal LW As Single, ByVal dFll1 As Integer, ByVal dFll2 As Integer, ByVal dFll3 As Integer, ByVal NC_FLG As Integer) As Boolean

		' The same highlight and nine markers as the overload above, except that the fill uses the
		' entity's own RGB fill colour. This is the overload DRAW_ENTITY calls.
		Dim ww As Integer = mmTodot(LW * 1.3)

		Dim pp As New Pen(Color.Red, ww)

		If NC_FLG = 0 Then
			Using FB As Brush = GET_FILL_COLOR(dFll1, dFll2, dFll3)
				g.FillRectangle(FB, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
			End Using
		End If

		g.DrawRectangle(pp, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))

		pp.Dispose()

		If SEL_CHECK2() = False Then

			Dim XX As Single
			Dim YY As Single
			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W / 2) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H / 2) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, XX, YY, S_MARKER_SIZE, S_MARKER_SIZE)


			Dim XX1 As Single
			Dim YY1 As Single
			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			XX1 = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			XX1 = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) + mmTodot(W) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			XX1 = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)

			XX = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY = m_dy(P1Y) + mmTodot(H) - (S_MARKER_SIZE / 2)
			XX1 = m_dx(P1X) - (S_MARKER_SIZE / 2)
			YY1 = m_dy(P1Y) - (S_MARKER_SIZE / 2)
			g.FillRectangle(Brushes.Black, (XX + XX1) / 2, (YY + YY1) / 2, S_MARKER_SIZE, S_MARKER_SIZE)

		End If
		Return True
	End Function

	'ãÈå`ï`âÊ
	Private Function DRAW_RECT_H2(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP As Color, ByVal LW As Single, ByVal dFll As Integer, ByVal NC_FLG As Integer) As Boolean

		' Same red outline and red fill as the first DRAW_RECT_H, but with no selection markers.
		Dim ww As Integer = mmTodot(LW * 1.3)

		Dim pp As New Pen(Color.Red, ww)

		If NC_FLG = 0 Then
			g.FillRectangle(GET_FILL_COLOR(2), m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
		End If

		g.DrawRectangle(pp, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))

		pp.Dispose()

		Return True
	End Function

	'ãÈå`ï`âÊ
	Private Function DRAW_RECT2(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP As Color, ByVal LW As Single, ByVal dFll As Integer) As Boolean

		Dim ww As Integer = mmTodot(LW)

		Dim pp As New Pen(CP, ww)

		' Here a fill code of 0 means no fill. Other codes pick a stock brush through the shifted
		' GET_FILL_COLOR table. W and H reach the Graphics calls as given, unlike DRAW_RECT, which
		' passes them through mmTodot.
		If dFll <> 0 Then
			g.FillRectangle(GET_FILL_COLOR(dFll), m_dx(P1X), m_dy(P1Y), W, H)
		End If

		g.DrawRectangle(pp, m_dx(P1X), m_dy(P1Y), W, H)

		pp.Dispose()

		Return True
	End Function
	''' <summary>
	''' The ellipse is inscribed in the box whose top-left corner is P1X, P1Y and whose size is W by
	''' H. Pen, line type and fill rules are the same as in DRAW_RECT.
	''' </summary>
	Private Function DRAW_ELLIPSE(ByRef g As Graphics, ByVal P1X As Single, ByVal P1Y As Single, ByVal W As Single, ByVal H As Single, ByVal CP1 As Integer, ByVal CP2 As Integer, ByVal CP3 As Integer, ByVal LW As Single, ByVal dFll1 As Integer, ByVal dFll2 As Integer, ByVal dFll3 As Integer, ByVal NC_FLG As Integer, ByVal L_TYPE As Integer) As Boolean
		Dim ww As Integer = mmTodot(LW)
		Dim CP As Color = Color.FromArgb(CP1, CP2, CP3)

		Dim pp As New Pen(CP, ww)

		SET_LINE_TYPE(pp, L_TYPE)

		' Only NC_FLG = 0 fills, and the fill is drawn before the outline so the outline lies on
		' top.
		If NC_FLG = 0 Then

			Using FB As Brush = GET_FILL_COLOR(dFll1, dFll2, dFll3)
				g.FillEllipse(FB, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))
			End Using
		End If
		g.DrawEllipse(pp, m_dx(P1X), m_dy(P1Y), mmTodot(W), mmTodot(H))

		pp.Dispose()

		Return True
	End Function

End Class
