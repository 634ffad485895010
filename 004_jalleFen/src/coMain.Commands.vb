' Holds the editor's property-grid settings (arrow-head size, grid, line type) and the command
' entry points that switch drawing modes. Most commands save the current COM_ID in AF_COM_ID,
' clear the selection with COM_SERCH_OFF, set a new COM_ID and start Timer1. Image placement
' instead runs its own point-picking loop before returning to the earlier mode. The put* functions
' append one record to ENT_DATA, taking BASE_ID from G_BASE_ID and INDEX_ID from U_INDEX, draw it
' onto vBitmap and refresh Pic. The non-lock variants also set SORT_ID and record undo; the lock
' variants set E_Lock True and do neither.
Imports System.ComponentModel

Partial Public Class coMain

#Region "プロパティー"

    ''' <summary>
    ''' Stored without validation; putYAZI and putLockYAZI replace a zero or negative width with 8
    ''' when they draw.
    ''' </summary>
    <Category("基本設定"),
    Description("矢印の先端幅を取得・設定します。")>
    Property SH_YAZI As Single
        Get
            Return YAZI_S_H
        End Get
        Set(ByVal value As Single)
            YAZI_S_H = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without validation; the arrow put functions replace a zero or negative length with 8.
    ''' </summary>
    <Category("基本設定"),
    Description("矢印の先端長さを取得・設定します。")>
    Property SL_YAZI As Single
        Get
            Return YAZI_S_L
        End Get
        Set(ByVal value As Single)
            YAZI_S_L = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; unlike GRID_SHOW, changing it does not redraw.
    ''' </summary>
    <Category("グリッド"),
    Description("グリッドへカーソルをスナップします。")>
    Property GRID_SNAP As Boolean
        Get
            Return S_GRID_SNAP
        End Get
        Set(ByVal value As Boolean)
            S_GRID_SNAP = value
        End Set
    End Property


    <Category("グリッド"),
    Description("グリッドの表示/非表示")>
    Property GRID_SHOW As Boolean
        Get
            Return S_GRID_SHOW
        End Get
        Set(ByVal value As Boolean)
            S_GRID_SHOW = value
            ' Turning the grid on or off redraws at once.
            DrBmp()
            Pic.Refresh()
        End Set
    End Property

    <Category("グリッド"),
    Description("グリッドの大きさを取得設定します。")>
    Property GRID_WH As Single
        Get
            Return S_GRID_WH
        End Get
        Set(ByVal value As Single)
            ' A zero or negative size is clamped to 1, and Exit Property skips storing the raw
            ' value: setting 0 or -5 leaves S_GRID_WH = 1.
            If value <= 0 Then
                S_GRID_WH = 1
                Exit Property
            End If
            S_GRID_WH = value
        End Set
    End Property

    <Category("基本設定"),
   Description("線種番号を設定・取得します。")>
    Property P_L_TYPE As Integer
        Get
            Return S_L_TYPE
        End Get
        Set(ByVal value As Integer)
            ' The raw number is kept even outside 0–7. Only the label falls back, so setting 9
            ' stores 9 but shows "線種:実線".
            S_L_TYPE = value
            Dim D1 As String = ""
            Select Case S_L_TYPE
                Case 0
                    D1 = "実線"
                Case 1
                    D1 = "短破線"
                Case 2
                    D1 = "点線"
                Case 3
                    D1 = "短1点鎖線"
                Case 4
                    D1 = "短2点鎖線"
                Case 5
                    D1 = "長破線"
                Case 6
                    D1 = "長1点鎖線"
                Case 7
                    D1 = "長2点鎖線"
                Case Else
                    D1 = "実線"
            End Select
            ' The status label is rewritten on every set, so S_LABEL_LTYPE must exist before this
            ' property is assigned.
            S_LABEL_LTYPE.Text = "線種:" & D1
        End Set
    End Property

#End Region

