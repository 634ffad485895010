' Finishes a mouse gesture on the Pic surface when a button is released, and acts on what COM_ID
' and the shared drag state say was in progress. A finished free-hand stroke is stored through
' PutFREE_LINE. In selection mode, a drag on an image, ellipse, rectangle, arrow, text, free line
' or straight line marks the original ENT_DATA entry deleted, appends an edited entry at the end
' of the array, and records an undo step that links the two by INDEX_ID. A drag or click with no
' shape grabbed toggles selection of the nearest object or of the objects inside the dragged box.
' The drag flags, start points and handle numbers (G_D_*, G_SER_*, G_SERCH_*) must be set before
' the button goes up, and every selection-mode release clears the flags and start points at the
' end.
Imports System
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Math
Imports Microsoft.Win32

Partial Public Class coMain

#Region "関数・サブルーチン"

    ''' <summary>
    ''' X and Y hold the release point as returned by GET_MOUSE_PT, while the raw e.X/e.Y go to
    ''' MOVE_X/MOVE_Y and HIT_X/HIT_Y, so the two coordinate sets must not be mixed. TX and TY carry
    ''' the new extent of a resized shape.
    ''' </summary>
    Private Sub Pic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic.MouseUp
        Dim X, Y As Single
        Dim TX, TY As Single

        ' These are stored before the COM_KAIZYO check, so the last release position is updated
        ' even when the release is swallowed below.
        MOVE_X = e.X
        MOVE_Y = e.Y

        ' All geometry below works on X and Y, not on the raw event coordinates, including grid
        ' snapping and the offsets from the drag start.
        Call GET_MOUSE_PT(e.X, e.Y, X, Y)

        ' COM_KAIZYO swallows exactly one release, whatever the button: it is cleared and the
        ' handler returns before any command handling.
        If COM_KAIZYO Then
            COM_KAIZYO = False
            Exit Sub
        End If


        '最終点＝１点目
        If e.Button = MouseButtons.Left Then
            '移動点
            If T_MODE Or T_MODE2 Then
                ' In T_MODE or T_MODE2, a release farther than VERTRES from D1 along either axis
                ' counts as a drag, not a click. D1 is compared with the raw MOVE_X/MOVE_Y, not
                ' with the converted X/Y.
                If Math.Abs(D1.X - MOVE_X) > VERTRES Or Math.Abs(D1.Y - MOVE_Y) > VERTRES Then  'DPIによる 0.25 / DPI 96 & 144 =0.375
                    ' Only a pending state, OP_GET = -1, is resolved here. The raw release point
                    ' is kept in HIT_X/HIT_Y, and OP_GET becomes 1 because this whole block is
                    ' reached only for the left button.
                    If OP_GET = -1 Then         'ドラッグ中
                        HIT_X = e.X
                        HIT_Y = e.Y
                        If e.Button = MouseButtons.Left Then
                            OP_GET = 1
                        Else
                            OP_GET = 0
                        End If
                    End If
                End If
            End If


            ' COM_ID picks the action. Commands not listed here, NON included, do nothing on
            ' release.
            Select Case COM_ID
                Case COM_NO.FREE_LINE
                    ' A stroke needs at least two collected points, and one with fewer is
                    ' discarded. The current LINE_COLOR channels, LINE_WIDTH and P_L_TYPE are
                    ' passed, so the stroke takes the settings in force at release time.
                    If FREE_LINE_P.Length > 1 Then
                        PutFREE_LINE(FREE_LINE_P, LINE_COLOR.R, LINE_COLOR.G, LINE_COLOR.B, LINE_WIDTH, P_L_TYPE)
                    End If
                    ' The stroke flag and the cursor are reset on both paths, whether the stroke
                    ' was stored or discarded.
                    G_FREE_LINE_DN = False

                    Pic.Cursor = Cursors.Default
                    ' AF_COM_ID records where to return. When free-line drawing was entered from
                    ' selection mode, the handler goes back to SECH and leaves FREE_LINE in
                    ' AF_COM_ID; otherwise the tool drops to NON.
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.FREE_LINE
                    Else
                        COM_ID = COM_NO.NON
                    End If
                    ' COMMAND_F_LINE runs after COM_ID has already been switched, so it sees the
                    ' follow-up command rather than FREE_LINE.
                    COMMAND_F_LINE()

                Case COM_NO.TEXT
                    ' Text mode commits nothing on release. It only hands control back to SECH or
                    ' NON, with the same AF_COM_ID swap as the free-line case.
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.TEXT
                    Else
                        COM_ID = COM_NO.NON
                    End If


                    Pic.Cursor = Cursors.Default


                ' Selection mode. The drag flags are tested in a fixed order: image, ellipse,
                ' rectangle, arrow, text, free line, line, box search. Only the first flag that is
                ' set is handled, and every path then falls through to the common reset at the end
                ' of this case.
                Case COM_NO.SECH
                    ' RC holds the ENT_DATA index returned by SERCH_ENT, or -1 when nothing was
                    ' hit.
                    Dim RC As Integer


                    ' Image edit. G_D_IMAGE_ID is the edited entry's index in ENT_DATA, and
                    ' G_SER_IMAGE_X/Y is the drag start that every size and offset below is
                    ' measured from.
                    If G_D_IMAGE_DN = True Then
                        ' WX/WY become the new stored origin. OX/OY is the point of the old box
                        ' that stays fixed, and GX/GY is the move offset.
                        Dim WX As Single
                        Dim WY As Single

                        '２点目（固定点）
                        Dim OX As Single
                        Dim OY As Single
                        '差分
                        Dim GX As Single
                        Dim GY As Single

                        'グリッド位置にスナップ
                        If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                            Dim S1 As PointF
                            Dim S2 As PointF

                            S1.X = X
                            S1.Y = Y

                            ' Snapping applies only when the grid is both shown and snap is on.
                            ' The grid point from P_MODE_GRID is used only when it lies closer
                            ' than S_GRID_WH. Example: release (103,47) and grid point (100,50)
                            ' are about 4.24 apart, so the point snaps only if S_GRID_WH is larger
                            ' than that.
                            S2 = P_MODE_GRID(S1)        'グリッド位置
                            If Me.GET_DIST(S1, S2) < S_GRID_WH Then
                                X = S2.X
                                Y = S2.Y
                            End If
                        End If


                        ' GX/GY is the offset from the recorded drag start to the possibly snapped
                        ' release. Example: start (50,50) and release (70,45) give GX = 20, GY =
                        ' -5.
                        GX = X - G_SER_IMAGE_X
                        GY = Y - G_SER_IMAGE_Y

                        Dim iENT As ENT

                        iENT = New ENT
                        ' Fields the chosen case does not set, such as the size on a pure move or
                        ' the bitmap itself, come from the source entry.
                        iENT = ENT_DATA(G_D_IMAGE_ID)
                        '一旦移動元のデータを消す
                        With ENT_DATA(G_D_IMAGE_ID)
                            iENT.TYPE = .TYPE
                            ' INDEX_ID2 links the edited entry back to the source's INDEX_ID for
                            ' the undo record below, and BASE_ID is carried over unchanged.
                            iENT.INDEX_ID2 = .INDEX_ID
                            iENT.BASE_ID = .BASE_ID
                            ' The source loses its selection flag here and is marked deleted after
                            ' the new geometry has been read from it.
                            .SFL = False
                            ' Cases 1-4 set both width and height, 5 only moves, and 6-9 change
                            ' one dimension. Any other value leaves the source geometry as it is,
                            ' but the entry is still replaced and an undo step recorded.
                            Select Case G_D_IMAGE
                                Case 1      '左下
                                    ' The new extent is the absolute distance between the drag
                                    ' start and the release, so it is never negative. Example:
                                    ' start (100,50) and release (160,20) give TX = 60, TY = 30.
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)
                                    ' With Shift held, the extent is forced to the bitmap's aspect
                                    ' ratio, and the longer side drives the shorter. Example: a
                                    ' 200 x 100 bitmap gives a ratio of 0.5, so TX = 60 makes TY =
                                    ' 30; for a 100 x 200 bitmap, TY sets TX instead.
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        ' The ratio comes from iBmp's pixel size, not from iW/iH,
                                        ' so an image already stretched on the canvas returns to
                                        ' its bitmap proportions when Shift is held.
                                        If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    ' Case 1 keeps the point (iX + iW, iY - iH) fixed. The new
                                    ' origin lies TX back in X and TY forward in Y from it.
                                    ' Example: iX 10, iY 80, iW 40, iH 30 give a fixed point of
                                    ' (50,50); with TX 60 and TY 30, the origin becomes (-10,80).
                                    OX = .iX + .iW
                                    OY = .iY - .iH

                                    WX = OX - TX
                                    WY = OY + TY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = TX
                                    iENT.iH = TY
                                Case 2      '左上
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                            TX = TY * KAKAKURITU
                                        End If
                                        X = G_SER_IMAGE_X - TX
                                        Y = G_SER_IMAGE_Y - TY
                                    End If

                                    ' Case 2 keeps the iX edge and the iY - iH edge. Only the
                                    ' origin's Y moves, to that edge plus the new height.
                                    OX = .iX
                                    OY = .iY - .iH

                                    WX = OX
                                    WY = OY + TY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = TX
                                    iENT.iH = TY
                                Case 3      '右上
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                            TX = TY * KAKAKURITU
                                        End If
                                        X = G_SER_IMAGE_X - TX
                                        Y = G_SER_IMAGE_Y - TY
                                    End If

                                    ' Case 3 keeps the stored origin and only replaces the extent
                                    ' with TX and TY.
                                    OX = .iX
                                    OY = .iY

                                    WX = OX
                                    WY = OY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = TX
                                    iENT.iH = TY
                                Case 4      '右下
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_IMAGE_ID).iBmp.Width >= ENT_DATA(G_D_IMAGE_ID).iBmp.Height Then
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Height / ENT_DATA(G_D_IMAGE_ID).iBmp.Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_IMAGE_ID).iBmp.Width / ENT_DATA(G_D_IMAGE_ID).iBmp.Height
                                            TX = TY * KAKAKURITU
                                        End If
                                        X = G_SER_IMAGE_X - TX
                                        Y = G_SER_IMAGE_Y - TY
                                    End If

                                    ' Case 4 keeps the edge at iX + iW and the iY edge. The
                                    ' origin's X becomes that edge minus TX.
                                    OX = .iX + .iW
                                    OY = .iY

                                    WX = OX - TX
                                    WY = OY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = TX
                                    iENT.iH = TY
                                Case 5      '移動
                                    OX = .iX
                                    OY = .iY
                                    WX = OX
                                    WY = OY
                                    ' Case 5 shifts the origin by the offset and keeps the
                                    ' source's iW/iH. Example: origin (10,20) with GX 20 and GY -5
                                    ' ends at (30,15).
                                    iENT.iX = OX + GX
                                    iENT.iY = OY + GY
                                Case 6      '下
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)

                                    ' Cases 6-9 ignore Shift and take the unchanged dimension from
                                    ' the source. Case 6 keeps the iY - iH edge and the width, and
                                    ' sets the height to TY.
                                    OX = .iX
                                    OY = .iY - .iH

                                    WX = OX
                                    WY = OY + TY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = .iW
                                    iENT.iH = TY
                                Case 7      '左
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)

                                    ' Case 7 keeps the origin and the height, and sets the width
                                    ' to TX.
                                    OX = .iX
                                    OY = .iY

                                    WX = OX
                                    WY = OY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = TX
                                    iENT.iH = .iH
                                Case 8      '上
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)

                                    ' Case 8 keeps the origin and the width, and sets the height
                                    ' to TY.
                                    OX = .iX
                                    OY = .iY

                                    WX = OX
                                    WY = OY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = .iW
                                    iENT.iH = TY
                                Case 9      '右
                                    TX = Math.Abs(G_SER_IMAGE_X - X)
                                    TY = Math.Abs(G_SER_IMAGE_Y - Y)

                                    ' Case 9 keeps the edge at iX + iW and the height fixed, and
                                    ' moves the origin to that edge minus TX.
                                    OX = .iX + .iW
                                    OY = .iY

                                    WX = OX - TX
                                    WY = OY
                                    iENT.iX = WX
                                    iENT.iY = WY
                                    iENT.iW = TX
                                    iENT.iH = .iH
                            End Select
                            ' The source is marked deleted, not overwritten, so ENT_DATA holds the
                            ' pre-edit shape alongside the edited one.
                            .DEL_FLG = True
                        End With
                        Dim C1 As Integer

                        ' Length is one past the last index, so ReDim Preserve to that bound grows
                        ' the array by one and C1 is the new slot. G_D_IMAGE_ID still refers to
                        ' the deleted source.
                        C1 = ENT_DATA.Length         '最後
                        ReDim Preserve ENT_DATA(C1)
                        ENT_DATA(C1) = iENT
                        ' Each appended entry takes the current U_INDEX and the counter then
                        ' advances, so INDEX_ID values assigned here keep increasing.
                        ENT_DATA(C1).INDEX_ID = U_INDEX             'INDEX
                        U_INDEX += 1                                '次のUNDO-INDEXへ

                        ' The undo step pairs the new entry's index with the source's INDEX_ID
                        ' under UN_NO.MOVE. U_INDEX - 1 equals the assigned index only because the
                        ' increment has already run.
                        Call SET_UNDO(U_INDEX - 1, UN_NO.MOVE, iENT.INDEX_ID2)

                        Call SERCH_OFF()


                    ElseIf G_D_ELLIPSE_DN = True Then
                        ' Ellipse edit. It uses the same case scheme and formulas as the image
                        ' branch, but on D1X/D1Y with dWidth/dHeight and the G_SER_ELLIPSE start
                        ' point.
                        Dim WX As Single
                        Dim WY As Single

                        '２点目（固定点）
                        Dim OX As Single
                        Dim OY As Single
                        '差分
                        Dim GX As Single
                        Dim GY As Single

                        'グリッド位置にスナップ
                        If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                            Dim S1 As PointF
                            Dim S2 As PointF

                            S1.X = X
                            S1.Y = Y

                            S2 = P_MODE_GRID(S1)        'グリッド位置
                            If Me.GET_DIST(S1, S2) < S_GRID_WH Then
                                X = S2.X
                                Y = S2.Y
                            End If
                        End If


                        ' GX/GY is the offset from the ellipse drag start to the possibly snapped
                        ' release.
                        GX = X - G_SER_ELLIPSE_X
                        GY = Y - G_SER_ELLIPSE_Y

                        Dim iENT As ENT

                        iENT = New ENT
                        iENT = ENT_DATA(G_D_ELLIPSE_ID)
                        '一旦移動元のデータを消す
                        With ENT_DATA(G_D_ELLIPSE_ID)
                            iENT.TYPE = .TYPE
                            ' INDEX_ID2 again records the source's INDEX_ID, and that value goes
                            ' into the undo step.
                            iENT.INDEX_ID2 = .INDEX_ID
                            iENT.BASE_ID = .BASE_ID
                            .SFL = False
                            Select Case G_D_ELLIPSE
                                Case 1      '左下
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        ' Shift keeps the ellipse's current dWidth:dHeight ratio,
                                        ' unlike images, which use the bitmap size. Example: 80 x
                                        ' 40 gives 0.5, so TX = 30 makes TY = 15.
                                        If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    ' The fixed point is (D1X + dWidth, D1Y - dHeight), and the
                                    ' new origin is found from it as in image case 1.
                                    OX = .D1X + .dWidth
                                    OY = .D1Y - .dHeight

                                    WX = OX - TX
                                    WY = OY + TY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = TX
                                    iENT.dHeight = TY
                                Case 2      '左上
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    ' Only D1Y changes here, becoming the kept edge D1Y - dHeight
                                    ' plus the new height.
                                    OX = .D1X
                                    OY = .D1Y - .dHeight

                                    WX = OX
                                    WY = OY + TY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = TX
                                    iENT.dHeight = TY
                                Case 3      '右上
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    OX = .D1X
                                    OY = .D1Y

                                    WX = OX
                                    WY = OY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = TX
                                    iENT.dHeight = TY
                                Case 4      '右下
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_ELLIPSE_ID).dWidth >= ENT_DATA(G_D_ELLIPSE_ID).dHeight Then
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dHeight / ENT_DATA(G_D_ELLIPSE_ID).dWidth
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_ELLIPSE_ID).dWidth / ENT_DATA(G_D_ELLIPSE_ID).dHeight
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    ' The edge at D1X + dWidth stays put, so D1X becomes that edge
                                    ' minus the new width.
                                    OX = .D1X + .dWidth
                                    OY = .D1Y

                                    WX = OX - TX
                                    WY = OY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = TX
                                    iENT.dHeight = TY
                                ' A pure move keeps dWidth/dHeight and shifts D1X/D1Y by GX/GY.
                                Case 5      '移動
                                    OX = .D1X
                                    OY = .D1Y
                                    WX = OX
                                    WY = OY
                                    iENT.D1X = OX + GX
                                    iENT.D1Y = OY + GY
                                Case 6      '下
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)

                                    ' Cases 6-9 change one dimension and take the other from the
                                    ' source, with no Shift handling.
                                    OX = .D1X
                                    OY = .D1Y - .dHeight

                                    WX = OX
                                    WY = OY + TY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = .dWidth
                                    iENT.dHeight = TY
                                Case 7      '左
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)

                                    OX = .D1X
                                    OY = .D1Y

                                    WX = OX
                                    WY = OY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = TX
                                    iENT.dHeight = .dHeight
                                Case 8      '上
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)

                                    OX = .D1X
                                    OY = .D1Y

                                    WX = OX
                                    WY = OY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = .dWidth
                                    iENT.dHeight = TY
                                Case 9      '右
                                    TX = Math.Abs(G_SER_ELLIPSE_X - X)
                                    TY = Math.Abs(G_SER_ELLIPSE_Y - Y)

                                    OX = .D1X + .dWidth
                                    OY = .D1Y

                                    WX = OX - TX
                                    WY = OY
                                    iENT.D1X = WX
                                    iENT.D1Y = WY
                                    iENT.dWidth = TX
                                    iENT.dHeight = .dHeight
                            End Select
                            ' The ellipse source is marked deleted before the edited copy is
                            ' appended below.
                            .DEL_FLG = True
                        End With
                        Dim C1 As Integer

                        ' The array grows by one, and the new last slot receives the edited
                        ' ellipse.
                        C1 = ENT_DATA.Length         '最後
                        ReDim Preserve ENT_DATA(C1)
                        ENT_DATA(C1) = iENT
                        ENT_DATA(C1).INDEX_ID = U_INDEX             'INDEX
                        U_INDEX += 1                                '次のUNDO-INDEXへ

                        ' The undo step uses the index just given to the appended entry and the
                        ' source's INDEX_ID.
                        Call SET_UNDO(U_INDEX - 1, UN_NO.MOVE, iENT.INDEX_ID2)

                        Call SERCH_OFF()


                    ElseIf G_D_RECT_DN = True Then
                        ' Rectangle edit. It uses the same case scheme on S1X/S1Y with
                        ' Width/Height, and the G_SER_RECT start point.
                        Dim WX As Single
                        Dim WY As Single

                        '２点目（固定点）
                        Dim OX As Single
                        Dim OY As Single
                        '差分
                        Dim GX As Single
                        Dim GY As Single

                        'グリッド位置にスナップ
                        If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                            Dim S1 As PointF
                            Dim S2 As PointF

                            S1.X = X
                            S1.Y = Y

                            S2 = P_MODE_GRID(S1)        'グリッド位置
                            If Me.GET_DIST(S1, S2) < S_GRID_WH Then
                                X = S2.X
                                Y = S2.Y
                            End If
                        End If


                        ' GX/GY is the offset from the rectangle drag start to the possibly
                        ' snapped release.
                        GX = X - G_SER_RECT_X
                        GY = Y - G_SER_RECT_Y

                        Dim iENT As ENT

                        iENT = New ENT
                        iENT = ENT_DATA(G_D_RECT_ID)
                        '一旦移動元のデータを消す
                        With ENT_DATA(G_D_RECT_ID)
                            iENT.TYPE = .TYPE
                            iENT.INDEX_ID2 = .INDEX_ID
                            iENT.BASE_ID = .BASE_ID
                            .SFL = False
                            Select Case G_D_RECT
                                Case 1      '左下
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        ' With Shift held, the ratio comes from the rectangle's
                                        ' current Width and Height, and the longer side drives the
                                        ' shorter.
                                        If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    ' The fixed point is (S1X + Width, S1Y - Height). Example: S1X
                                    ' 0, S1Y 60, Width 50, Height 20 give (50,40); TX 30 and TY 10
                                    ' move the origin to (20,50).
                                    OX = .S1X + .Width
                                    OY = .S1Y - .Height

                                    WX = OX - TX
                                    WY = OY + TY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = TX
                                    iENT.Height = TY
                                Case 2      '左上
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    ' The S1X edge and the S1Y - Height edge stay fixed, and S1Y
                                    ' becomes that edge plus the new height.
                                    OX = .S1X
                                    OY = .S1Y - .Height

                                    WX = OX
                                    WY = OY + TY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = TX
                                    iENT.Height = TY
                                Case 3      '右上
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    ' The stored origin stays, and only Width and Height are
                                    ' replaced.
                                    OX = .S1X
                                    OY = .S1Y

                                    WX = OX
                                    WY = OY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = TX
                                    iENT.Height = TY
                                Case 4      '右下
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)
                                    If My.Computer.Keyboard.ShiftKeyDown Then
                                        Dim KAKAKURITU As Single
                                        If ENT_DATA(G_D_RECT_ID).Width >= ENT_DATA(G_D_RECT_ID).Height Then
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Height / ENT_DATA(G_D_RECT_ID).Width
                                            TY = TX * KAKAKURITU
                                        Else
                                            KAKAKURITU = ENT_DATA(G_D_RECT_ID).Width / ENT_DATA(G_D_RECT_ID).Height
                                            TX = TY * KAKAKURITU
                                        End If
                                    End If

                                    OX = .S1X + .Width
                                    OY = .S1Y

                                    WX = OX - TX
                                    WY = OY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = TX
                                    iENT.Height = TY
                                ' A pure move keeps Width/Height and shifts S1X/S1Y by GX/GY.
                                Case 5      '移動
                                    OX = .S1X
                                    OY = .S1Y
                                    WX = OX
                                    WY = OY
                                    iENT.S1X = OX + GX
                                    iENT.S1Y = OY + GY
                                Case 6      '下
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)

                                    ' Cases 6-9 change one dimension only and ignore Shift.
                                    OX = .S1X
                                    OY = .S1Y - .Height

                                    WX = OX
                                    WY = OY + TY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = .Width
                                    iENT.Height = TY
                                Case 7      '左
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)

                                    OX = .S1X
                                    OY = .S1Y

                                    WX = OX
                                    WY = OY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = TX
                                    iENT.Height = .Height
                                Case 8      '上
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)

                                    OX = .S1X
                                    OY = .S1Y

                                    WX = OX
                                    WY = OY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = .Width
                                    iENT.Height = TY
                                Case 9      '右
                                    TX = Math.Abs(G_SER_RECT_X - X)
                                    TY = Math.Abs(G_SER_RECT_Y - Y)

                                    OX = .S1X + .Width
                                    OY = .S1Y

                                    WX = OX - TX
                                    WY = OY
                                    iENT.S1X = WX
                                    iENT.S1Y = WY
                                    iENT.Width = TX
                                    iENT.Height = .Height
                            End Select
                            ' The rectangle source is marked deleted, keeping it in the array for
                            ' undo.
                            .DEL_FLG = True
                        End With
                        Dim C1 As Integer

                        ' The edited rectangle is appended at the new last index.
                        C1 = ENT_DATA.Length         '最後
                        ReDim Preserve ENT_DATA(C1)
                        ENT_DATA(C1) = iENT
                        ENT_DATA(C1).INDEX_ID = U_INDEX             'INDEX
                        U_INDEX += 1                                '次のUNDO-INDEXへ

                        ' The undo step links the appended rectangle to the source's INDEX_ID.
                        Call SET_UNDO(U_INDEX - 1, UN_NO.MOVE, iENT.INDEX_ID2)

                        Call SERCH_OFF()

                    ElseIf G_D_YAZI_DN = True Then
                        ' Arrow edit. Here OX/OY is the move offset, not a fixed corner.
                        Dim OX As Single
                        Dim OY As Single

                        'グリッド位置にスナップ
                        If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                            Dim S1 As PointF
                            Dim S2 As PointF

                            S1.X = X
                            S1.Y = Y

                            S2 = P_MODE_GRID(S1)        'グリッド位置
                            If Me.GET_DIST(S1, S2) < S_GRID_WH Then
                                X = S2.X
                                Y = S2.Y
                            End If
                        End If


                        ' The offset runs from the G_SER_YAZI start to the possibly snapped
                        ' release.
                        OX = X - G_SER_YAZI_X
                        OY = Y - G_SER_YAZI_Y

                        Dim iENT As ENT

                        iENT = New ENT
                        iENT = ENT_DATA(G_D_YAZI_ID)
                        '一旦移動元のデータを消す
                        With ENT_DATA(G_D_YAZI_ID)
                            iENT.TYPE = .TYPE
                            iENT.INDEX_ID2 = .INDEX_ID
                            iENT.BASE_ID = .BASE_ID
                            .SFL = False
                            Select Case G_D_YAZI
                                ' Case 1 puts the start point exactly on the release point,
                                ' snapped when within range, and keeps the end point.
                                Case 1  '矢印の始点
                                    iENT.ya1X = X
                                    iENT.ya1Y = Y
                                    iENT.ya2X = .ya2X
                                    iENT.ya2Y = .ya2Y
                                ' Case 2 places the end point on the release point and keeps the
                                ' start point.
                                Case 2  '矢印の終点
                                    iENT.ya1X = .ya1X
                                    iENT.ya1Y = .ya1Y
                                    iENT.ya2X = X
                                    iENT.ya2Y = Y
                                ' Case 3 shifts both ends by the offset, so the arrow keeps its
                                ' length and angle. Example: ends (0,0)-(40,30) with an offset of
                                ' (5,-5) become (5,-5)-(45,25).
                                Case 3
                                    iENT.ya1X = .ya1X + OX
                                    iENT.ya1Y = .ya1Y + OY
                                    iENT.ya2X = .ya2X + OX
                                    iENT.ya2Y = .ya2Y + OY
                            End Select
                            ' The arrow source is marked deleted, and the edited arrow is appended
                            ' below.
                            .DEL_FLG = True
                        End With
                        Dim C1 As Integer

                        C1 = ENT_DATA.Length         '最後
                        ReDim Preserve ENT_DATA(C1)
                        ' The appended arrow gets the current U_INDEX, and the counter advances.
                        ENT_DATA(C1) = iENT
                        ENT_DATA(C1).INDEX_ID = U_INDEX             'INDEX
                        U_INDEX += 1                                '次のUNDO-INDEXへ

                        Call SET_UNDO(U_INDEX - 1, UN_NO.MOVE, iENT.INDEX_ID2)

                        Call SERCH_OFF()


                    ElseIf G_D_TEXT_DN = True Then
                        ' Text move. Only case 1 changes the geometry; for any other G_D_TEXT
                        ' value, the appended entry keeps the source position.
                        Dim OX As Single
                        Dim OY As Single

                        'グリッド位置にスナップ
                        If S_GRID_SHOW = True And S_GRID_SNAP = True Then

                            Dim S1 As PointF
                            Dim S2 As PointF

                            S1.X = X
                            S1.Y = Y

                            S2 = P_MODE_GRID(S1)        'グリッド位置
                            If Me.GET_DIST(S1, S2) < S_GRID_WH Then
                                X = S2.X
                                Y = S2.Y
                            End If
                        End If


                        ' Offset example: start (20,20) and release (26,18) move TPX by 6 and TPY
                        ' by -2.
                        OX = X - G_SER_TEXT_X
                        OY = Y - G_SER_TEXT_Y

                        Dim iENT As ENT

                        iENT = New ENT
                        iENT = ENT_DATA(G_D_TEXT_ID)
                        '一旦移動元のデータを消す
                        With ENT_DATA(G_D_TEXT_ID)
                            iENT.TYPE = .TYPE
                            iENT.INDEX_ID2 = .INDEX_ID
                            iENT.BASE_ID = .BASE_ID
                            .SFL = False
                            Select Case G_D_TEXT
                                Case 1  '文字の移動を修正
                                    iENT.TPX = .TPX + OX
                                    iENT.TPY = .TPY + OY
                            End Select
                            ' The text source is marked deleted before the moved text is appended.
                            .DEL_FLG = True
                        End With
                        Dim C1 As Integer

                        C1 = ENT_DATA.Length         '最後
                        ReDim Preserve ENT_DATA(C1)
                        ENT_DATA(C1) = iENT
                        ENT_DATA(C1).INDEX_ID = U_INDEX             'INDEX
                        U_INDEX += 1                                '次のUNDO-INDEXへ

                        ' The undo record uses the appended index and the original text's
                        ' INDEX_ID.
                        Call SET_UNDO(U_INDEX - 1, UN_NO.MOVE, iENT.INDEX_ID2)

                        Call SERCH_OFF()


                    ElseIf G_D_FLINE_DN = True Then
                        ' Free-line move. OX/OY is the offset applied to every stored point.
                        Dim OX As Single
                        Dim OY As Single

                        'グリッド位置にスナップ
                        If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                            Dim S1 As PointF
                            Dim S2 As PointF

                            S1.X = X
                            S1.Y = Y

                            S2 = P_MODE_GRID(S1)        'グリッド位置
                            If Me.GET_DIST(S1, S2) < S_GRID_WH Then
                                X = S2.X
                                Y = S2.Y
                            End If
                        End If


                        ' The offset runs from the G_SER_FLINE start to the possibly snapped
                        ' release.
                        OX = X - G_SER_FLINE_X
                        OY = Y - G_SER_FLINE_Y

                        Dim iENT As ENT

                        iENT = New ENT
                        iENT = ENT_DATA(G_D_FLINE_ID)
                        '一旦移動元のデータを消す
                        With ENT_DATA(G_D_FLINE_ID)
                            iENT.TYPE = .TYPE
                            iENT.INDEX_ID2 = .INDEX_ID
                            iENT.BASE_ID = .BASE_ID
                            .SFL = False
                            Select Case G_D_FLINE
                                Case 1  '自由曲線の移動を修正
                                    ' ReDim without Preserve allocates an array with the source's
                                    ' upper bound before each shifted point is written.
                                    ReDim iENT.F_POINT(UBound(.F_POINT))
                                    ' Every point gets the same offset, so the stroke keeps its
                                    ' shape. Example: points (0,0),(10,5) with an offset of (3,3)
                                    ' become (3,3),(13,8).
                                    For i As Integer = 0 To UBound(.F_POINT)
                                        iENT.F_POINT(i).X = .F_POINT(i).X + OX
                                        iENT.F_POINT(i).Y = .F_POINT(i).Y + OY
                                    Next i
                            End Select
                            ' The free-line source is marked deleted and kept in the array.
                            .DEL_FLG = True
                        End With
                        Dim C1 As Integer

                        C1 = ENT_DATA.Length         '最後
                        ReDim Preserve ENT_DATA(C1)
                        ENT_DATA(C1) = iENT
                        ENT_DATA(C1).INDEX_ID = U_INDEX             'INDEX
                        U_INDEX += 1                                '次のUNDO-INDEXへ

                        Call SET_UNDO(U_INDEX - 1, UN_NO.MOVE, iENT.INDEX_ID2)

                        Call SERCH_OFF()


                    ElseIf G_D_LINE_DN = True Then
                        ' Straight-line edit. Like the arrow, it uses OX/OY as the move offset.
                        Dim OX As Single
                        Dim OY As Single

                        'グリッド位置にスナップ
                        If S_GRID_SHOW = True And S_GRID_SNAP = True Then
                            Dim S1 As PointF
                            Dim S2 As PointF

                            S1.X = X
                            S1.Y = Y

                            S2 = P_MODE_GRID(S1)        'グリッド位置
                            If Me.GET_DIST(S1, S2) < S_GRID_WH Then
                                X = S2.X
                                Y = S2.Y
                            End If
                        End If


                        ' The offset runs from the G_SER_LINE start to the possibly snapped
                        ' release.
                        OX = X - G_SER_LINE_X
                        OY = Y - G_SER_LINE_Y

                        Dim iENT As ENT

                        iENT = New ENT
                        iENT = ENT_DATA(G_D_LINE_ID)
                        '一旦移動元のデータを消す
                        With ENT_DATA(G_D_LINE_ID)
                            iENT.TYPE = .TYPE
                            iENT.INDEX_ID2 = .INDEX_ID
                            iENT.BASE_ID = .BASE_ID
                            .SFL = False
                            Select Case G_D_LINE
                                ' Case 1 places end P1 on the release point and keeps P2.
                                Case 1  '線の端１の移動を更新
                                    iENT.P1X = X
                                    iENT.P1Y = Y
                                    iENT.P2X = .P2X
                                    iENT.P2Y = .P2Y
                                ' Case 2 places end P2 on the release point and keeps P1.
                                Case 2  '線の端２の移動を更新
                                    iENT.P1X = .P1X
                                    iENT.P1Y = .P1Y
                                    iENT.P2X = X
                                    iENT.P2Y = Y
                                ' Case 3 shifts both ends by the offset, keeping the line's length
                                ' and direction.
                                Case 3  '線の移動を更新
                                    iENT.P1X = .P1X + OX
                                    iENT.P1Y = .P1Y + OY
                                    iENT.P2X = .P2X + OX
                                    iENT.P2Y = .P2Y + OY
                            End Select
                            ' The line source is marked deleted, and the edited line is appended
                            ' below.
                            .DEL_FLG = True
                        End With
                        Dim C1 As Integer

                        C1 = ENT_DATA.Length         '最後
                        ReDim Preserve ENT_DATA(C1)
                        ENT_DATA(C1) = iENT
                        ENT_DATA(C1).INDEX_ID = U_INDEX             'INDEX
                        U_INDEX += 1                                '次のUNDO-INDEXへ

                        ' The undo step ties the appended line to the source's INDEX_ID.
                        Call SET_UNDO(U_INDEX - 1, UN_NO.MOVE, iENT.INDEX_ID2)

                        Call SERCH_OFF()


                    ElseIf G_SERCH_DN = True Then
                        ' Box-search drag. A release within 2 units of the press point is treated
                        ' as a click on one object; anything farther is an area selection.
                        If GET_DIST(G_SERCH_X, G_SERCH_Y, X, Y) <= 2 Then    '選択サイズを縮小にしたため
                            Dim gr As Graphics

                            ' The Graphics from CreateGraphics is passed to SERCH_ENT and disposed
                            ' once the hit has been handled, on both outcomes.
                            gr = Pic.CreateGraphics()
                            RC = SERCH_ENT(gr, X, Y)                        'クリック位置から一番近いオブジェクトを取得

                            If RC > -1 Then
                                ' The click toggles SFL, so clicking an already selected object
                                ' deselects it.
                                If ENT_DATA(RC).SFL Then
                                    ENT_DATA(RC).SFL = False
                                Else
                                    ENT_DATA(RC).SFL = True
                                End If

                                Call DrBmp()                        '再表示
                                Me.Pic.Refresh()
                            Else
                                ' When nothing is hit, COM_ID is NON while SERCH_OFF runs and is
                                ' set back to SECH afterwards, so selection mode stays active.
                                COM_ID = COM_NO.NON

                                Call SERCH_OFF()
                                COM_ID = COM_NO.SECH
                            End If
                            gr.Dispose()
                            ' AF_COM_ID is set to SECH, which makes a free-line or text command
                            ' started next return to selection mode on release.
                            AF_COM_ID = COM_NO.SECH                 '選択中の状態
                        Else
                            ' Area selection runs from the press point to the release point over
                            ' every entry. Any exception ends the loop silently: the toggles
                            ' already made stay, and the redraw below still runs.
                            Try
                                For i As Integer = 0 To ENT_DATA.Length - 1
                                    ' Deleted entries, including sources replaced by earlier
                                    ' edits, are skipped.
                                    If ENT_DATA(i).DEL_FLG = False Then
                                        ' Locked entries are skipped and keep their selection
                                        ' state.
                                        If ENT_DATA(i).E_Lock = True Then
                                            Continue For
                                        End If
                                        If CHECK_ENT(G_SERCH_X, G_SERCH_Y, X, Y, ENT_DATA(i)) = True Then
                                            ' This toggles rather than sets, so an object already
                                            ' selected and inside the box becomes unselected.
                                            If ENT_DATA(i).SFL Then
                                                ENT_DATA(i).SFL = False
                                            Else
                                                ENT_DATA(i).SFL = True
                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception

                            End Try

                            Call DrBmp()                        '再表示
                            Me.Pic.Refresh()
                        End If
                    Else
                        ' No drag flag is set, so this is a plain click selection, handled like
                        ' the short-drag path above.
                        Dim gr As Graphics

                        gr = Pic.CreateGraphics()
                        RC = SERCH_ENT(gr, X, Y)                        'クリック位置から一番近いオブジェクトを取得

                        ' A hit toggles the object's selection, and the drawing is repainted.
                        If RC > -1 Then
                            If ENT_DATA(RC).SFL Then
                                ENT_DATA(RC).SFL = False
                            Else
                                ENT_DATA(RC).SFL = True
                            End If

                            Call DrBmp()                        '再表示
                            Me.Pic.Refresh()
                        Else
                            ' COM_ID is NON while SERCH_OFF runs, and SECH is restored afterwards,
                            ' as in the short-drag path.
                            COM_ID = COM_NO.NON

                            '選択オブジェクトがない時
                            Call SERCH_OFF()
                            COM_ID = COM_NO.SECH
                        End If
                        gr.Dispose()
                        ' Selection mode is recorded as the state to return to after a free-line
                        ' or text command.
                        AF_COM_ID = COM_NO.SECH
                    End If
                    ' This reset runs for every selection-mode release, whichever branch ran. All
                    ' drag flags are cleared and start points zeroed, so the next gesture must set
                    ' them again; handle numbers and *_ID indexes are left as they are.
                    G_D_TEXT_DN = False                     '文字の移動中フラグを外す
                    G_SER_TEXT_X = 0                       '移動用空間（元の位置とり）
                    G_SER_TEXT_Y = 0
                    G_D_FLINE_DN = False                     '自由曲線の移動中フラグを外す
                    G_SER_FLINE_X = 0                       '移動用空間（元の位置とり）
                    G_SER_FLINE_Y = 0
                    G_D_IMAGE_DN = False                     '画像の移動中フラグを外す
                    G_SER_IMAGE_X = 0                       '移動用空間（元の位置とり）
                    G_SER_IMAGE_Y = 0
                    G_D_ELLIPSE_DN = False                     '楕円の移動中フラグを外す
                    G_SER_ELLIPSE_X = 0                       '移動用空間（元の位置とり）
                    G_SER_ELLIPSE_Y = 0
                    G_D_RECT_DN = False                     '四角形の移動中フラグを外す
                    G_SER_RECT_X = 0                       '移動用空間（元の位置とり）
                    G_SER_RECT_Y = 0
                    G_SERCH_DN = False
                    G_SERCH_X = 0
                    G_SERCH_Y = 0
                    G_D_YAZI_DN = False                     '矢印の移動中フラグを外す
                    G_SER_YAZI_X = 0                       '移動用空間（元の位置とり）
                    G_SER_YAZI_Y = 0
                    G_D_LINE_DN = False                     '線の移動中フラグを外す
                    G_SER_LINE_X = 0                       '移動用空間（元の位置とり）
                    G_SER_LINE_Y = 0
                    G_SERCH_DN = False

                Case COM_NO.MOVE2
                    ' A MOVE2 release only clears G_MOVE_DN; nothing is committed to ENT_DATA in
                    ' this mode.
                    G_MOVE_DN = False
            End Select
        End If

    End Sub


#End Region

End Class
