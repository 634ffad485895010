' Event handlers for the drawing form: they turn toolbar buttons, context-menu items, scroll bars
' and status-bar labels into changes of shared state such as COM_ID, AF_COM_ID and the line and
' fill settings. Most drawing commands only set COM_ID and start Timer1, and Timer1_Tick then
' stops the timer and runs the matching routine after the click handler has returned. AF_COM_ID
' holds the mode that was active before a command. When a command ends and that saved mode was
' SECH, the code goes back to SECH and stores the finished command in AF_COM_ID. Settings handlers
' open modal dialogs and copy values back only when the dialog's flag reports acceptance.
Imports jalleFen.CsMain_DATA
Imports System.Drawing.Printing

Partial Public Class coMain


    'Windows フォーム デザイナーで必要です。

    '表示用vBitmapをピクチャーに描画
    Private Sub Pic_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pic.Paint
        ' Until vBitmap exists nothing is drawn, so the picture box shows only its background
        ' colour.
        If vBitmap IsNot Nothing Then
            e.Graphics.DrawImage(vBitmap, 0, 0, vBitmap.Width, vBitmap.Height)
        End If
    End Sub

    '描画処理タイマーイベント
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Timer1 is a deferred dispatcher: click handlers set COM_ID and start it, and the command
        ' runs on the next tick. Each case stops the timer before its routine, so further ticks
        ' cannot start the same command again while it runs. COM_ID values with no case here do
        ' nothing on a tick.
        Select Case COM_ID
            Case COM_NO.CAPS2
                Timer1.Stop()
                ' For CAPS2 and CAPS, COM_ID is left as it is after the routine returns.
                COM_CAPS2()
            Case COM_NO.CAPS
                Timer1.Stop()
                COM_CAPS()
            Case COM_NO.ZOOM_Z
                Timer1.Stop()
                ZOOM_P()
                ' Every drawing tool ends this way. If search was active before the tool, COM_ID
                ' goes back to SECH and AF_COM_ID records the tool. Otherwise COM_ID still becomes
                ' SECH, but AF_COM_ID keeps the earlier mode. For example, starting ZOOM_Z from
                ' NON leaves COM_ID = SECH and AF_COM_ID = NON.
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.ZOOM_Z
                Else
                    COM_ID = COM_NO.SECH
                End If
            Case COM_NO.LINE
                Timer1.Stop()
                COM_LINE()
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.LINE
                Else
                    COM_ID = COM_NO.SECH
                End If

            Case COM_NO.RECTANG
                Timer1.Stop()
                COM_RECTANG()
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.RECTANG
                Else
                    COM_ID = COM_NO.SECH
                End If
            Case COM_NO.ELLIPSE
                Timer1.Stop()
                COM_ELLIPSE()
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.ELLIPSE
                Else
                    COM_ID = COM_NO.SECH
                End If
            Case COM_NO.YAZI
                Timer1.Stop()
                COM_YAZI()
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.YAZI
                Else
                    COM_ID = COM_NO.SECH
                End If
            ' MOVE and COPY return to SECH whatever the earlier mode was, record themselves in
            ' AF_COM_ID and clear G_SERCH_DN.
            Case COM_NO.MOVE
                Timer1.Stop()
                COM_MOVE()
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.MOVE
                G_SERCH_DN = False
            Case COM_NO.COPY
                Timer1.Stop()
                COM_COPY()
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.COPY
                G_SERCH_DN = False
            ' UP and DN leave COM_ID unchanged; only AF_COM_ID and G_SERCH_DN are updated.
            Case COM_NO.UP
                Timer1.Stop()
                SET_MAE2()
                AF_COM_ID = COM_NO.UP
                G_SERCH_DN = False
            Case COM_NO.DN
                Timer1.Stop()
                SET_USHIRO2()
                AF_COM_ID = COM_NO.DN
                G_SERCH_DN = False
        End Select
    End Sub

    '検索
    Private Sub TBS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS1.Click
        ' The button acts as a toggle, and its checked state chooses between search mode and no
        ' command.
        If TBS1.Checked = True Then
            COM_ID = COM_NO.SECH
        Else
            COM_ID = COM_NO.NON
        End If
    End Sub

    '検索解除
    Private Sub TBS2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS2.Click
        ' SERCH_OFF runs while COM_ID is NON, and afterwards the mode is SECH whatever it was
        ' before.
        COM_ID = COM_NO.NON
        SERCH_OFF()
        COM_ID = COM_NO.SECH

    End Sub

    'アンドゥ
    Private Sub TBS3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS3.Click
        UNDO()
    End Sub

    'リドゥ
    Private Sub TBS4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS4.Click
        REDO()
    End Sub

    'スケールfit
    Private Sub TBS5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS5.Click
        ZOOM_ALL()
    End Sub

    'ズームアップ
    Private Sub TBS6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS6.Click
        ZOOM_UP()
    End Sub

    'ズームダウン
    Private Sub TBS7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS7.Click
        ZOOM_DN()
    End Sub

    'ズーム枠
    Private Sub TBS8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBS8.Click
        ' The current mode is saved so that the ZOOM_Z case in Timer1_Tick can decide whether to
        ' return to search.
        AF_COM_ID = COM_ID
        COM_ID = COM_NO.ZOOM_Z
        Timer1.Start()
    End Sub

    'ライン
    Private Sub TBP4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP4.Click
        ' Line, rectangle, ellipse and text tools share one start sequence: save the mode, call
        ' COM_SERCH_OFF, set the command and let the timer run it.
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.LINE
        Timer1.Start()
    End Sub

    '四角
    Private Sub TBP5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP5.Click
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.RECTANG
        Timer1.Start()
    End Sub

    '楕円
    Private Sub TBP6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP6.Click
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.ELLIPSE
        Timer1.Start()
    End Sub

    '文字
    Private Sub TBP7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP7.Click
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.YAZI
        Timer1.Start()
    End Sub

    'フリーハンド
    Private Sub TBP8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP8.Click
        ' Freehand does not use the timer; it only switches mode, cursor and prompt. A SECH
        ' already stored in AF_COM_ID is kept rather than overwritten by the current mode.
        If AF_COM_ID <> COM_NO.SECH Then
            AF_COM_ID = COM_ID
        End If
        COM_SERCH_OFF()
        COM_ID = COM_NO.FREE_LINE
        TBP8.Checked = True
        ' The pencil cursor is built once from an embedded resource and reused.
        If PEN_CUR Is Nothing Then PEN_CUR = New Cursor(New System.IO.MemoryStream(My.Resources.enpitu2))
        Pic.Cursor = PEN_CUR
        S_LABEL2.Text = COM_MS20

    End Sub

    '文字入力
    Private Sub TBP9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP9.Click
        ' COM_ID is read after the dialog closes. TEXT leads to measuring the text, and any other
        ' value drops back to search.
        Dim f As New fmTEXT_IN
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        f.ShowDialog()
        If COM_ID = COM_NO.TEXT Then
            TBP9.Checked = True
            ' MEM_SIZE goes through mmTodot to give a pixel font size. The measured pixel size
            ' goes back through dotTomm before being stored, with CInt rounding, in MEM_RECT's
            ' width and height.
            Dim F_CONT As New Font(MEM_FONT, mmTodot(MEM_SIZE), GraphicsUnit.Pixel)
            Dim GS As Graphics = Pic.CreateGraphics
            Dim TEXTSIZE As SizeF = TextRenderer.MeasureText(GS, MEM_TEXT, F_CONT)
            MEM_RECT.Width = CInt(dotTomm(CInt(TEXTSIZE.Width)))
            MEM_RECT.Height = CInt(dotTomm(CInt(TEXTSIZE.Height)))
            ' The Graphics from CreateGraphics and the font exist only for this measurement and
            ' are disposed right after it.
            Pic.Cursor = Cursors.Default
            GS.Dispose()
            F_CONT.Dispose()
        Else
            COM_ID = COM_NO.SECH
        End If
    End Sub

    '画像取り込み
    Private Sub TBP10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP10.Click
        ' W1% carries the result codes of the point pickers. The codes 0, 2 and 99 from
        ' OpGetPoint_IMG all end the import. A 0 from OpGetCorner_IMG repeats the loop from the
        ' first point.
        Dim AX1 As Single, AY1 As Single, AX2 As Single, AY2 As Single, W1%
        Dim bx1 As Single, by1 As Single, bx2 As Single, by2 As Single
        Dim bufW As Single, bufH As Single
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        If OFD1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            If AF_COM_ID = COM_NO.SECH Then
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.IMG_IN
            Else
                COM_ID = COM_NO.NON
            End If
            Exit Sub
        End If
        ' The file is loaded into BufBmp, which holds it for putIMG. A picture left there by a
        ' cancelled import is freed first.
        If BufBmp IsNot Nothing Then BufBmp.Dispose()
        BufBmp = New Bitmap(OFD1.FileName)
        ' IMG_HIRITU is always the short side over the long side, so it is at most 1, and IMG_MUKI
        ' records which side is long. For an 800×600 file, IMG_MUKI = 0 and IMG_HIRITU = 0.75. A
        ' square image counts as 0.
        If BufBmp.Width >= BufBmp.Height Then
            IMG_MUKI = 0
            IMG_HIRITU = BufBmp.Height / BufBmp.Width
        Else
            IMG_MUKI = 1
            IMG_HIRITU = BufBmp.Width / BufBmp.Height
        End If

        COM_ID = COM_NO.IMG_IN
        ' The prompt is reset on each pass because a repeated loop starts again from the first
        ' point.
        Do
            S_LABEL2.Text = COM_MS18
            W1% = OpGetPoint_IMG(AX1, AY1)
            If W1% = 0 Then
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                Else
                    COM_ID = COM_NO.NON
                End If
                Exit Sub
            ElseIf W1% = 99 Then
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                Else
                    COM_ID = COM_NO.NON
                End If
                Exit Sub
            ElseIf W1% = 2 Then
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                Else
                    COM_ID = COM_NO.NON
                End If
                Exit Sub
            End If
            S_LABEL2.Text = COM_MS19
            W1% = OpGetCorner_IMG(AX1, AY1, AX2, AY2)
        Loop While W1% = 0

        If W1% = 99 Then
            If AF_COM_ID = COM_NO.SECH Then
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.IMG_IN
            Else
                COM_ID = COM_NO.NON
            End If
            Exit Sub
        ElseIf W1% = 2 Then
            If AF_COM_ID = COM_NO.SECH Then
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.IMG_IN
            Else
                COM_ID = COM_NO.NON
            End If
            Exit Sub
        End If

        ' The selection is rejected only when both its width and its height are under NERZERO. A
        ' box that is thin in only one direction passes, because only one side is used to size the
        ' image.
        If NERZERO > Math.Abs(AX1 - AX2) And NERZERO > Math.Abs(AY1 - AY2) Then
            If AF_COM_ID = COM_NO.SECH Then
                COM_ID = COM_NO.SECH
                AF_COM_ID = COM_NO.IMG_IN
            Else
                COM_ID = COM_NO.NON
            End If
            Exit Sub
        End If

        '左下座標を求める
        ' Corners that share an x or a y match the first, second or third case.
        If AX1 >= AX2 And AY1 >= AY2 Then
            ' After the four blocks, bx1 ≥ bx2 and by1 ≥ by2. For corners (10,50) and (40,20), the
            ' second block gives bx1 = 40, bx2 = 10, by1 = 50 and by2 = 20.
            bx1 = AX1
            bx2 = AX2
            by1 = AY1
            by2 = AY2
        End If
        If AX1 < AX2 And AY1 >= AY2 Then
            bx1 = AX2
            bx2 = AX1
            by1 = AY1
            by2 = AY2
        End If
        If AX1 >= AX2 And AY1 < AY2 Then
            bx1 = AX1
            bx2 = AX2
            by1 = AY2
            by2 = AY1
        End If
        If AX1 < AX2 And AY1 < AY2 Then
            bx1 = AX2
            bx2 = AX1
            by1 = AY2
            by2 = AY1
        End If

        ' Only one side of the box is used, and the other side follows from the ratio, so the
        ' image keeps its proportions. For an 800×600 image in a box 30 wide, bufW = 30 and bufH =
        ' 22.5, whatever the box's height.
        If IMG_MUKI = 0 Then
            bufW = Math.Abs(bx1 - bx2)
            bufH = bufW * IMG_HIRITU
        Else
            bufH = Math.Abs(by1 - by2)
            bufW = bufH * IMG_HIRITU
        End If

        ' putIMG gets the smaller x, the larger y and the computed size.
        putIMG(bx2, by1, bufW, bufH)
        If AF_COM_ID = COM_NO.SECH Then
            COM_ID = COM_NO.SECH
            AF_COM_ID = COM_NO.IMG_IN
        Else
            COM_ID = COM_NO.NON
        End If

    End Sub

    'CAPS
    Private Sub TBP11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP11.Click
        AF_COM_ID = COM_ID
        COM_SERCH_OFF()
        COM_ID = COM_NO.CAPS
        Timer1.Start()
    End Sub

    '文字設定
    Private Sub TBP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP1.Click
        ' The dialog works on copies of the three settings, which are written back only when B_FLG
        ' is True.
        Dim f As New fmEDIT_SET
        f.H_YAZI = H_YAZI
        f.SH_YAZI = SH_YAZI
        f.SL_YAZI = SL_YAZI
        f.ShowDialog()
        If f.B_FLG = True Then
            H_YAZI = f.H_YAZI
            SH_YAZI = f.SH_YAZI
            SL_YAZI = f.SL_YAZI
        End If
    End Sub

    '縦横設定
    Private Sub TBP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP2.Click
        Dim p As New fmPrint
        Dim BUFH As Single
        Dim BUFW As Single
        ' On acceptance, the combo index becomes PAPER_NO. TY_F becomes 1 when RD1 is checked and
        ' 0 otherwise.
        p.HOUKOU = TY_F
        p.SIZE_INDEX = PAPER_NO
        p.ShowDialog()
        If p.CK_BOO = True Then
            PAPER_NO = p.CB1.SelectedIndex
            If p.RD1.Checked = True Then
                TY_F = 1
            Else
                TY_F = 0
            End If

            ' GET_PAPER_SIZEXY fills BUFW and BUFH. When it fails, CW and CH keep their old
            ' values, though PAPER_NO and TY_F have already taken the dialog values.
            If GET_PAPER_SIZEXY(PAPER_NO, TY_F, BUFW, BUFH) = False Then
                MsgBox("設定が不正です。", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' After the canvas size changes, ZOOM_ALL refits the view and SET_LABEL updates the
            ' status text.
            CW = BUFW
            CH = BUFH
            ZOOM_ALL()
            SET_LABEL()
        End If

    End Sub
    '印刷
    Private Sub TBP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBP3.Click
        Dim p1 As String
        ' Paper sizes are matched by substring, and the first entry whose PaperName contains p1 is
        ' taken. If none matches, both settings keep their default paper size.
        p1 = GET_PAPER_NAME(PAPER_NO)

        '印刷設定の作成
        Dim ps As New PrinterSettings()

        ' Two PrinterSettings objects receive the same paper and orientation: the preview
        ' control's own P_S and the new ps. Then ps replaces the control's settings.
        Dim prv As New fmPreview2
        Dim P_S As PrinterSettings
        Dim P_Z As PaperSize
        P_S = prv.PRD1.PrinterSettings '印刷プレビューコントロールで使われているPrinterSettings
        For Each P_Z In P_S.PaperSizes
            If InStr(P_Z.PaperName, p1) > 0 Then
                P_S.DefaultPageSettings.PaperSize = P_Z
                ps.DefaultPageSettings.PaperSize = P_Z
                Exit For
            End If
        Next
        ' TY_F = 1 prints in portrait, and any other value prints in landscape.
        If TY_F = 1 Then
            P_S.DefaultPageSettings.Landscape = False
            ps.DefaultPageSettings.Landscape = False '印刷の向き
        Else
            P_S.DefaultPageSettings.Landscape = True
            ps.DefaultPageSettings.Landscape = True '印刷の向き
        End If

        P_S = Nothing

        ' The preview gets the entity data and canvas size, opens over this form with the same
        ' bounds, and is disposed once its modal display ends.
        prv.ENT_DATA = ENT_DATA
        'PrinterSettingsオブジェクトを設定する
        prv.PRD1.PrinterSettings = ps
        prv.CW = CW
        prv.CH = CH
        prv.Top = Me.Top
        prv.Left = Me.Left
        prv.Width = Me.Width
        prv.Height = Me.Height
        prv.ShowDialog()
        prv.Dispose()

    End Sub


    Private Sub VS1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VS1.ValueChanged
        ' While G_SC_MODE is True, value changes are not turned into panning.
        If G_SC_MODE = False Then
            ' The value is put back to 45 at either end so the bar can always move both ways.
            ' Setting Value here raises ValueChanged again before the comparison below runs, so
            ' the last value seen is moved by the same step and that call pans the way the bar went.
            If VS1.Value = 0 Then
                VS_VALUE += 45
                VS1.Value = 45
            End If
            If VS1.Value = 91 Then
                VS_VALUE -= 46
                VS1.Value = 45
            End If

            ' Example: with VS_VALUE = 1, the user drags to 0. VS_VALUE becomes 46, and setting 45
            ' raises a nested call in which 46 > 45 gives PAN_UP and sets VS_VALUE = 45. Back in
            ' this call, 45 = 45, so nothing more happens.
            If VS_VALUE > VS1.Value Then
                PAN_UP()
            ElseIf VS_VALUE < VS1.Value Then
                PAN_DN()
            End If
            VS_VALUE = VS1.Value
        End If

    End Sub

    Private Sub HS1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS1.ValueChanged
        If G_SC_MODE = False Then
            ' As with VS1, the last value seen moves with the bar's jump back to 45.
            If HS1.Value = 0 Then
                ' Refresh redraws the bar right after its value is put back to 45.
                HS_VALUE += 45
                HS1.Value = 45
                HS1.Refresh()
            End If
            If HS1.Value = 91 Then
                HS_VALUE -= 46
                HS1.Value = 45
                HS1.Refresh()
            End If

            ' Example: with HS_VALUE = 90, the user moves to 91. HS_VALUE becomes 44, and the
            ' nested call raised by setting 45 sees 44 < 45 and runs PAN_RIGHT.
            If HS_VALUE > HS1.Value Then
                PAN_LEFT()
            ElseIf HS_VALUE < HS1.Value Then
                PAN_RIGHT()
            End If
            HS_VALUE = HS1.Value
        End If
    End Sub

    Private Sub Pic_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pic.Resize
        ' DrBmp runs before Refresh so that the repaint forced by Refresh uses what DrBmp has just
        ' prepared.
        DrBmp()
        Pic.Refresh()
    End Sub

    Private Sub Pic_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Pic.PreviewKeyDown
        ' Delete and Escape run the same routines as the context menu's delete and search-cancel
        ' items.
        If e.KeyCode = Keys.Delete Then
            ENT_DEL()
        End If
        If e.KeyCode = Keys.Escape Then
            SERCH_OFF()
        End If
    End Sub

    '検索キャンセル
    Private Sub CMS1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMS1_1.Click
        SERCH_OFF()
    End Sub

    '削除
    Private Sub CMS1_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMS1_2.Click
        ENT_DEL()
    End Sub

    '移動
    Private Sub CMS1_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMS1_3.Click
        ' Unlike the toolbar commands, the context-menu commands do not save AF_COM_ID before
        ' starting; the Timer1_Tick cases set it afterwards.
        COM_ID = COM_NO.MOVE
        Timer1.Start()

    End Sub

    'コピー
    Private Sub CMS1_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMS1_4.Click
        COM_ID = COM_NO.COPY
        Timer1.Start()
    End Sub

    '前へ
    Private Sub CMS1_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMS1_5.Click
        COM_ID = COM_NO.UP
        Timer1.Start()
    End Sub

    '後ろへ
    Private Sub CMS1_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMS1_6.Click
        COM_ID = COM_NO.DN
        Timer1.Start()
    End Sub

    'プロパティ変更
    Private Sub CMS1_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMS1_7.Click
        CHANGE_PROP()
    End Sub

    Private Sub S_LABEL_COLOR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_LABEL_COLOR.Click
        Dim f As New fmLineColor
        f.B_COLOR.BackColor = L_COLOR
        f.ShowDialog()
        ' B_CT reports acceptance, and the status label shows the new colour's R,G,B values in
        ' that colour.
        If f.B_CT = True Then
            L_COLOR = f.B_COLOR.BackColor
            S_LABEL_COLOR.ForeColor = L_COLOR
            S_LABEL_COLOR.Text = "線色:" + L_COLOR.R.ToString & "," + L_COLOR.G.ToString & "," + L_COLOR.B.ToString()
        End If
    End Sub

    Private Sub S_LABEL_FILL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_LABEL_FILL.Click
        Dim f As New fmNuriColor
        f.B_COLOR.BackColor = N_COLOR
        ' The check box mirrors P_FILL. N_COLOR is stored even when filling is turned off, so the
        ' chosen colour is offered again next time.
        If P_FILL = True Then
            f.CHK1.Checked = True
        Else
            f.CHK1.Checked = False
        End If
        f.ShowDialog()
        If f.B_CT = True Then
            If f.CHK1.Checked = True Then
                P_FILL = True
                S_LABEL_FILL.ForeColor = f.B_COLOR.BackColor
                S_LABEL_FILL.Text = "塗潰色:" + f.B_COLOR.BackColor.R.ToString & "," + f.B_COLOR.BackColor.G.ToString & "," + f.B_COLOR.BackColor.B.ToString()
            Else
                P_FILL = False
                S_LABEL_FILL.ForeColor = Color.Black
                S_LABEL_FILL.Text = "塗潰色:なし"
            End If
            N_COLOR = f.B_COLOR.BackColor
        End If
    End Sub

    Private Sub S_LABEl_H_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_LABEl_H.Click
        Dim f As New fmLineWidth
        f.TX1.Text = L_WIDTH.ToString
        f.ShowDialog()
        If f.B_CT = True Then
            Dim W As Single
            Try
                ' Text that CSng cannot convert becomes a width of 0, which is stored and shown
                ' like any other value. For example, "abc" gives 0mm.
                W = CSng(f.TX1.Text)
            Catch ex As Exception
                W = 0
            End Try
            L_WIDTH = W
            S_LABEl_H.ForeColor = L_COLOR
            S_LABEl_H.Text = "線幅:" + L_WIDTH.ToString & "mm"
        End If
    End Sub

    Private Sub S_LABEL_LTYPE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S_LABEL_LTYPE.Click
        Dim f As New fmLTYPE
        f.L_TYPE = S_L_TYPE
        f.ShowDialog()
        If f.B_CT = True Then
            ' S_L_TYPE keeps the raw combo index. Indexes 0 to 7 have their own label, and any
            ' other value, such as -1 with nothing selected, shows the solid-line label.
            S_L_TYPE = f.CB4.SelectedIndex

            Dim W1 As String = ""
            Select Case S_L_TYPE
                Case 0
                    W1 = "実線"
                Case 1
                    W1 = "短破線"
                Case 2
                    W1 = "点線"
                Case 3
                    W1 = "短1点鎖線"
                Case 4
                    W1 = "短2点鎖線"
                Case 5
                    W1 = "長破線"
                Case 6
                    W1 = "長1点鎖線"
                Case 7
                    W1 = "長2点鎖線"
                Case Else
                    W1 = "実線"
            End Select
            S_LABEL_LTYPE.Text = "線種:" + W1
        End If
    End Sub

    Private Sub Pic_BackColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pic.BackColorChanged
        ' A new background colour rebuilds the drawing in the same way as a resize.
        DrBmp()
        Pic.Refresh()
    End Sub

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, and the base class is disposed
            ' in every case through Finally.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
