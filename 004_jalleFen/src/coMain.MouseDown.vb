' Handles mouse presses on the drawing surface Pic, choosing behaviour from the current command
' mode COM_ID and the earlier command AF_COM_ID. A left double-click in search mode opens property
' editing for an entity that is already selected. A single left press can start a freehand stroke,
' place text (optionally snapped to the grid), arm a handle drag on a hit entity, toggle an
' entity's selection, or record a start point for area selection. A right press leaves the
' freehand or text mode, or in search mode shows the context menu items. The handler returns
' nothing and leaves its results in class-level fields (HIT_X/HIT_Y, the G_*_DN pressed flags, the
' G_D_* handle codes and the G_SER_* anchor points) that other code in the class reads.
Imports System.Drawing.Drawing2D
Imports System.Math


Partial Public Class coMain

#Region "【ビットマップ】イベント"
    ''' <summary>
    ''' New_X and New_Y get no value before the GET_MOUSE_PT call, so every later use of them
    ''' depends on that call filling them from the pixel position e.X/e.Y.
    ''' </summary>
    Private Sub Pic_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Pic.MouseDown
        Dim New_X As Single
        Dim New_Y As Single
        ' All ten context menu items are hidden on every press, whatever the button. Only the
        ' right-click search branch at the end and the double-click branch turn items back on, so
        ' every other path leaves the menu empty.
        CMS1_1.Visible = False
        CMS1_2.Visible = False
        CMS1_3.Visible = False
        CMS1_4.Visible = False
        CMS1_L1.Visible = False
        CMS1_L2.Visible = False
        CMS1_L3.Visible = False
        CMS1_5.Visible = False
        CMS1_6.Visible = False
        CMS1_7.Visible = False
        ' HIT_X/HIT_Y keep the raw pixel position. The per-type handle tests CHECK_*_P receive
        ' these values, while SERCH_ENT and the stored anchor points use the converted
        ' New_X/New_Y.
        HIT_X = e.X
        HIT_Y = e.Y
        Call GET_MOUSE_PT(e.X, e.Y, New_X, New_Y)

        ' Every left double-click ends at the Exit Sub below, so it never reaches the OP_GET
        ' set-up or the single-press handling. It only has an effect in search mode when the
        ' entity under the cursor is already selected.
        If e.Button = MouseButtons.Left And e.Clicks >= 2 Then
            If COM_ID = COM_NO.SECH Then
                ' A Graphics object is created only for the SERCH_ENT hit test and is disposed
                ' right after, before its result is used.
                Dim g As Graphics = Pic.CreateGraphics                       'グラフィックオブジェクトを作成
                Dim s_ID As Integer = SERCH_ENT(g, New_X, New_Y)                   'ヒットテスト
                g.Dispose()                     'リソースを解放
                ' A result of -1 or less is treated as no hit. In that case the double-click does
                ' nothing.
                If s_ID > -1 Then
                    ' Only an entity whose SFL flag is already True opens the properties. A
                    ' double-click on an unselected entity is ignored, and it does not select it.
                    If ENT_DATA(s_ID).SFL = True Then
                        CMS1_7.Visible = True
                        CHANGE_PROP()
                        Exit Sub
                    End If
                End If
            End If
            Exit Sub
        End If

        ' OP_GET is set only while it is still -1: a left button gives 1 and any other button
        ' gives 0. Once set, this handler never changes it again. For example, if the first press
        ' is a right click, OP_GET stays 0 through all later left presses.
        If OP_GET = -1 Then
            If e.Button = MouseButtons.Left Then
                OP_GET = 1
            Else
                OP_GET = 0
            End If
        End If

        ' Single left press. Some cases below do not exit, but control then only reaches the
        ' right-button test, which is false for a left press.
        If e.Button = MouseButtons.Left Then
            Select Case COM_ID
                ' Starts a new freehand stroke. ReDim with index 0 throws away the previous points
                ' and leaves a one-element array, whose only entry is the converted press
                ' position.
                Case COM_NO.FREE_LINE
                    G_FREE_LINE_DN = True
                    FREE_LINE_CT = 0
                    ReDim FREE_LINE_P(FREE_LINE_CT)
                    FREE_LINE_P(FREE_LINE_CT).X = New_X
                    FREE_LINE_P(FREE_LINE_CT).Y = New_Y

                ' Text placement. COM_ID is not changed here, so the mode stays TEXT and each
                ' further left press places another copy of the stored text.
                Case COM_NO.TEXT

                    ' Snapping needs both the grid to be shown and snap to be on. With either flag
                    ' off, the text goes exactly at the converted mouse point.
                    If S_GRID_SHOW = True Then
                        If S_GRID_SNAP = True Then
                            Dim pp1 As PointF                       'ポイント
                            Dim mp1 As PointF                       'マグネットグリッドポイント
                            Dim w_dist As Single                    'グリッドまでの距離
                            pp1.X = New_X                           '現在のマウス位置０
                            pp1.Y = New_Y                           '現在のマウス位置０
                            'グリッドでスナップする
                            mp1 = P_MODE_GRID(pp1)
                            w_dist = GET_DIST(pp1, mp1)    'グリッドポイントまでの距離を得る
                            ' Snaps only when the distance to the grid point P_MODE_GRID returned
                            ' is strictly below S_GRID_WH. For example, with a threshold of 5, a
                            ' point 3 away moves to the grid and a point exactly 5 away stays
                            ' where it is.
                            If w_dist < S_GRID_WH Then           'しきい値より距離が近かった時
                                New_X = mp1.X
                                New_Y = mp1.Y
                            End If
                        End If
                    End If

                    ' All text settings come from the stored MEM_* values and TEXT_COLOR_R/G/B.
                    ' The press only supplies the position.
                    Call putTEXT(New_X, New_Y, MEM_TEXT, MEM_SIZE, MEM_FONT, TEXT_COLOR_R, TEXT_COLOR_G, TEXT_COLOR_B, MEM_JUST, MEM_KEISUU, MEM_ANG)
                    Pic.Cursor = Cursors.Default

                ' Search and select mode. The SEL_CHECK2 result picks between the hit and toggle
                ' logic and the plain area-selection start below.
                Case COM_NO.SECH

                    If SEL_CHECK2() = False Then         '非選択時

                        ' SELECT_ID returns the entity under the cursor. The handle logic only
                        ' runs when that value is above -1.
                        Dim s_ID As Integer = SELECT_ID()                                   'ヒットID取得

                        If s_ID > -1 Then
                            ' S_LINE_FLG holds the handle code from the matching CHECK_*_P test,
                            ' starting at 0. A code that no branch matches, such as 0, arms
                            ' nothing and drops through to the Exit Sub after this Select.
                            Dim S_LINE_FLG As Integer = 0
                            ' For the seven listed types, a hit without a matching handle code
                            ' does nothing more: no drag and no area selection. Only types that
                            ' reach Case Else start an area selection.
                            Select Case ENT_DATA(s_ID).TYPE
                                Case ENT_TYPE.LINE
                                    ' For a line, code 1 stores the P2 end as the anchor, code 2
                                    ' stores the P1 end, and code 3 stores the midpoint. G_D_LINE
                                    ' records which of the three was chosen and G_D_LINE_DN marks
                                    ' the drag as pressed.
                                    S_LINE_FLG = CHECK_LINE_P(HIT_X, HIT_Y, s_ID)

                                    If S_LINE_FLG = 1 Then
                                        G_D_LINE_ID = s_ID
                                        G_D_LINE = 1
                                        G_D_LINE_DN = True
                                        G_SER_LINE_X = ENT_DATA(s_ID).P2X
                                        G_SER_LINE_Y = ENT_DATA(s_ID).P2Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 2 Then
                                        G_D_LINE_ID = s_ID
                                        G_D_LINE = 2
                                        G_D_LINE_DN = True
                                        G_SER_LINE_X = ENT_DATA(s_ID).P1X
                                        G_SER_LINE_Y = ENT_DATA(s_ID).P1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 3 Then
                                        G_D_LINE_ID = s_ID
                                        G_D_LINE = 3
                                        G_D_LINE_DN = True
                                        ' The midpoint is the average of the two ends. For
                                        ' example, P1=(0,0) and P2=(10,4) give the anchor (5,2).
                                        G_SER_LINE_X = (ENT_DATA(s_ID).P1X + ENT_DATA(s_ID).P2X) / 2
                                        G_SER_LINE_Y = (ENT_DATA(s_ID).P1Y + ENT_DATA(s_ID).P2Y) / 2
                                        Exit Sub
                                    End If

                                Case ENT_TYPE.POLY
                                    ' A polygon has only handle code 1. Its anchor is the
                                    ' converted press point itself, not a vertex of the entity.
                                    S_LINE_FLG = CHECK_F_LINE_P(HIT_X, HIT_Y, s_ID)
                                    If S_LINE_FLG = 1 Then
                                        G_D_FLINE_ID = s_ID
                                        G_D_FLINE = 1
                                        G_D_FLINE_DN = True
                                        G_SER_FLINE_X = New_X
                                        G_SER_FLINE_Y = New_Y
                                        Exit Sub
                                    End If

                                Case ENT_TYPE.TEXT
                                    ' Text has only handle code 1. Its anchor is the stored text
                                    ' position TPX/TPY, not the press point.
                                    S_LINE_FLG = CHECK_TEXT_P(HIT_X, HIT_Y, s_ID)

                                    If S_LINE_FLG = 1 Then
                                        G_D_TEXT_ID = s_ID
                                        G_D_TEXT = 1
                                        G_D_TEXT_DN = True
                                        G_SER_TEXT_X = ENT_DATA(s_ID).TPX
                                        G_SER_TEXT_Y = ENT_DATA(s_ID).TPY
                                        Exit Sub
                                    End If

                                Case ENT_TYPE.YAZI
                                    ' Same three-way pattern as the line: code 1 stores the ya2
                                    ' end, code 2 the ya1 end, and code 3 the midpoint of the two.
                                    S_LINE_FLG = CHECK_YAZI_P(HIT_X, HIT_Y, s_ID)
                                    If S_LINE_FLG = 1 Then
                                        G_D_YAZI_ID = s_ID
                                        G_D_YAZI = 1
                                        G_D_YAZI_DN = True
                                        G_SER_YAZI_X = ENT_DATA(s_ID).ya2X
                                        G_SER_YAZI_Y = ENT_DATA(s_ID).ya2Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 2 Then
                                        G_D_YAZI_ID = s_ID
                                        G_D_YAZI = 2
                                        G_D_YAZI_DN = True
                                        G_SER_YAZI_X = ENT_DATA(s_ID).ya1X
                                        G_SER_YAZI_Y = ENT_DATA(s_ID).ya1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 3 Then
                                        G_D_YAZI_ID = s_ID
                                        G_D_YAZI = 3
                                        G_D_YAZI_DN = True
                                        G_SER_YAZI_X = (ENT_DATA(s_ID).ya1X + ENT_DATA(s_ID).ya2X) / 2
                                        G_SER_YAZI_Y = (ENT_DATA(s_ID).ya1Y + ENT_DATA(s_ID).ya2Y) / 2
                                        Exit Sub
                                    End If

                                Case ENT_TYPE.Rect
                                    ' A rectangle has nine handle codes. Corners are built from
                                    ' S1X/S1Y, with Width added to X and Height subtracted from Y.
                                    ' Codes 2 and 6 share the anchor (S1X, S1Y-Height), codes 3, 7
                                    ' and 8 share (S1X, S1Y), and codes 4 and 9 share (S1X+Width,
                                    ' S1Y).
                                    S_LINE_FLG = CHECK_RECT_P(HIT_X, HIT_Y, s_ID)
                                    If S_LINE_FLG = 1 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 1
                                        G_D_RECT_DN = True
                                        ' Code 1 stores the corner opposite S1. For example,
                                        ' S1=(10,20) with Width 6 and Height 4 gives (16,16).
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X + ENT_DATA(s_ID).Width
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y - ENT_DATA(s_ID).Height
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 2 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 2
                                        G_D_RECT_DN = True
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y - ENT_DATA(s_ID).Height
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 3 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 3
                                        G_D_RECT_DN = True
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 4 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 4
                                        G_D_RECT_DN = True
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X + ENT_DATA(s_ID).Width
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 5 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 5
                                        G_D_RECT_DN = True
                                        ' Code 5 stores the centre as the average of opposite
                                        ' corners. With S1=(10,20), Width 6 and Height 4:
                                        ' X=(10+16)/2=13 and Y=(20+16)/2=18.
                                        G_SER_RECT_X = (ENT_DATA(s_ID).S1X + (ENT_DATA(s_ID).S1X + ENT_DATA(s_ID).Width)) / 2
                                        G_SER_RECT_Y = (ENT_DATA(s_ID).S1Y + (ENT_DATA(s_ID).S1Y - ENT_DATA(s_ID).Height)) / 2
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 6 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 6
                                        G_D_RECT_DN = True
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y - ENT_DATA(s_ID).Height
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 7 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 7
                                        G_D_RECT_DN = True
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y
                                        Exit Sub

                                    ElseIf S_LINE_FLG = 8 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 8
                                        G_D_RECT_DN = True
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 9 Then
                                        G_D_RECT_ID = s_ID
                                        G_D_RECT = 9
                                        G_D_RECT_DN = True
                                        G_SER_RECT_X = ENT_DATA(s_ID).S1X + ENT_DATA(s_ID).Width
                                        G_SER_RECT_Y = ENT_DATA(s_ID).S1Y
                                        Exit Sub

                                    End If

                                Case ENT_TYPE.Ellipse
                                    ' An ellipse uses the same nine-code anchor table as the
                                    ' rectangle, built from D1X/D1Y with dWidth added to X and
                                    ' dHeight subtracted from Y.
                                    S_LINE_FLG = CHECK_ELLIPSE_P(HIT_X, HIT_Y, s_ID)
                                    If S_LINE_FLG = 1 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 1
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X + ENT_DATA(s_ID).dWidth
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y - ENT_DATA(s_ID).dHeight
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 2 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 2
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y - ENT_DATA(s_ID).dHeight
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 3 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 3
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 4 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 4
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X + ENT_DATA(s_ID).dWidth
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 5 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 5
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = (ENT_DATA(s_ID).D1X + (ENT_DATA(s_ID).D1X + ENT_DATA(s_ID).dWidth)) / 2
                                        G_SER_ELLIPSE_Y = (ENT_DATA(s_ID).D1Y + (ENT_DATA(s_ID).D1Y - ENT_DATA(s_ID).dHeight)) / 2
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 6 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 6
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y - ENT_DATA(s_ID).dHeight
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 7 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 7
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y
                                        Exit Sub

                                    ElseIf S_LINE_FLG = 8 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 8
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 9 Then
                                        G_D_ELLIPSE_ID = s_ID
                                        G_D_ELLIPSE = 9
                                        G_D_ELLIPSE_DN = True
                                        G_SER_ELLIPSE_X = ENT_DATA(s_ID).D1X + ENT_DATA(s_ID).dWidth
                                        G_SER_ELLIPSE_Y = ENT_DATA(s_ID).D1Y
                                        Exit Sub

                                    End If
                                Case ENT_TYPE.IMG
                                    ' An image uses the same nine-code anchor table again, built
                                    ' from iX/iY with iW added to X and iH subtracted from Y.
                                    S_LINE_FLG = CHECK_IMAGE_P(HIT_X, HIT_Y, s_ID)
                                    If S_LINE_FLG = 1 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 1
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX + ENT_DATA(s_ID).iW
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY - ENT_DATA(s_ID).iH
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 2 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 2
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY - ENT_DATA(s_ID).iH
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 3 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 3
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 4 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 4
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX + ENT_DATA(s_ID).iW
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 5 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 5
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = (ENT_DATA(s_ID).iX + (ENT_DATA(s_ID).iX + ENT_DATA(s_ID).iW)) / 2
                                        G_SER_IMAGE_Y = (ENT_DATA(s_ID).iY + (ENT_DATA(s_ID).iY - ENT_DATA(s_ID).iH)) / 2
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 6 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 6
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY - ENT_DATA(s_ID).iH
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 7 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 7
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY
                                        Exit Sub

                                    ElseIf S_LINE_FLG = 8 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 8
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY
                                        Exit Sub
                                    ElseIf S_LINE_FLG = 9 Then
                                        G_D_IMAGE_ID = s_ID
                                        G_D_IMAGE = 9
                                        G_D_IMAGE_DN = True
                                        G_SER_IMAGE_X = ENT_DATA(s_ID).iX + ENT_DATA(s_ID).iW
                                        G_SER_IMAGE_Y = ENT_DATA(s_ID).iY
                                        Exit Sub
                                    End If

                                ' A hit on any other entity type starts an area selection from the
                                ' converted press point instead of a handle drag.
                                Case Else

                                    G_SERCH_DN = True
                                    G_SERCH_X = New_X
                                    G_SERCH_Y = New_Y

                            End Select
                            ' Every hit ends here, so the code below runs only when SELECT_ID
                            ' found nothing.
                            Exit Sub

                        End If

                        ' With no hit, an area selection starts unless the previous command was
                        ' MOVE, COPY, DN or UP. Only after one of those four does the press go on
                        ' to the toggle hit test.
                        If (AF_COM_ID <> COM_NO.MOVE) And (AF_COM_ID <> COM_NO.COPY) And (AF_COM_ID <> COM_NO.DN) And (AF_COM_ID <> COM_NO.UP) Then
                            G_SERCH_DN = True
                            G_SERCH_X = New_X
                            G_SERCH_Y = New_Y
                            Exit Sub
                        End If

                        ' AF_COM_ID is set to SECH before and after the toggle. A following no-hit
                        ' press therefore takes the area-selection path above, so the toggle runs
                        ' at most once after one of those four commands.
                        AF_COM_ID = COM_NO.SECH

                        Dim g As Graphics = Pic.CreateGraphics                       'グラフィックオブジェクトを作成
                        ' This second hit test uses SERCH_ENT at the converted point, not
                        ' SELECT_ID.
                        Dim h_ID As Integer = SERCH_ENT(g, New_X, New_Y)                   'ヒットテスト
                        ' A hit flips the entity's SFL flag, so the same press both selects and
                        ' deselects. The bitmap is rebuilt with DrBmp before Pic.Refresh shows it.
                        If h_ID > -1 Then                               'アイテムがヒットした時
                            Dim i As Integer = h_ID
                            If ENT_DATA(i).SFL = True Then
                                ENT_DATA(i).SFL = False
                            Else
                                ENT_DATA(i).SFL = True
                            End If
                            DrBmp()
                            Pic.Refresh()
                        Else                                            'アイテムがヒットしない時
                            ' With no hit, SERCH_OFF runs while COM_ID is briefly NON, and the
                            ' mode is set back to SECH afterwards. Whatever SERCH_OFF reads from
                            ' COM_ID therefore sees NON.
                            COM_ID = COM_NO.NON
                            SERCH_OFF()
                            COM_ID = COM_NO.SECH
                        End If
                        ' The Graphics object is disposed on both the hit and the no-hit path,
                        ' after the hit result has been used.
                        g.Dispose()                     'リソースを解放
                        AF_COM_ID = COM_NO.SECH
                    Else
                        ' When SEL_CHECK2 is True, the press starts an area selection unless the
                        ' previous command was MOVE. After MOVE the press does nothing here.
                        If AF_COM_ID <> COM_NO.MOVE Then
                            G_SERCH_DN = True
                            G_SERCH_X = New_X
                            G_SERCH_Y = New_Y
                        End If
                    End If


                ' MOVE mode only sets the pressed flag. The only press position this handler
                ' stores for it is HIT_X/HIT_Y, set at the top.
                Case COM_NO.MOVE
                    G_MOVE_DN = True


            End Select
        End If


        ' Right press. It leaves the freehand or text mode, or handles the context menu in search
        ' mode.
        If e.Button = MouseButtons.Right Then
            Select Case COM_ID
                ' Leaving freehand mode clears the stroke flag and unchecks TBP8. If search was
                ' the previous command, search mode comes back and FREE_LINE is recorded as the
                ' previous command; otherwise the mode becomes NON. The bitmap is redrawn in both
                ' cases.
                Case COM_NO.FREE_LINE
                    G_FREE_LINE_DN = False
                    TBP8.Checked = False
                    Pic.Cursor = Cursors.Default
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.FREE_LINE
                    Else
                        COM_ID = COM_NO.NON
                    End If
                    DrBmp()                            'BITMAP表示作成
                    Pic.Refresh()
                    Exit Sub

                ' Leaving text mode follows the same rule as freehand: search comes back with TEXT
                ' recorded as the previous command, or the mode becomes NON. No toolbar button is
                ' changed.
                Case COM_NO.TEXT
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.TEXT
                    Else
                        COM_ID = COM_NO.NON
                    End If
                    Pic.Cursor = Cursors.Default
                    DrBmp()                            'BITMAP表示作成
                    Pic.Refresh()
                    Exit Sub

                Case COM_NO.SECH

                    ' When SEL_CHECK reports a selection, all ten menu items hidden at the top are
                    ' shown again.
                    If SEL_CHECK() = True Then                                          '選択セットある時
                        CMS1_1.Visible = True
                        CMS1_2.Visible = True
                        CMS1_3.Visible = True
                        CMS1_4.Visible = True
                        CMS1_L1.Visible = True
                        CMS1_L2.Visible = True
                        CMS1_L3.Visible = True
                        CMS1_5.Visible = True
                        CMS1_6.Visible = True
                        CMS1_7.Visible = True


                        If SEL_CHECK2() = False Then         '非選択時
                            Dim s_ID As Integer = SELECT_ID()                                   'ヒットID取得
                        End If

                    Else                                                                                '選択セット無い時
                        ' With no selection, SERCH_OFF runs and every menu item stays hidden.
                        SERCH_OFF()
                    End If
            End Select
        End If

    End Sub
#End Region

End Class
