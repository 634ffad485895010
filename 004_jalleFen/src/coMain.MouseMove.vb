' Gives live feedback while the mouse moves over the Pic drawing surface. It converts the cursor
' to drawing coordinates, repaints Pic to wipe the previous frame, then draws a temporary preview
' straight onto a Graphics from Pic.CreateGraphics. In select mode with nothing held, it hit-tests
' the entity under the cursor and picks a cursor shape from the returned handle code. Once a drag
' flag such as G_D_RECT_DN is set, the same handle numbers choose how the held entity is resized
' or moved. Other commands preview a free-hand stroke, a text placement, a move or copy offset, or
' a new ellipse. Apart from the cursor, the status label, two toolbar check marks, MOVE_X/MOVE_Y
' and the FREE_LINE_P list with its count, the handler only reads shared state set elsewhere, such
' as the anchor points G_SER_*_X/Y.
Imports System.Math

Partial Public Class coMain

    ''' <summary>
    ''' Runs on every mouse move. The preview pixels are not kept, so each call redraws its whole
    ''' preview; the Refresh below makes this possible by erasing the last one.
    ''' </summary>
    Private Sub Pic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic.MouseMove
        ' WX and WY start as the cursor in drawing coordinates from GET_MOUSE_PT. Grid snapping
        ' and the Shift constraint may overwrite them later in the same call, and any later block
        ' then sees the changed values.
        Dim WX As Single
        Dim WY As Single
        ' DWX and DWY hold the offset from a drag's start point; DRAW_SELECT_ENT takes them and
        ' draws the selection shifted by that amount.
        Dim DWX As Single
        Dim DWY As Single

        ' WZ is the distance from a stored point to the cursor. It is compared against 1 for
        ' free-hand strokes and 2 for the selection box.
        Dim WZ As Single

        ' WK1 and WK2 hold the corner passed to DRAW_ELLIPSE_H in the ELLIPSE2 preview.
        Dim WK1 As Single
        Dim WK2 As Single

        ' WP3 carries the cursor into P_MODE_GRID, and WP8 receives the grid point it returns.
        Dim WP3 As System.Drawing.PointF

        ' DX1 and DY1 are absolute distances from an anchor to the cursor; they become the new
        ' width and height in resize previews.
        Dim DX1 As Single
        Dim DY1 As Single

        ' D1 and D2 give the corner or edge that stays put during a resize; D3 and D4 give the
        ' origin handed to the draw call.
        Dim D1 As Single
        Dim D2 As Single
        Dim D3 As Single
        Dim D4 As Single
        ' r_ang is the short side over the long side of the held entity and keeps its proportions
        ' while Shift is down.
        Dim r_ang As Single
        Dim WP8 As System.Drawing.PointF


        ' Pic takes focus on each move so keyboard input reaches it, except while G_PRINT_CK is
        ' set.
        If G_PRINT_CK = False Then
            Pic.Focus()
        End If
        ' The raw client pixel position is kept in MOVE_X and MOVE_Y. The hit tests below take
        ' these values, not the converted WX and WY.
        MOVE_X = e.X
        MOVE_Y = e.Y

        ' GET_MOUSE_PT returns its results through WX and WY.
        GET_MOUSE_PT(e.X, e.Y, WX, WY)


        ' CreateGraphics draws straight onto the control. It is released by the Dispose at EEND,
        ' which both GoTo targets and the normal path reach.
        Dim GPH As Graphics
        GPH = Pic.CreateGraphics

        ' Refresh repaints Pic at once, wiping the preview drawn by the previous mouse move before
        ' a new one goes on top. Without it, old previews would pile up on screen.
        Pic.Refresh()

        ' With T_MODE a line is stretched from R1 to the cursor, and with T_MODE2 a rectangle. The
        ' two checks are independent, so both shapes appear if both flags are set.
        If T_MODE = True Then
            DRAW_LINE(GPH, R1.X, R1.Y, WX, WY, Color.MediumVioletRed, 1)
        End If
        If T_MODE2 = True Then
            DRAW_RECTANG3(GPH, R1.X, R1.Y, WX, WY, Color.MediumVioletRed, 1)
        End If
        ' Keeps TBP8 checked only while COM_ID is FREE_LINE, and TBP9 only while it is TEXT. Only
        ' unchecking happens here; nothing is checked.
        If COM_ID <> COM_NO.FREE_LINE Then
            If TBP8.Checked = True Then
                TBP8.Checked = False
            End If
        End If
        If COM_ID <> COM_NO.TEXT Then
            If TBP9.Checked = True Then
                TBP9.Checked = False
            End If
        End If

        ' Hover feedback for select mode. The status label is set to COM_MS1, and when no drag is
        ' running, the entity under the cursor decides the cursor shape.
        If COM_ID = COM_NO.SECH Then
            S_LABEL2.Text = COM_MS1
            Dim CK As Boolean
            Dim N As Integer
            Dim C1 As Integer
            ' When SEL_CHECK2 returns True, the whole hover part is skipped and the cursor keeps
            ' whatever shape it had before.
            CK = SEL_CHECK2()
            If CK = True Then GoTo LEND1
            ' SELECT_ID gives the ENT_DATA index under the cursor. A value below 0 means none was
            ' found, and the cursor resets to Default.
            N = SELECT_ID()
            If N > -1 Then

                ' Cursor shapes change only while every drag flag is False. During a drag the
                ' cursor is set to Default instead, and the drag previews after LEND1 take over.
                If G_D_LINE_DN = False And G_D_YAZI_DN = False And G_D_TEXT_DN = False And G_D_FLINE_DN = False And G_D_RECT_DN = False And _
                    G_D_ELLIPSE_DN = False And G_D_IMAGE_DN = False Then

                    ' The entity type picks which hit test runs; each returns a handle code for
                    ' where the cursor lies on entity N.
                    C1 = ENT_DATA(N).TYPE
                    Select Case C1
                        Case CM.DT_LINE
                            S_LABEL2.Text = COM_MS22
                            Dim CK2 As Integer
                            ' For lines, codes 1 and 2 get a cross cursor and code 3 the four-way
                            ' move cursor; any other code falls back to Default.
                            CK2 = CHECK_LINE_P(MOVE_X, MOVE_Y, N)
                            Select Case CK2
                                Case 1, 2
                                    Pic.Cursor = Cursors.Cross
                                Case 3
                                    Pic.Cursor = Cursors.SizeAll
                                Case Else
                                    Pic.Cursor = Cursors.Default
                            End Select

                        ' DT_FLINE and DT_M_TEXT entities map only code 1, to the move cursor.
                        ' These two branches do not touch the label, so it stays COM_MS1.
                        Case CM.DT_FLINE
                            Dim CK2 As Integer
                            CK2 = CHECK_F_LINE_P(MOVE_X, MOVE_Y, N)
                            If CK2 = 1 Then
                                Pic.Cursor = Cursors.SizeAll
                            Else
                                Pic.Cursor = Cursors.Default
                            End If

                        Case CM.DT_M_TEXT
                            Dim CK20 As Integer
                            CK20 = CHECK_TEXT_P(MOVE_X, MOVE_Y, N)
                            If CK20 = 1 Then
                                Pic.Cursor = Cursors.SizeAll
                            Else
                                Pic.Cursor = Cursors.Default
                            End If
                        Case CM.DT_YAZI
                            S_LABEL2.Text = COM_MS22
                            Dim CK2 As Integer
                            ' Same code-to-cursor mapping as the DT_LINE branch, using
                            ' CHECK_YAZI_P.
                            CK2 = CHECK_YAZI_P(MOVE_X, MOVE_Y, N)
                            Select Case CK2
                                Case 1, 2
                                    Pic.Cursor = Cursors.Cross
                                Case 3
                                    Pic.Cursor = Cursors.SizeAll
                                Case Else
                                    Pic.Cursor = Cursors.Default
                            End Select

                        ' Rectangles, ellipses and images share one mapping. Codes 1 and 3 get the
                        ' NW-SE diagonal cursor and 2 and 4 the NE-SW one. Code 5 gets the move
                        ' cursor, 6 and 8 the vertical resize cursor, and 7 and 9 the horizontal
                        ' one. The same codes later pick the resize case while dragging.
                        Case CM.DT_RECT
                            S_LABEL2.Text = COM_MS21
                            Dim CK3 As Integer
                            CK3 = CHECK_RECT_P(MOVE_X, MOVE_Y, N)
                            Select Case CK3
                                Case 1
                                    Pic.Cursor = Cursors.SizeNWSE
                                Case 2
                                    Pic.Cursor = Cursors.SizeNESW
                                Case 3
                                    Pic.Cursor = Cursors.SizeNWSE
                                Case 4
                                    Pic.Cursor = Cursors.SizeNESW

                                Case 5
                                    Pic.Cursor = Cursors.SizeAll

                                Case 6
                                    Pic.Cursor = Cursors.SizeNS
                                Case 7
                                    Pic.Cursor = Cursors.SizeWE
                                Case 8
                                    Pic.Cursor = Cursors.SizeNS
                                Case 9
                                    Pic.Cursor = Cursors.SizeWE

                                Case Else
                                    Pic.Cursor = Cursors.Default
                            End Select
                        ' Identical mapping to DT_RECT, using CHECK_ELLIPSE_P.
                        Case CM.DT_ELLIPSE
                            S_LABEL2.Text = COM_MS21
                            Dim CK3 As Integer
                            CK3 = CHECK_ELLIPSE_P(MOVE_X, MOVE_Y, N)
                            Select Case CK3
                                Case 1
                                    Pic.Cursor = Cursors.SizeNWSE
                                Case 2
                                    Pic.Cursor = Cursors.SizeNESW
                                Case 3
                                    Pic.Cursor = Cursors.SizeNWSE
                                Case 4
                                    Pic.Cursor = Cursors.SizeNESW

                                Case 5
                                    Pic.Cursor = Cursors.SizeAll

                                Case 6
                                    Pic.Cursor = Cursors.SizeNS
                                Case 7
                                    Pic.Cursor = Cursors.SizeWE
                                Case 8
                                    Pic.Cursor = Cursors.SizeNS
                                Case 9
                                    Pic.Cursor = Cursors.SizeWE
                                Case Else
                                    Pic.Cursor = Cursors.Default
                            End Select

                        ' Identical mapping again, using CHECK_IMAGE_P.
                        Case CM.DT_IMAGE

                            S_LABEL2.Text = COM_MS21
                            Dim CK3 As Integer
                            CK3 = CHECK_IMAGE_P(MOVE_X, MOVE_Y, N)
                            Select Case CK3
                                Case 1
                                    Pic.Cursor = Cursors.SizeNWSE
                                Case 2
                                    Pic.Cursor = Cursors.SizeNESW
                                Case 3
                                    Pic.Cursor = Cursors.SizeNWSE
                                Case 4
                                    Pic.Cursor = Cursors.SizeNESW

                                Case 5
                                    Pic.Cursor = Cursors.SizeAll

                                Case 6
                                    Pic.Cursor = Cursors.SizeNS
                                Case 7
                                    Pic.Cursor = Cursors.SizeWE
                                Case 8
                                    Pic.Cursor = Cursors.SizeNS
                                Case 9
                                    Pic.Cursor = Cursors.SizeWE
                                Case Else
                                    Pic.Cursor = Cursors.Default
                            End Select

                    End Select

                Else
                    Pic.Cursor = Cursors.Default
                End If


            Else
                Pic.Cursor = Cursors.Default
            End If

        End If