#Region "コマンド発行"

    ''' <summary>
    ''' Same four steps as the rectangle, ellipse, arrow and snap commands: remember the old mode,
    ''' clear the selection, set the new mode, start Timer1.
    ''' </summary>
    Public Sub COMMAND_LINE()
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.LINE
        Timer1.Start()
    End Sub


    Public Sub COMMAND_RECTANG()
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.RECTANG
        Timer1.Start()
    End Sub


    Public Sub COMMAND_ELLIPSE()
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.ELLIPSE
        Timer1.Start()
    End Sub


    Public Sub COMMAND_YAZI()
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.YAZI
        Timer1.Start()
    End Sub

    Public Sub COMMAND_F_LINE()
        ' If the previous mode is already SECH, it is kept so the return to selection mode is not
        ' overwritten. Unlike the other drawing commands, Timer1 is not started; the cursor and
        ' status text are set here instead.
        If AF_COM_ID <> COM_NO.SECH Then
            AF_COM_ID = COM_ID
        End If

        COM_SERCH_OFF()
        COM_ID = COM_NO.FREE_LINE
        TBP8.Checked = True

        ' The freehand cursor is built once from an embedded resource and reused.
        If PEN_CUR Is Nothing Then PEN_CUR = New Cursor(New IO.MemoryStream(My.Resources.enpitu2))
        Pic.Cursor = PEN_CUR

        S_LABEL2.Text = COM_MS20

    End Sub


    ''' <summary>
    ''' 文字を書き込み
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub COMMAND_TEXT()
        Dim DF As New fmTEXT_IN()

        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        DF.ShowDialog()
        ' COM_ID is tested only after the dialog closes; this method never sets TEXT itself. Any
        ' other value sends the editor to selection mode SECH.
        If COM_ID = COM_NO.TEXT Then
            TBP9.Checked = True

            ' The stored size is in mm, so it is converted to pixels for the font. The measured
            ' pixel size is then converted back with dotTomm, so MEM_RECT holds the text box in
            ' mm.
            Dim T_FONT As New Font(MEM_FONT, mmTodot(MEM_SIZE), GraphicsUnit.Pixel)

            Dim G1 As Graphics = Pic.CreateGraphics()

            Dim W_D As SizeF = TextRenderer.MeasureText(G1, MEM_TEXT, T_FONT)

            MEM_RECT.Width = dotTomm(W_D.Width)
            MEM_RECT.Height = dotTomm(W_D.Height)

            Pic.Cursor = Cursors.Default
            G1.Dispose()
            T_FONT.Dispose()
        Else
            COM_ID = COM_NO.SECH
        End If

    End Sub


    ''' <summary>
    ''' Loads a bitmap chosen in OFD1 into BufBmp, records its orientation and aspect ratio, then
    ''' asks for a first point and a corner. It places the image with putIMG. Every exit restores
    ''' the mode: SECH if the previous mode was SECH (with AF_COM_ID set to IMG_IN), otherwise NON.
    ''' </summary>
    Public Sub COMMAND_IMAGE()

        AF_COM_ID = COM_ID
        COM_SERCH_OFF()

        If OFD1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Any earlier buffer is released before the new file is loaded into BufBmp.
            If BufBmp IsNot Nothing Then BufBmp.Dispose()
            BufBmp = New Bitmap(OFD1.FileName)

            ' IMG_HIRITU is always the short side over the long side, so it is at most 1. For
            ' example, 800×600 gives MUKI 0 and HIRITU 0.75, and 600×800 gives MUKI 1 and HIRITU
            ' 0.75.
            If BufBmp.Width >= BufBmp.Height Then
                IMG_MUKI = 0       '//　横長
                IMG_HIRITU = BufBmp.Height / BufBmp.Width
            Else
                IMG_MUKI = 1      '// 縦長
                IMG_HIRITU = BufBmp.Width / BufBmp.Height
            End If

            COM_ID = COM_NO.IMG_IN     ''' コマンドの設定
            Dim SRS As Integer


            Dim PX1 As Single = 0
            Dim PY1 As Single = 0

            Dim PX2 As Single = 0
            Dim PY2 As Single = 0
            '==========================================================================================================
            Do While True
                S_LABEL2.Text = COM_MS18
                SRS = OpGetPoint_IMG(PX1, PY1)
                If SRS = 0 Then
                    ' This restore pattern repeats at every exit: back to SECH with AF_COM_ID
                    ' marked IMG_IN if selection mode came before, else NON.
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.NON
                        Exit Sub
                    End If
                ElseIf SRS = 99 Then
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.NON
                        Exit Sub
                    End If
                ElseIf SRS = 2 Then
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.NON
                        Exit Sub
                    End If
                End If

                S_LABEL2.Text = COM_MS19
                SRS = OpGetCorner_IMG(PX1, PY1, PX2, PY2)
                ' A 0 from the corner step does nothing here, so the loop runs again and asks for
                ' a new first point.
                If SRS = 0 Then
                ElseIf SRS = 99 Then
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.NON
                        Exit Sub
                    End If
                ElseIf SRS = 2 Then
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.NON
                        Exit Sub
                    End If
                Else
                    ' Cancels only when both the X and the Y span are below NERZERO. A thin but
                    ' long drag, such as 0 high and 50 wide, still goes on to placement.
                    If NERZERO > Math.Abs(PX1 - PX2) And NERZERO > Math.Abs(PY1 - PY2) Then
                        If AF_COM_ID = COM_NO.SECH Then
                            COM_ID = COM_NO.SECH
                            AF_COM_ID = COM_NO.IMG_IN
                            Exit Sub
                        Else
                            COM_ID = COM_NO.NON
                            Exit Sub
                        End If
                    End If

                    Exit Do
                End If


            Loop


            ' クリックされたとき(ドラッグした時）

            Dim S_MX As Single
            Dim S_MY As Single
            Dim E_MX As Single
            Dim E_MY As Single

            ' After these four cases, S_MX/S_MY hold the larger X and Y and E_MX/E_MY the smaller,
            ' whatever the drag direction. Corners that share an X or a Y match the first, second or
            ' third case.
            If PX1 >= PX2 And PY1 >= PY2 Then
                S_MX = PX1
                S_MY = PY1
                E_MX = PX2
                E_MY = PY2
            End If

            If PX1 < PX2 And PY1 >= PY2 Then
                S_MX = PX2
                S_MY = PY1
                E_MX = PX1
                E_MY = PY2
            End If

            If PX1 >= PX2 And PY1 < PY2 Then
                S_MX = PX1
                S_MY = PY2
                E_MX = PX2
                E_MY = PY1
            End If

            If PX1 < PX2 And PY1 < PY2 Then
                S_MX = PX2
                S_MY = PY2
                E_MX = PX1
                E_MY = PY1
            End If

            Dim W_S As Single
            Dim H_S As Single

            ' Only one drag span sets the size; the other comes from the image's aspect. In a wide
            ' image the Y span is ignored: a drag 100 wide with ratio 0.75 gives 100×75. In a tall
            ' image the height comes from the Y span and the width is height × ratio.
            If IMG_MUKI = 0 Then
                '=== 横長
                W_S = Math.Abs(S_MX - E_MX)
                H_S = W_S * IMG_HIRITU


            Else
                H_S = Math.Abs(S_MY - E_MY)
                W_S = H_S * IMG_HIRITU

            End If


            ' The anchor is the corner with the smallest X and the largest Y from the ordering
            ' above.
            putIMG(E_MX, S_MY, W_S, H_S)

            If AF_COM_ID = COM_NO.SECH Then
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.IMG_IN
                Exit Sub
            Else
                COM_ID = COM_NO.NON
                Exit Sub
            End If

        Else
            If AF_COM_ID = COM_NO.SECH Then
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.IMG_IN
                Exit Sub
            Else
                COM_ID = COM_NO.NON
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the CAPS mode with the same remember, clear, set and start-timer sequence as the
    ''' drawing commands.
    ''' </summary>
    Public Sub COMMAND_SUNAP()
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.CAPS
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' 印刷
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub COMMAND_PRINT()
        ' The paper name for PAPER_NO is matched as a substring against the printer's paper names,
        ' and the first match wins. With no match, both settings objects keep their default paper.
        Dim TPP As String = GET_PAPER_NAME(PAPER_NO)
        Dim PRT1 As New Printing.PrinterSettings()
        Dim FPV As New fmPreview2()

        Dim PRN1 As Printing.PrinterSettings = FPV.PRD1.PrinterSettings
        For Each VKp As Printing.PaperSize In PRN1.PaperSizes
            If InStr(VKp.PaperName, TPP) > 0 Then

                PRN1.DefaultPageSettings.PaperSize = VKp
                PRT1.DefaultPageSettings.PaperSize = VKp
                Exit For

            End If
        Next


        ' TY_F = 1 means portrait and anything else landscape, matching COMMAND_PAPER_SIZE, which
        ' sets 1 when RD1 is checked.
        If TY_F = 1 Then
            PRN1.DefaultPageSettings.Landscape = False
            PRT1.DefaultPageSettings.Landscape = False
        Else
            PRN1.DefaultPageSettings.Landscape = True
            PRT1.DefaultPageSettings.Landscape = True

        End If


        ' The preview is given the entity array and the canvas size. PRT1 then replaces the
        ' dialog's own PrinterSettings, which was configured in parallel with the same paper and
        ' orientation.
        FPV.ENT_DATA = ENT_DATA


        FPV.PRD1.PrinterSettings = PRT1
        FPV.CW = CW
        FPV.CH = CH

        ' The preview window is laid exactly over this control's bounds.
        FPV.Top = Me.Top
        FPV.Left = Me.Left
        FPV.Width = Me.Width
        FPV.Height = Me.Height

        FPV.ShowDialog()
        FPV.Dispose()
    End Sub

    Public Sub COMMAND_PAPER_SIZE()


        Dim FA1 As New fmPrint()

        FA1.HOUKOU = TY_F
        FA1.SIZE_INDEX = PAPER_NO
        FA1.ShowDialog()

        ' Nothing changes unless the dialog reports acceptance through CK_BOO.
        If FA1.CK_BOO Then

            PAPER_NO = FA1.CB1.SelectedIndex      '// サイズインデックス

            If FA1.RD1.Checked Then
                TY_F = 1
            Else
                TY_F = 0
            End If

            Dim w_sx As Single
            Dim w_sy As Single

            ' PAPER_NO and TY_F are already updated when this check runs. On failure the message
            ' is shown and CW and CH keep their old values.
            If GET_PAPER_SIZEXY(PAPER_NO, TY_F, w_sx, w_sy) = False Then
                MsgBox("設定が不正です。", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' The new canvas size takes effect through ZOOM_ALL and SET_LABEL.
            CW = w_sx
            CH = w_sy
            ZOOM_ALL()
            SET_LABEL()
        End If

    End Sub

    Public Sub COMMAND_SETUP()
        Dim FSET As New fmEDIT_SET()

        ' The dialog gets copies of the three arrow settings. They are written back through the
        ' properties only when B_FLG reports acceptance.
        FSET.H_YAZI = Me.H_YAZI
        FSET.SH_YAZI = Me.SH_YAZI
        FSET.SL_YAZI = Me.SL_YAZI

        FSET.ShowDialog()


        If FSET.B_FLG Then
            H_YAZI = FSET.H_YAZI
            SH_YAZI = FSET.SH_YAZI
            SL_YAZI = FSET.SL_YAZI
        End If

        'コマンドは何も設定されない

    End Sub

    Public Sub COMMAND_ZOOM_ALL()

        ZOOM_ALL()

    End Sub

    Public Sub COMMAND_ZOOM_UP()
        ZOOM_UP()
    End Sub
    Public Sub COMMAND_ZOOM_DN()
        ZOOM_DN()
    End Sub

    Public Sub COMMAND_ZOOM_P()

        ' Unlike the other mode commands, the selection is not cleared, so the zoom mode starts
        ' with it intact.
        AF_COM_ID = COM_ID
        COM_ID = COM_NO.ZOOM_Z
        Timer1.Start()

    End Sub

    Public Sub COMMAND_DEL()
        ENT_DEL()
    End Sub


    Public Sub COMMAND_UN_SELECT()
        SERCH_OFF()
    End Sub

    Public Sub CLR_MEM()
        DB_CL()
    End Sub

    ''' <summary>
    ''' Appends a copy of BufBmp as a new image entity and flags the entity at array index BASE_ID
    ''' as deleted. It records undo of kind IMG_UP_DN with that BASE_ID, so the replacement can be
    ''' reverted as one step.
    ''' </summary>
    Private Function putIMG2(BASE_ID As Integer, PX As Single, PY As Single, W As Single, H As Single) As Integer

        ' Growth pattern shared by all put functions: Num is the old length, which is the new last
        ' index. With 3 entries, ReDim Preserve ENT_DATA(3) gives 4 elements and the new entity
        ' goes at 3.
        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If

        With ENT_DATA(Num)

            ' One above the current maximum, so the new entity sorts after all existing ones.
            .SORT_ID = GET_MAX_SORT_ID() + 1

            ' Returns the new BASE_ID. G_BASE_ID and U_INDEX each advance by one per entity. A
            ' draw failure changes the return to -99, but the entity stays stored.
            putIMG2 = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False

            .LW = 0
            .TYPE = ENT_TYPE.IMG ''' イメージ

            .iX = PX
            .iY = PY
            .iW = W
            .iH = H

            ' The entity keeps its own copy of the bitmap, because BufBmp is disposed and set to
            ' Nothing after drawing. A fresh load is needed before the next placement.
            .iBmp = New Bitmap(BufBmp, BufBmp.Width, BufBmp.Height)


            .E_Lock = False
        End With

        ENT_DATA(BASE_ID).DEL_FLG = True

        ' U_INDEX - 1 is the INDEX_ID just given to the new entity, tying the undo record to it.
        SET_UNDO(U_INDEX - 1, UN_NO.IMG_UP_DN, BASE_ID)
        Dim G As Graphics = Graphics.FromImage(vBitmap)

        If DRAW_IMG(G, PX, PY, BufBmp, W, H, 0, Color.Black) = False Then
            putIMG2 = -99
        End If

        G.Dispose()
        BufBmp.Dispose()
        BufBmp = Nothing
        Pic.Refresh()
    End Function

    ''' <summary>
    ''' Same as putIMG2 but deletes nothing, and records undo of kind IMG with 0 as its third
    ''' argument.
    ''' </summary>
    Private Function putIMG(PX As Single, PY As Single, W As Single, H As Single) As Integer

        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If

        With ENT_DATA(Num)

            .SORT_ID = GET_MAX_SORT_ID() + 1

            putIMG = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False

            .LW = 0
            .TYPE = ENT_TYPE.IMG ''' イメージ

            .iX = PX
            .iY = PY
            .iW = W
            .iH = H

            .iBmp = New Bitmap(BufBmp, BufBmp.Width, BufBmp.Height)


            .E_Lock = False
        End With

        SET_UNDO(U_INDEX - 1, UN_NO.IMG, 0)
        Dim G As Graphics = Graphics.FromImage(vBitmap)

        If DRAW_IMG(G, PX, PY, BufBmp, W, H, 0, Color.Black) = False Then
            putIMG = -99
        End If

        G.Dispose()
        BufBmp.Dispose()
        BufBmp = Nothing
        Pic.Refresh()
    End Function


    ''' <summary>
    ''' Places a caller-supplied bitmap the same way putIMG does. It disposes pBMP after drawing, so
    ''' the caller must not use that bitmap again. Setting the ByVal parameter to Nothing affects
    ''' only the local reference.
    ''' </summary>
    Public Function putIMAGE(ByVal pBMP As Bitmap, ByVal PX As Single, ByVal PY As Single, ByVal W As Single, ByVal H As Single) As Integer
        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If

        With ENT_DATA(Num)

            .SORT_ID = GET_MAX_SORT_ID() + 1

            putIMAGE = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False

            .LW = 0
            .TYPE = ENT_TYPE.IMG ''' イメージ

            .iX = PX
            .iY = PY
            .iW = W
            .iH = H

            .iBmp = New Bitmap(pBMP, pBMP.Width, pBMP.Height)


            .E_Lock = False
        End With

        SET_UNDO(U_INDEX - 1, UN_NO.IMG, 0)
        Dim G As Graphics = Graphics.FromImage(vBitmap)

        If DRAW_IMG(G, PX, PY, pBMP, W, H, 0, Color.Black) = False Then
            putIMAGE = -99
        End If

        G.Dispose()

        pBMP.Dispose()
        pBMP = Nothing

        Pic.Refresh()

    End Function

    ''' <summary>
    ''' Locked image placement: E_Lock is True, and neither SORT_ID nor undo is set. It still
    ''' disposes the caller's bitmap.
    ''' </summary>
    Public Function putLockIMAGE(ByVal pBMP As Bitmap, ByVal PX As Single, ByVal PY As Single, ByVal W As Single, ByVal H As Single) As Integer
        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If
        With ENT_DATA(Num)
            putLockIMAGE = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False
            .LW = 0
            .TYPE = ENT_TYPE.IMG ''' イメージ
            .iX = PX
            .iY = PY
            .iW = W
            .iH = H
            .iBmp = New Bitmap(pBMP, pBMP.Width, pBMP.Height)
            .E_Lock = True
        End With
        Dim G As Graphics = Graphics.FromImage(vBitmap)
        If DRAW_IMG(G, PX, PY, pBMP, W, H, 0, Color.Black) = False Then
            putLockIMAGE = -99
        End If
        G.Dispose()
        pBMP.Dispose()
        pBMP = Nothing
        Pic.Refresh()
    End Function

    ''' <summary>
    ''' Appends a freehand polyline entity (type POLY) with its colour parts, width and line type.
    ''' It records FREELINE undo and draws it on vBitmap.
    ''' </summary>
    Public Function putFREE_LINE(PP() As PointF, CL1 As Integer, CL2 As Integer, CL3 As Integer, LW As Single, L_TYPE As Integer) As Integer

        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If

        With ENT_DATA(Num)
            .SORT_ID = GET_MAX_SORT_ID() + 1

            putFREE_LINE = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.POLY
            .CLR1 = CL1
            .CLR2 = CL2
            .CLR3 = CL3
            .LW = LW
            ' The array reference itself is stored, not a copy, so later changes to the caller's
            ' array also change this entity's points.
            .F_POINT = PP
            .LTYPE = L_TYPE
            .E_Lock = False
        End With

        SET_UNDO(U_INDEX - 1, UN_NO.FREELINE, 0)
        Dim G As Graphics = Graphics.FromImage(vBitmap)
        If DRAW_FREE_LINE(G, PP, CL1, CL2, CL3, LW, L_TYPE) = False Then
            putFREE_LINE = -99
        End If
        G.Dispose()

        Pic.Refresh()
    End Function
    ''' <summary>
    ''' Locked polyline: E_Lock is True, and neither SORT_ID nor undo is set; otherwise it matches
    ''' putFREE_LINE.
    ''' </summary>
    Public Function putLockFREE_LINE(PP() As PointF, CL1 As Integer, CL2 As Integer, CL3 As Integer, LW As Single, L_TYPE As Integer) As Integer

        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If

        With ENT_DATA(Num)
            putLockFREE_LINE = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.POLY
            .CLR1 = CL1
            .CLR2 = CL2
            .CLR3 = CL3
            .LW = LW
            .F_POINT = PP
            .LTYPE = L_TYPE
            .E_Lock = True
        End With

        Dim G As Graphics = Graphics.FromImage(vBitmap)
        If DRAW_FREE_LINE(G, PP, CL1, CL2, CL3, LW, L_TYPE) = False Then
            putLockFREE_LINE = -99
        End If
        G.Dispose()
        Pic.Refresh()
    End Function

    ''' <summary>
    ''' Appends an arrow entity with line colour, second colour set CLN, N_FLG and line type. It
    ''' records YAZI undo and draws it.
    ''' </summary>
    Public Function putYAZI(P1x As Single, P1y As Single, P2x As Single, P2y As Single, CLR As Integer, CLG As Integer, CLB As Integer, CL2R As Integer, CL2G As Integer, CL2B As Integer, LW As Single, N_FLG As Integer, L_TYPE As Integer) As Integer

        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If
        ' The head height falls back to 5 and the width and length to 8 when not positive. These
        ' resolved values are stored in yaH, yaH2 and yaL, so the entity keeps the sizes it was
        ' drawn with even if the settings change later.
        Dim HH As Single = Me.H_YAZI      ''' 矢印先端の高さ
        If HH <= 0 Then HH = 5
        Dim YS_W As Single = SH_YAZI      ''' 矢印先端の幅
        If YS_W <= 0 Then YS_W = 8
        Dim YS_L As Single = SL_YAZI      ''' 矢印先端の長さ
        If YS_L <= 0 Then YS_L = 8

        With ENT_DATA(Num)
            .SORT_ID = GET_MAX_SORT_ID() + 1

            putYAZI = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.YAZI
            .CLR1 = CLR
            .CLR2 = CLG
            .CLR3 = CLB
            .CLN1 = CL2R
            .CLN2 = CL2G
            .CLN3 = CL2B
            .N_FLG = N_FLG
            .LW = LW
            .ya1X = P1x
            .ya1Y = P1y
            .ya2X = P2x
            .ya2Y = P2y
            .yaH = HH
            .yaH2 = YS_W
            .yaL = YS_L
            .LTYPE = L_TYPE
            .E_Lock = False
        End With

        SET_UNDO(U_INDEX - 1, UN_NO.YAZI, 0)
        Dim G As Graphics = Graphics.FromImage(vBitmap)
        If DRAW_YAZI(G, P1x, P1y, P2x, P2y, HH, YS_W, YS_L, CLR, CLG, CLB, LW, CL2R, CL2G, CL2B, N_FLG, L_TYPE) = False Then
            putYAZI = -99
        End If
        G.Dispose()
        Pic.Refresh()
    End Function
    ''' <summary>
    ''' Locked arrow: the same head-size fallbacks as putYAZI, with E_Lock True and no SORT_ID or
    ''' undo record.
    ''' </summary>
    Public Function putLockYAZI(P1x As Single, P1y As Single, P2x As Single, P2y As Single, CLR As Integer, CLG As Integer, CLB As Integer, CL2R As Integer, CL2G As Integer, CL2B As Integer, LW As Single, N_FLG As Integer, L_TYPE As Integer) As Integer

        Dim Num As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            Num = 0
        Else
            Num = ENT_DATA.Length
            ReDim Preserve ENT_DATA(Num)
        End If
        Dim HH As Single = Me.H_YAZI      ''' 矢印先端の高さ
        If HH <= 0 Then HH = 5
        Dim YS_W As Single = SH_YAZI      ''' 矢印先端の幅
        If YS_W <= 0 Then YS_W = 8
        Dim YS_L As Single = SL_YAZI      ''' 矢印先端の長さ
        If YS_L <= 0 Then YS_L = 8
        With ENT_DATA(Num)
            putLockYAZI = G_BASE_ID
            .BASE_ID = G_BASE_ID
            G_BASE_ID += 1
            .INDEX_ID = U_INDEX
            U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.YAZI
            .CLR1 = CLR
            .CLR2 = CLG
            .CLR3 = CLB
            .CLN1 = CL2R
            .CLN2 = CL2G
            .CLN3 = CL2B
            .N_FLG = N_FLG
            .LW = LW
            .ya1X = P1x
            .ya1Y = P1y
            .ya2X = P2x
            .ya2Y = P2y
            .yaH = HH
            .yaH2 = YS_W
            .yaL = YS_L
            .LTYPE = L_TYPE
            .E_Lock = True
        End With

        Dim G As Graphics = Graphics.FromImage(vBitmap)
        If DRAW_YAZI(G, P1x, P1y, P2x, P2y, HH, YS_W, YS_L, CLR, CLG, CLB, LW, CL2R, CL2G, CL2B, N_FLG, L_TYPE) = False Then
            putLockYAZI = -99
        End If
        G.Dispose()
        Pic.Refresh()
    End Function

#End Region

End Class