' Jump target used when SEL_CHECK2 returned True; the drag previews below still run in that case.
LEND1:

        ' Per-command preview. Commands not listed here draw nothing beyond the T_MODE shapes
        ' above.
        Select Case COM_ID

            Case COM_NO.FREE_LINE
                ' While a free-hand stroke is held, the cursor is appended to FREE_LINE_P only
                ' when it is at least 1 unit from the last point. The stroke is redrawn either
                ' way, because Refresh has just erased it.
                If G_FREE_LINE_DN = True Then

                    ' The last stored point sits at index FREE_LINE_CT, so the array's upper bound
                    ' tracks the count.
                    DX1 = Abs(WX - FREE_LINE_P(FREE_LINE_CT).X)
                    DY1 = Abs(WY - FREE_LINE_P(FREE_LINE_CT).Y)

                    ' Moves whose change in both X and Y is within NERZERO skip the distance test
                    ' entirely, but the stroke is still redrawn.
                    If DX1 > NERZERO Or DY1 > NERZERO Then
                        WZ = GET_DIST(FREE_LINE_P(FREE_LINE_CT).X, FREE_LINE_P(FREE_LINE_CT).Y, WX, WY)

                        ' Example: a last point of (10, 10) and a cursor at (10.6, 10.5) give a
                        ' distance of about 0.78, so nothing is added. A cursor at (11, 10.5)
                        ' gives about 1.12 and becomes the new last entry.
                        If WZ >= 1.0# Then
                            FREE_LINE_CT += 1
                            ' ReDim Preserve grows the array by one slot and keeps the earlier
                            ' points; the new last slot is filled next.
                            ReDim Preserve FREE_LINE_P(FREE_LINE_CT)

                            FREE_LINE_P(FREE_LINE_CT).X = WX
                            FREE_LINE_P(FREE_LINE_CT).Y = WY
                        End If
                        ' The stroke is drawn once FREE_LINE_CT exceeds 1, on the move that adds
                        ' a point as on any other.
                        If FREE_LINE_CT > 1 Then
                            DRAW_FREE_LINE(GPH, FREE_LINE_P, 255, 0, 0, 0.0#, 0)
                        End If
                    Else
                        ' The same redraw runs for a near-zero move, so the stroke does not vanish
                        ' after Refresh.
                        If FREE_LINE_CT > 1 Then
                            DRAW_FREE_LINE(GPH, FREE_LINE_P, 255, 0, 0, 0.0#, 0)
                        End If
                    End If

                End If

            Case COM_NO.SECH
                ' During a rubber-band selection, the red box from G_SERCH_X/Y to the cursor is
                ' shown only once the cursor is at least 2 units away. Smaller drags show no box.
                If G_SERCH_DN = True Then
                    DX1 = Abs(WX - G_SERCH_X)
                    DY1 = Abs(WY - G_SERCH_Y)
                    If DX1 > NERZERO Or DY1 > NERZERO Then
                        WZ = GET_DIST(G_SERCH_X, G_SERCH_Y, WX, WY)

                        If WZ >= 2.0# Then
                            DRAW_RECTANG2(GPH, WX, WY, G_SERCH_X, G_SERCH_Y, Color.Red, 0)
                        End If
                    End If
                End If

                ' An image is being dragged by the handle stored in G_D_IMAGE. The handle codes
                ' match the hover mapping above.
                If G_D_IMAGE_DN = True Then

                    ' Snapping needs both grid flags and applies only if the grid point from
                    ' P_MODE_GRID is closer than S_GRID_WH. Example: with S_GRID_WH of 5, a cursor
                    ' at (12, 11) is about 2.24 from grid point (10, 10) and jumps to it.
                    If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                        WP3.X = WX
                        WP3.Y = WY
                        WP8 = P_MODE_GRID(WP3)
                        If GET_DIST(WP3, WP8) < S_GRID_WH Then
                            WX = WP8.X
                            WY = WP8.Y
                        End If
                    End If


                    ' Corner cases 1 to 4 each keep one corner of the stored box fixed and size
                    ' the preview from the cursor's distance to G_SER_IMAGE_X/Y. Edge cases 6 to 9
                    ' change one dimension and keep the other, and case 5 moves the selection.
                    Select Case G_D_IMAGE
                        Case 1
                            ' DX1 and DY1 are never negative, so the preview size follows the
                            ' cursor's distance from the anchor, not its direction.
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)

                            ' Shift keeps the bitmap's proportions by deriving one distance from
                            ' the other. Example: a 200 by 100 bitmap with DX1 of 60 gives r_ang
                            ' 0.5 and DY1 30; a 100 by 200 bitmap with DY1 of 60 gives DX1 30.
                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The fixed corner is (iX + iW, iY - iH), and the origin is DX1 and
                            ' DY1 away from it. Example: iX 0, iY 100, iW 50, iH 40 and distances
                            ' 40 and 30 give the fixed corner (50, 60) and the origin (10, 90).
                            D1 = ENT_DATA(G_D_IMAGE_ID).iX + ENT_DATA(G_D_IMAGE_ID).iW
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY - ENT_DATA(G_D_IMAGE_ID).iH
                            D3 = D1 - DX1
                            D4 = D2 + DY1

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, DX1, DY1)

                        Case 2
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                    DX1 = DY1 * r_ang
                                End If
                                ' Unlike case 1, the constrained point is written back to WX and
                                ' WY, so any later drag block in this call sees it.
                                WX = G_SER_IMAGE_X - DX1
                                WY = G_SER_IMAGE_Y - DY1
                            End If

                            ' The fixed corner is (iX, iY - iH); only the origin's Y moves, by
                            ' DY1.
                            D1 = ENT_DATA(G_D_IMAGE_ID).iX
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY - ENT_DATA(G_D_IMAGE_ID).iH
                            D3 = D1
                            D4 = D2 + DY1

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, DX1, DY1)

                        Case 3
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                    DX1 = DY1 * r_ang
                                End If
                                WX = G_SER_IMAGE_X - DX1
                                WY = G_SER_IMAGE_Y - DY1
                            End If

                            ' The fixed corner is the stored origin (iX, iY) itself, so only the
                            ' size changes.
                            D1 = ENT_DATA(G_D_IMAGE_ID).iX
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY
                            D3 = D1
                            D4 = D2

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, DX1, DY1)

                        Case 4
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                    DX1 = DY1 * r_ang
                                End If
                                WX = G_SER_IMAGE_X - DX1
                                WY = G_SER_IMAGE_Y - DY1
                            End If

                            ' The fixed corner is (iX + iW, iY); only the origin's X moves, by
                            ' DX1.
                            D1 = ENT_DATA(G_D_IMAGE_ID).iX + ENT_DATA(G_D_IMAGE_ID).iW
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY
                            D3 = D1 - DX1
                            D4 = D2

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, DX1, DY1)

                        ' Case 5 drags the whole selection: the cursor's offset from
                        ' G_SER_IMAGE_X/Y is passed to DRAW_SELECT_ENT.
                        Case 5
                            WK1 = ENT_DATA(G_D_IMAGE_ID).iX
                            WK2 = ENT_DATA(G_D_IMAGE_ID).iY

                            DWX = WX - G_SER_IMAGE_X
                            DWY = WY - G_SER_IMAGE_Y
                            DRAW_SELECT_ENT(GPH, DWX, DWY)

                        ' Edge case 6 keeps the width iW and the edge at iY - iH, while DY1 sets
                        ' the new height. Shift has no effect on cases 6 to 9.
                        Case 6
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)


                            D1 = ENT_DATA(G_D_IMAGE_ID).iX
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY - ENT_DATA(G_D_IMAGE_ID).iH
                            D3 = D1
                            D4 = D2 + DY1

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, ENT_DATA(G_D_IMAGE_ID).iW, DY1)

                        ' Edge case 7 keeps the origin and the height iH; DX1 sets the width.
                        Case 7
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)

                            D1 = ENT_DATA(G_D_IMAGE_ID).iX
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY
                            D3 = D1
                            D4 = D2

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, DX1, ENT_DATA(G_D_IMAGE_ID).iH)

                        ' Edge case 8 keeps the origin and the width iW; DY1 sets the height.
                        Case 8
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)

                            D1 = ENT_DATA(G_D_IMAGE_ID).iX
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY
                            D3 = D1
                            D4 = D2

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, ENT_DATA(G_D_IMAGE_ID).iW, DY1)


                        ' Edge case 9 keeps the edge at iX + iW and the height iH, and the
                        ' origin's X moves back by DX1.
                        Case 9
                            DX1 = System.Math.Abs(G_SER_IMAGE_X - WX)
                            DY1 = System.Math.Abs(G_SER_IMAGE_Y - WY)

                            D1 = ENT_DATA(G_D_IMAGE_ID).iX + ENT_DATA(G_D_IMAGE_ID).iW
                            D2 = ENT_DATA(G_D_IMAGE_ID).iY
                            D3 = D1 - DX1
                            D4 = D2

                            DRAW_IMG_H(GPH, D3, D4, ENT_DATA(G_D_IMAGE_ID).iBmp, DX1, ENT_DATA(G_D_IMAGE_ID).iH)

                    End Select


                End If

                ' The ellipse drag follows the image drag, with D1X, D1Y, dWidth and dHeight as
                ' the stored box and G_SER_ELLIPSE_X/Y as the anchor. The entity's CLN values and
                ' N_FLG pass through to DRAW_ELLIPSE_H, and WX and WY are not overwritten after
                ' the Shift constraint.
                If G_D_ELLIPSE_DN = True Then
                    If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                        WP3.X = WX
                        WP3.Y = WY
                        WP8 = P_MODE_GRID(WP3)
                        If GET_DIST(WP3, WP8) < S_GRID_WH Then
                            WX = WP8.X
                            WY = WP8.Y
                        End If
                    End If

                    Select Case G_D_ELLIPSE
                        Case 1
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            ' Same Shift proportion rule as for images, using the stored dWidth
                            ' and dHeight instead of bitmap size.
                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The fixed corner is (D1X + dWidth, D1Y - dHeight), as in image case
                            ' 1.
                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X + ENT_DATA(G_D_ELLIPSE_ID).dWidth
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y - ENT_DATA(G_D_ELLIPSE_ID).dHeight
                            D3 = D1 - DX1
                            D4 = D2 + DY1

                            DRAW_ELLIPSE_H(GPH, D3, D4, DX1, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)
                        Case 2
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The fixed corner is (D1X, D1Y - dHeight); only the origin's Y moves.
                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y - ENT_DATA(G_D_ELLIPSE_ID).dHeight
                            D3 = D1
                            D4 = D2 + DY1

                            DRAW_ELLIPSE_H(GPH, D3, D4, DX1, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)

                        Case 3
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The stored origin stays fixed; only the size follows the cursor.
                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y
                            D3 = D1
                            D4 = D2
                            DRAW_ELLIPSE_H(GPH, D3, D4, DX1, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)

                        Case 4
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The fixed corner is (D1X + dWidth, D1Y); only the origin's X moves.
                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X + ENT_DATA(G_D_ELLIPSE_ID).dWidth
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y
                            D3 = D1 - DX1
                            D4 = D2
                            DRAW_ELLIPSE_H(GPH, D3, D4, DX1, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)

                        ' Moves the whole selection by the cursor's offset from G_SER_ELLIPSE_X/Y.
                        Case 5
                            WK1 = ENT_DATA(G_D_ELLIPSE_ID).D1X
                            WK2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y

                            DWX = WX - G_SER_ELLIPSE_X
                            DWY = WY - G_SER_ELLIPSE_Y
                            DRAW_SELECT_ENT(GPH, DWX, DWY)

                        ' The edge cases match the image pattern: 6 and 8 keep dWidth and size the
                        ' height, while 7 and 9 keep dHeight and size the width.
                        Case 6
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y - ENT_DATA(G_D_ELLIPSE_ID).dHeight
                            D3 = D1
                            D4 = D2 + DY1

                            DRAW_ELLIPSE_H(GPH, D3, D4, ENT_DATA(G_D_ELLIPSE_ID).dWidth, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)

                        Case 7
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y
                            D3 = D1
                            D4 = D2

                            DRAW_ELLIPSE_H(GPH, D3, D4, DX1, ENT_DATA(G_D_ELLIPSE_ID).dHeight, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)

                        Case 8
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y
                            D3 = D1
                            D4 = D2

                            DRAW_ELLIPSE_H(GPH, D3, D4, ENT_DATA(G_D_ELLIPSE_ID).dWidth, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)

                        Case 9
                            DX1 = System.Math.Abs(G_SER_ELLIPSE_X - WX)
                            DY1 = System.Math.Abs(G_SER_ELLIPSE_Y - WY)

                            D1 = ENT_DATA(G_D_ELLIPSE_ID).D1X + ENT_DATA(G_D_ELLIPSE_ID).dWidth
                            D2 = ENT_DATA(G_D_ELLIPSE_ID).D1Y
                            D3 = D1 - DX1
                            D4 = D2

                            DRAW_ELLIPSE_H(GPH, D3, D4, DX1, ENT_DATA(G_D_ELLIPSE_ID).dHeight, 0, 0, 0, 0.0#, ENT_DATA(G_D_ELLIPSE_ID).CLN1, ENT_DATA(G_D_ELLIPSE_ID).CLN2, ENT_DATA(G_D_ELLIPSE_ID).CLN3, ENT_DATA(G_D_ELLIPSE_ID).N_FLG)

                    End Select

                End If


                ' The rectangle drag follows the ellipse drag, with S1X, S1Y, Width and Height.
                ' Corner cases pass the fill values CLR1 to CLR3 to DRAW_RECT_H, while edge cases
                ' 6 to 9 pass 0 for all three.
                If G_D_RECT_DN = True Then
                    If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                        WP3.X = WX
                        WP3.Y = WY
                        WP8 = P_MODE_GRID(WP3)
                        If GET_DIST(WP3, WP8) < S_GRID_WH Then
                            WX = WP8.X
                            WY = WP8.Y
                        End If
                    End If

                    Select Case G_D_RECT
                        Case 1
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            ' Example: a 50 by 40 rectangle gives r_ang 0.8, so DX1 of 25 previews
                            ' a 25 by 20 box while Shift is held.
                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                    r_ang = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The fixed corner is (S1X + Width, S1Y - Height); the origin moves
                            ' away from it by DX1 and DY1.
                            D1 = ENT_DATA(G_D_RECT_ID).S1X + ENT_DATA(G_D_RECT_ID).Width
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y - ENT_DATA(G_D_RECT_ID).Height
                            D3 = D1 - DX1
                            D4 = D2 + DY1

                            DRAW_RECT_H(GPH, D3, D4, DX1, DY1, ENT_DATA(G_D_RECT_ID).CLR1, ENT_DATA(G_D_RECT_ID).CLR2, ENT_DATA(G_D_RECT_ID).CLR3, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)

                        Case 2
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                    r_ang = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The fixed corner is (S1X, S1Y - Height); only the origin's Y moves.
                            D1 = ENT_DATA(G_D_RECT_ID).S1X
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y - ENT_DATA(G_D_RECT_ID).Height
                            D3 = D1
                            D4 = D2 + DY1

                            DRAW_RECT_H(GPH, D3, D4, DX1, DY1, ENT_DATA(G_D_RECT_ID).CLR1, ENT_DATA(G_D_RECT_ID).CLR2, ENT_DATA(G_D_RECT_ID).CLR3, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)

                        Case 3
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                    r_ang = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The stored origin stays fixed.
                            D1 = ENT_DATA(G_D_RECT_ID).S1X
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y
                            D3 = D1
                            D4 = D2

                            DRAW_RECT_H(GPH, D3, D4, DX1, DY1, ENT_DATA(G_D_RECT_ID).CLR1, ENT_DATA(G_D_RECT_ID).CLR2, ENT_DATA(G_D_RECT_ID).CLR3, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)

                        Case 4
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            If My.Computer.Keyboard.ShiftKeyDown = True Then
                                If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                    r_ang = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                    DY1 = DX1 * r_ang
                                Else
                                    r_ang = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                    DX1 = DY1 * r_ang
                                End If
                            End If

                            ' The fixed corner is (S1X + Width, S1Y); only the origin's X moves.
                            D1 = ENT_DATA(G_D_RECT_ID).S1X + ENT_DATA(G_D_RECT_ID).Width
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y
                            D3 = D1 - DX1
                            D4 = D2

                            DRAW_RECT_H(GPH, D3, D4, DX1, DY1, ENT_DATA(G_D_RECT_ID).CLR1, ENT_DATA(G_D_RECT_ID).CLR2, ENT_DATA(G_D_RECT_ID).CLR3, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)

                        ' Moves the whole selection by the cursor's offset from G_SER_RECT_X/Y.
                        Case 5
                            WK1 = ENT_DATA(G_D_RECT_ID).S1X
                            WK2 = ENT_DATA(G_D_RECT_ID).S1Y


                            DWX = WX - G_SER_RECT_X
                            DWY = WY - G_SER_RECT_Y
                            DRAW_SELECT_ENT(GPH, DWX, DWY)

                        ' Edge case 6 keeps Width and the edge at S1Y - Height; DY1 sets the
                        ' height.
                        Case 6
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            D1 = ENT_DATA(G_D_RECT_ID).S1X
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y - ENT_DATA(G_D_RECT_ID).Height
                            D3 = D1
                            D4 = D2 + DY1

                            DRAW_RECT_H(GPH, D3, D4, ENT_DATA(G_D_RECT_ID).Width, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)

                        ' Edge case 7 keeps the origin and Height; DX1 sets the width.
                        Case 7
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            D1 = ENT_DATA(G_D_RECT_ID).S1X
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y
                            D3 = D1
                            D4 = D2

                            DRAW_RECT_H(GPH, D3, D4, DX1, ENT_DATA(G_D_RECT_ID).Height, 0, 0, 0, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)

                        ' Edge case 8 keeps the origin and Width; DY1 sets the height.
                        Case 8
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            D1 = ENT_DATA(G_D_RECT_ID).S1X
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y
                            D3 = D1
                            D4 = D2

                            DRAW_RECT_H(GPH, D3, D4, ENT_DATA(G_D_RECT_ID).Width, DY1, 0, 0, 0, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)

                        ' Edge case 9 keeps the edge at S1X + Width and Height; the origin's X
                        ' moves back by DX1.
                        Case 9
                            DX1 = System.Math.Abs(G_SER_RECT_X - WX)
                            DY1 = System.Math.Abs(G_SER_RECT_Y - WY)

                            D1 = ENT_DATA(G_D_RECT_ID).S1X + ENT_DATA(G_D_RECT_ID).Width
                            D2 = ENT_DATA(G_D_RECT_ID).S1Y
                            D3 = D1 - DX1
                            D4 = D2

                            DRAW_RECT_H(GPH, D3, D4, DX1, ENT_DATA(G_D_RECT_ID).Height, 0, 0, 0, 0.0#, ENT_DATA(G_D_RECT_ID).CLN1, ENT_DATA(G_D_RECT_ID).CLN2, ENT_DATA(G_D_RECT_ID).CLN3, ENT_DATA(G_D_RECT_ID).N_FLG)
                    End Select

                End If


                ' For a held DT_YAZI entity, codes 1 and 2 redraw it with the cursor as one of its
                ' two end points and G_SER_YAZI_X/Y as the other; they differ only in which
                ' argument pair the cursor fills. Code 3 moves the selection.
                If G_D_YAZI_DN = True Then
                    If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                        WP3.X = WX
                        WP3.Y = WY
                        WP8 = P_MODE_GRID(WP3)
                        If GET_DIST(WP3, WP8) < S_GRID_WH Then
                            WX = WP8.X
                            WY = WP8.Y
                        End If
                    End If

                    Select Case G_D_YAZI
                        Case 1
                            With ENT_DATA(G_D_YAZI_ID)
                                ' The With block supplies .yaH, .yaH2, .yaL, the colours and N_FLG
                                ' from entity G_D_YAZI_ID.
                                DRAW_YAZI_H(GPH, WX, WY, G_SER_YAZI_X, G_SER_YAZI_Y, .yaH, .yaH2, .yaL, .CLR1, .CLR2, .CLR3, 0.0#, .CLN1, .CLN2, .CLN3, .N_FLG)
                            End With
                        Case 2
                            With ENT_DATA(G_D_YAZI_ID)
                                DRAW_YAZI_H(GPH, G_SER_YAZI_X, G_SER_YAZI_Y, WX, WY, .yaH, .yaH2, .yaL, .CLR1, .CLR2, .CLR3, 0.0#, .CLN1, .CLN2, .CLN3, .N_FLG)
                            End With
                        Case 3
                            DWX = WX - G_SER_YAZI_X
                            DWY = WY - G_SER_YAZI_Y
                            DRAW_SELECT_ENT(GPH, DWX, DWY)

                    End Select
                End If

                ' Text and free-hand entities have only a move preview: their single drag code
                ' shifts the selection by the cursor's offset, after optional snapping.
                If G_D_TEXT_DN = True Then
                    If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                        WP3.X = WX
                        WP3.Y = WY
                        WP8 = P_MODE_GRID(WP3)
                        If GET_DIST(WP3, WP8) < S_GRID_WH Then
                            WX = WP8.X
                            WY = WP8.Y
                        End If
                    End If

                    Select Case G_D_TEXT
                        Case 1
                            DWX = WX - G_SER_TEXT_X
                            DWY = WY - G_SER_TEXT_Y
                            DRAW_SELECT_ENT(GPH, DWX, DWY)
                    End Select
                End If


                If G_D_FLINE_DN = True Then
                    If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                        WP3.X = WX
                        WP3.Y = WY
                        WP8 = P_MODE_GRID(WP3)
                        If GET_DIST(WP3, WP8) < S_GRID_WH Then
                            WX = WP8.X
                            WY = WP8.Y
                        End If
                    End If

                    Select Case G_D_FLINE
                        Case 1
                            DWX = WX - G_SER_FLINE_X
                            DWY = WY - G_SER_FLINE_Y
                            DRAW_SELECT_ENT(GPH, DWX, DWY)
                    End Select
                End If


                ' For a held line, codes 1 and 2 redraw a red line from the cursor to
                ' G_SER_LINE_X/Y, and code 3 moves the selection.
                If G_D_LINE_DN = True Then
                    If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                        WP3.X = WX
                        WP3.Y = WY
                        WP8 = P_MODE_GRID(WP3)
                        If GET_DIST(WP3, WP8) < S_GRID_WH Then
                            WX = WP8.X
                            WY = WP8.Y
                        End If
                    End If

                    Select Case G_D_LINE
                        Case 1, 2
                            DRAW_LINE(GPH, WX, WY, G_SER_LINE_X, G_SER_LINE_Y, Color.Red, 0)

                        Case 3
                            DWX = WX - G_SER_LINE_X
                            DWY = WY - G_SER_LINE_Y
                            DRAW_SELECT_ENT(GPH, DWX, DWY)

                    End Select
                End If

            ' Previews text placement at the cursor, after optional snapping. It uses the stored
            ' MEM_ settings, with 255, 0, 0 as the colour values.
            Case COM_NO.TEXT
                If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                    WP3.X = WX
                    WP3.Y = WY
                    WP8 = P_MODE_GRID(WP3)
                    If GET_DIST(WP3, WP8) < S_GRID_WH Then
                        WX = WP8.X
                        WY = WP8.Y
                    End If
                End If

                DRAW_TEXT2_H(GPH, MEM_TEXT, MEM_ANG, MEM_JUST, WX, WY, MEM_SIZE, MEM_KEISUU, 255, 0, 0, MEM_FONT)

            ' MOVE2 and COPY2 share one preview: the selection is drawn shifted by the cursor's
            ' offset from MV_P1X/MV_P1Y.
            Case COM_NO.MOVE2, COM_NO.COPY2
                DWX = WX - MV_P1X
                DWY = WY - MV_P1Y
                DRAW_SELECT_ENT(GPH, DWX, DWY)

            ' No preview is drawn for this command.
            Case COM_NO.YAZI


            ' DA_X/DA_Y is the first corner of the new ellipse. Each branch passes the corner with
            ' the smaller X and larger Y as WK1/WK2, with the absolute spans as the size. Example:
            ' DA (10, 20) with the cursor at (30, 5) gives corner (10, 20) and size 20 by 15; a
            ' cursor at (0, 30) gives corner (0, 30) and size 10 by 10.
            Case COM_NO.ELLIPSE2

                If DA_X < WX And DA_Y > WY Then
                    WK1 = DA_X
                    WK2 = DA_Y
                    DX1 = System.Math.Abs(WX - DA_X)
                    DY1 = System.Math.Abs(DA_Y - WY)
                ElseIf DA_X < WX And DA_Y < WY Then
                    WK1 = DA_X
                    WK2 = WY
                    DX1 = System.Math.Abs(WX - DA_X)
                    DY1 = System.Math.Abs(WY - DA_Y)
                ElseIf DA_X > WX And DA_Y > WY Then
                    WK1 = WX
                    WK2 = DA_Y
                    DX1 = System.Math.Abs(DA_X - WX)
                    DY1 = System.Math.Abs(DA_Y - WY)
                ElseIf DA_X > WX And DA_Y < WY Then
                    WK1 = WX
                    WK2 = WY
                    DX1 = System.Math.Abs(DA_X - WX)
                    DY1 = System.Math.Abs(WY - DA_Y)
                Else
                    ' If the cursor shares an X or a Y with DA, no branch matches and the jump
                    ' skips drawing, so no zero-width or zero-height ellipse appears.
                    GoTo EEND
                End If

                ' This call passes Color.Red plus three further values, a shorter argument list
                ' than the drag previews use.
                DRAW_ELLIPSE_H(GPH, WK1, WK2, DX1, DY1, Color.Red, 0.0#, 0, 1)

        End Select

' Both GoTo EEND and the normal end of the Select arrive here, so the Graphics is released on
' every pass that does not throw.
EEND:
        GPH.Dispose()



    End Sub

End Class
