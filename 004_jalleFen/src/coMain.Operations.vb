' Runs the interactive commands of the main form: placing a screen capture, moving the selection,
' drawing lines, rectangles, ellipses and arrows, and bringing the selection to the front. Each
' drawing command asks for two picks. The first point comes from OpGetPoint or OpGetPoint_IMG, and
' the second from OpGetRubber or OpGetCorner. A 0 from the second pick goes back to the first
' pick; a 0, 2 or 99 from the first pick, or a 2 or 99 from the second, ends the command without
' adding anything. Picked corners are put in order and passed to the put* routines. State is
' shared through form-level fields: COM_ID and AF_COM_ID hold the running and previous command,
' toolbar Checked flags and COM_KAIZYO are set on the way out, and ENT_DATA holds the entities
' that COM_MOVE and SET_MAE2 rewrite.
Partial Public Class coMain

    '--------------------------------------------------------------------------------
    '　機能：キャップタッチコマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Sub COM_CAPS()
        Dim FMK As New fmCaps
        Dim P1 As Single
        Dim P2 As Single
        Dim P3 As Single
        Dim P4 As Single

        Dim sp1x As Single
        Dim sp1y As Single
        Dim sp2x As Single
        Dim sp2y As Single

        ' Both flags are cleared before the capture form opens. The wait below ends only once
        ' G_CKK is True, and G_CAP_B then decides whether the captured bitmap file is loaded and
        ' placed.
        G_CAP_B = False
        G_CKK = False

        FMK.Show()
        FMK.Focus()

        ' Busy-waits while pumping the message queue so the non-modal capture form keeps running.
        ' Nothing in this method sets G_CKK, so the loop ends only when code outside it sets that
        ' flag to True.
        Do
            Application.DoEvents()
        Loop Until G_CKK = True

        Dim Tmp_PASS As String
        Tmp_PASS = System.IO.Path.GetTempPath


        Dim strFILE_NM As String

        If G_CAP_B = True Then

            strFILE_NM = Tmp_PASS & "\CapTEMP.bmp"
            ' The old bitmap is disposed before the field is replaced. A Bitmap built from a file
            ' holds that file and its GDI resources while it lives.
            If BufBmp IsNot Nothing Then BufBmp.Dispose()
            BufBmp = New Bitmap(strFILE_NM)

            ' IMG_MUKI records the longer side: 0 for landscape or square, 1 for portrait.
            ' IMG_HIRITU is short side over long side, so it never exceeds 1. For example, 800x600
            ' gives 0 and 0.75, and 600x800 gives 1 and 0.75.
            If BufBmp.Width >= BufBmp.Height Then
                IMG_MUKI = 0
                IMG_HIRITU = BufBmp.Height / BufBmp.Width
            Else
                IMG_MUKI = 1
                IMG_HIRITU = BufBmp.Width / BufBmp.Height
            End If

            '１点目入力
            COM_ID = COM_NO.IMG_IN
            Dim mfg As Integer
            ' Repeats until a first point and an opposite corner are both picked. A 0 from the
            ' corner pick returns here for a new first point.
            Do
                S_LABEL2.Text = COM_MS2
                mfg = OpGetPoint_IMG(P1, P2)
                ' Every cancel code from the first pick leaves without placing the image. When the
                ' previous command was SECH, AF_COM_ID is set to IMG_IN and COM_ID goes back to
                ' SECH.
                If mfg = 0 Then                                             'ESC？
                    G_KP_FLG = False
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.SECH
                        Exit Sub
                    End If
                ElseIf mfg = 99 Then                                        'コマンド終了？
                    G_KP_FLG = False
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.SECH
                        Exit Sub
                    End If
                ElseIf mfg = 2 Then                                        'コマンド終了？
                    G_KP_FLG = False
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.SECH
                        Exit Sub
                    End If
                Else                                                        '２点目入力
                    ' G_KP_FLG is lowered after each pick, including each retry, before the next
                    ' pick starts.
                    G_KP_FLG = False
                    S_LABEL2.Text = COM_MS3
                    mfg = OpGetCorner_IMG(P1, P2, P3, P4)                  'コーナーと座標出力
                    If mfg <> 0 Then Exit Do
                    G_KP_FLG = False
                End If
            Loop

            ' Exit handling for 99 and 2 from the corner pick. When the previous command was not
            ' SECH, COM_ID becomes NON here, not SECH.
            If mfg = 99 Then                                             'コマンド終了？
                G_KP_FLG = False
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                    Exit Sub
                Else
                    COM_ID = COM_NO.NON
                    Exit Sub
                End If
            ElseIf mfg = 2 Then                                        'コマンド終了？
                G_KP_FLG = False
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                    Exit Sub
                Else
                    COM_ID = COM_NO.NON
                    Exit Sub
                End If
            End If
            G_KP_FLG = False

            ' Aborts without placing when both spans are under NERZERO, i.e. the two picks are
            ' practically the same point. A box that is thin along only one axis still passes.
            If NERZERO > Math.Abs(P1 - P3) And NERZERO > Math.Abs(P2 - P4) Then
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                    Exit Sub
                Else
                    COM_ID = COM_NO.SECH
                    Exit Sub
                End If
            End If

            ' Sorts the two corners so sp1 holds the larger x and y and sp2 the smaller, also when
            ' they share an x or a y; the image is then placed at the smaller x and the larger y.
            If P1 >= P3 And P2 >= P4 Then
                sp1x = P1
                sp1y = P2
                sp2x = P3
                sp2y = P4
            End If
            If P1 < P3 And P2 >= P4 Then
                sp1x = P3
                sp1y = P2
                sp2x = P1
                sp2y = P4
            End If
            If P1 >= P3 And P2 < P4 Then
                sp1x = P1
                sp1y = P4
                sp2x = P3
                sp2y = P2
            End If
            If P1 < P3 And P2 < P4 Then
                sp1x = P3
                sp1y = P4
                sp2x = P1
                sp2y = P2
            End If

            Dim wid As Single
            Dim hgt As Single

            ' Only one span of the box is used, so the image keeps its aspect ratio: landscape
            ' takes the x span and portrait the y span. For example, corners (10,50) and (110,20)
            ' with an 800x600 image give sp1=(110,50) and sp2=(10,20). That makes wid=100 and
            ' hgt=100*0.75=75, and the y span of 30 is ignored.
            If IMG_MUKI = 0 Then
                wid = Math.Abs(sp1x - sp2x)
                hgt = wid * IMG_HIRITU
            Else
                hgt = Math.Abs(sp1y - sp2y)
                wid = hgt * IMG_HIRITU
            End If

            'オフセット（スクリーン座標系）
            putIMG(sp2x, sp1y, wid, hgt)

        End If

        ' Reached both after placing and when G_CAP_B was False. The AF_COM_ID handling matches
        ' the early exits.
        If AF_COM_ID = COM_NO.SECH Then
            COM_ID = COM_NO.SECH
            AF_COM_ID = COM_NO.IMG_IN
        Else
            COM_ID = COM_NO.SECH
            Exit Sub
        End If

    End Sub

    '--------------------------------------------------------------------------------
    '　機能：キャップタッチコマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Sub COM_CAPS2()
        Dim FMK As New fmCaps
        Dim P1 As Single
        Dim P2 As Single
        Dim P3 As Single
        Dim P4 As Single

        Dim sp1x As Single
        Dim sp1y As Single
        Dim sp2x As Single
        Dim sp2y As Single

        G_CAP_B = False
        G_CKK = False

        ' Unlike COM_CAPS, the main form is hidden while the capture form is up. It is shown again
        ' as soon as the wait ends.
        Me.Hide()
        FMK.Show()
        FMK.Focus()

        Do
            Application.DoEvents()
        Loop Until G_CKK = True

        Me.Show()

        Dim Tmp_PASS As String
        Tmp_PASS = System.IO.Path.GetTempPath


        Dim strFILE_NM As String

        If G_CAP_B = True Then

            strFILE_NM = Tmp_PASS & "\CapTEMP.bmp"
            If BufBmp IsNot Nothing Then BufBmp.Dispose()
            BufBmp = New Bitmap(strFILE_NM)

            If BufBmp.Width >= BufBmp.Height Then
                IMG_MUKI = 0
                IMG_HIRITU = BufBmp.Height / BufBmp.Width
            Else
                IMG_MUKI = 1
                IMG_HIRITU = BufBmp.Width / BufBmp.Height
            End If

            '１点目入力
            COM_ID = COM_NO.IMG_IN
            Dim mfg As Integer
            Do
                S_LABEL2.Text = COM_MS2
                mfg = OpGetPoint_IMG(P1, P2)
                If mfg = 0 Then                                             'ESC？
                    G_KP_FLG = False
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.SECH
                        Exit Sub
                    End If
                ElseIf mfg = 99 Then                                        'コマンド終了？
                    ' Here 99 and 2 from the first pick set COM_ID to NON when the previous
                    ' command was not SECH, where COM_CAPS sets SECH.
                    G_KP_FLG = False
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.NON
                        Exit Sub
                    End If
                ElseIf mfg = 2 Then                                        'コマンド終了？
                    G_KP_FLG = False
                    If AF_COM_ID = COM_NO.SECH Then
                        COM_ID = COM_NO.SECH
                        AF_COM_ID = COM_NO.IMG_IN
                        Exit Sub
                    Else
                        COM_ID = COM_NO.NON
                        Exit Sub
                    End If
                Else                                                        '２点目入力
                    G_KP_FLG = False
                    S_LABEL2.Text = COM_MS3
                    mfg = OpGetCorner_IMG(P1, P2, P3, P4)                  'コーナーと座標出力
                    If mfg <> 0 Then Exit Do
                    G_KP_FLG = False
                End If
            Loop

            If mfg = 99 Then                                             'コマンド終了？
                G_KP_FLG = False
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                    Exit Sub
                Else
                    COM_ID = COM_NO.NON
                    Exit Sub
                End If
            ElseIf mfg = 2 Then                                        'コマンド終了？
                G_KP_FLG = False
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                    Exit Sub
                Else
                    COM_ID = COM_NO.NON
                    Exit Sub
                End If
            End If
            G_KP_FLG = False

            ' Same degenerate-box check as COM_CAPS: the command ends when both spans are under
            ' NERZERO.
            If NERZERO > Math.Abs(P1 - P3) And NERZERO > Math.Abs(P2 - P4) Then
                If AF_COM_ID = COM_NO.SECH Then
                    COM_ID = COM_NO.SECH
                    AF_COM_ID = COM_NO.IMG_IN
                    Exit Sub
                Else
                    COM_ID = COM_NO.SECH
                    Exit Sub
                End If
            End If

            ' Same corner ordering as COM_CAPS: sp1 gets the larger x and y and sp2 the smaller,
            ' ties included.
            If P1 >= P3 And P2 >= P4 Then
                sp1x = P1
                sp1y = P2
                sp2x = P3
                sp2y = P4
            End If
            If P1 < P3 And P2 >= P4 Then
                sp1x = P3
                sp1y = P2
                sp2x = P1
                sp2y = P4
            End If
            If P1 >= P3 And P2 < P4 Then
                sp1x = P1
                sp1y = P4
                sp2x = P3
                sp2y = P2
            End If
            If P1 < P3 And P2 < P4 Then
                sp1x = P3
                sp1y = P4
                sp2x = P1
                sp2y = P2
            End If

            Dim wid As Single
            Dim hgt As Single

            ' The image's aspect ratio decides which span of the box sets its size; the other span
            ' is derived through IMG_HIRITU.
            If IMG_MUKI = 0 Then
                wid = Math.Abs(sp1x - sp2x)
                hgt = wid * IMG_HIRITU
            Else
                hgt = Math.Abs(sp1y - sp2y)
                wid = hgt * IMG_HIRITU
            End If

            'オフセット（スクリーン座標系）
            putIMG(sp2x, sp1y, wid, hgt)

        End If

        If AF_COM_ID = COM_NO.SECH Then
            COM_ID = COM_NO.SECH
            AF_COM_ID = COM_NO.IMG_IN
        Else
            COM_ID = COM_NO.SECH
            Exit Sub
        End If

    End Sub
    '--------------------------------------------------------------------------------
    '　機能：移動＆コピーコマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Function COM_MOVE() As Boolean

        Dim P1 As Single
        Dim P2 As Single
        Dim P3 As Single
        Dim P4 As Single
        Dim mfg As Integer
        '
        Do
            ' Each round restarts under the MOVE command ID, even after a retry has switched
            ' COM_ID to COPY.
            S_LABEL2.Text = COM_MS10

            COM_ID = COM_NO.MOVE     '移動中コマンドＩＤセット

            '１点目入力
            mfg = OpGetPoint(P1, P2)
            ' All three codes from the first pick cancel the command: Pic is refreshed, COM_ID
            ' returns to SECH and COM_KAIZYO is set. The function then returns its default False.
            If mfg = 0 Then          'ESC?

                Pic.Refresh()
                COM_ID = COM_NO.SECH
                COM_KAIZYO = True

                Exit Function
            ElseIf mfg = 99 Then     'コマンド終了

                Pic.Refresh()
                COM_ID = COM_NO.SECH
                COM_KAIZYO = True

                Exit Function
            ElseIf mfg = 2 Then      'コマンド終了

                Pic.Refresh()
                COM_ID = COM_NO.SECH
                COM_KAIZYO = True

                Exit Function
            End If
            '
            MV_P1X = P1
            MV_P1Y = P2
            '  
            S_LABEL2.Text = COM_MS11
            ' The grab point is kept in MV_P1X and MV_P1Y, and COM_ID is MOVE2 while OpGetRubber
            ' runs. The offset below is P3,P4 minus P1,P2.
            COM_ID = COM_NO.MOVE2
            mfg = OpGetRubber(P1, P2, P3, P4)
            ' A 0 here does not cancel. It sets COM_ID to COPY, refreshes to clear the preview and
            ' asks for a new grab point.
            If mfg = 0 Then
                '描き戻し
                COM_ID = COM_NO.COPY
                Pic.Refresh()
            Else
                Exit Do
            End If

        Loop
        ' On 99 or 2 nothing is moved and COM_ID is left as it is.
        If mfg = 99 Then          'コマンド終了

            Pic.Refresh()

            COM_KAIZYO = True
            Exit Function
        ElseIf mfg = 2 Then      'コマンド終了

            Pic.Refresh()
            COM_KAIZYO = True
            Exit Function
        End If
        '
        Dim myu As Single
        Dim myv As Single
        ' The offset is release minus grab. For example, grab (10,10) and release (40,25) give
        ' myu=30 and myv=15 for every selected entity.
        myu = P3 - P1                                               'ｸﾘｯｸ点とＵＰ点の距離u
        myv = P4 - P2                                               'ｸﾘｯｸ点とＵＰ点の距離v

        ' A drag shorter than NERZERO on both axes moves nothing and returns False, and the
        ' selection flags are left untouched.
        If Math.Abs(myu) < NERZERO And Math.Abs(myv) < NERZERO Then
            COM_MOVE = False
            Exit Function
        End If
        '
        Dim i As Integer
        Dim S_ENT2() As CsMain_DATA.ENT = Nothing                   '選択データ
        Dim s2ent_n As Integer = 0
        ' Only selected entries that are not deleted are handled. Each one is copied and shifted,
        ' and its source is flagged deleted, so a move appends new entries instead of editing them
        ' in place.
        For i = 0 To ENT_DATA.Length - 1
            With ENT_DATA(i)
                If .SFL = True Then
                    If .DEL_FLG = False Then

                        ReDim Preserve S_ENT2(s2ent_n)
                        ' Every entry is copied whole, so the moved shape keeps its sort order,
                        ' lock and other fields; the POLY case below gives it its own point array.
                        S_ENT2(s2ent_n) = ENT_DATA(i)
                        S_ENT2(s2ent_n).TYPE = .TYPE                'TYPE
                        ' INDEX_ID2 keeps the source index so that the undo record below can link
                        ' the new entry to the one it replaces.
                        S_ENT2(s2ent_n).INDEX_ID2 = .INDEX_ID       '元ﾃﾞｰﾀINDEX
                        S_ENT2(s2ent_n).BASE_ID = .BASE_ID          '元ﾃﾞｰﾀBASE_ID
                        .SFL = False                                '選択データの選択FLGを下ろす

                        ' Only the anchor fields are shifted for each type. A line or arrow moves
                        ' both endpoints, a rectangle only S1, an ellipse only D1, text its
                        ' TPX/TPY and an image its iX/iY. All other fields stay as copied from the
                        ' source.
                        Select Case .TYPE                           '幾何情報毎に情報を設定
                            Case ENT_TYPE.LINE                      '直線

                                With S_ENT2(s2ent_n)
                                    .P1X = ENT_DATA(i).P1X + myu
                                    .P1Y = ENT_DATA(i).P1Y + myv
                                    .P2X = ENT_DATA(i).P2X + myu
                                    .P2Y = ENT_DATA(i).P2Y + myv
                                End With

                            Case ENT_TYPE.Rect                      '四角

                                With S_ENT2(s2ent_n)
                                    .S1X = ENT_DATA(i).S1X + myu
                                    .S1Y = ENT_DATA(i).S1Y + myv
                                End With

                            Case ENT_TYPE.Ellipse                   '楕円

                                With S_ENT2(s2ent_n)
                                    .D1X = ENT_DATA(i).D1X + myu
                                    .D1Y = ENT_DATA(i).D1Y + myv
                                End With

                            Case ENT_TYPE.YAZI                      '矢印

                                With S_ENT2(s2ent_n)
                                    .ya1X = ENT_DATA(i).ya1X + myu
                                    .ya1Y = ENT_DATA(i).ya1Y + myv
                                    .ya2X = ENT_DATA(i).ya2X + myu
                                    .ya2Y = ENT_DATA(i).ya2Y + myv
                                End With

                            Case ENT_TYPE.TEXT                      '文字

                                With S_ENT2(s2ent_n)
                                    .TPX = ENT_DATA(i).TPX + myu
                                    .TPY = ENT_DATA(i).TPY + myv
                                End With

                            Case ENT_TYPE.POLY                      '図形

                                With S_ENT2(s2ent_n)
                                    .CL = ENT_DATA(i).CL
                                    .CL2 = ENT_DATA(i).CL2
                                    .CLR1 = ENT_DATA(i).CLR1
                                    .CLR2 = ENT_DATA(i).CLR2
                                    .CLR3 = ENT_DATA(i).CLR3
                                    .LTYPE = ENT_DATA(i).LTYPE    '線のタイプ指定
                                    .LW = ENT_DATA(i).LW
                                    .SFL = ENT_DATA(i).SFL
                                    .ANG = ENT_DATA(i).ANG
                                    .ANG_X = ENT_DATA(i).ANG_X
                                    .ANG_Y = ENT_DATA(i).ANG_Y
                                    ReDim .F_POINT(ENT_DATA(i).F_POINT.Length - 1)

                                    Dim ff2 As Integer
                                    ' Every vertex gets the same offset, so the polygon is
                                    ' translated without changing its shape.
                                    For ff2 = 0 To ENT_DATA(i).F_POINT.Length - 1
                                        .F_POINT(ff2).X = ENT_DATA(i).F_POINT(ff2).X + myu
                                        .F_POINT(ff2).Y = ENT_DATA(i).F_POINT(ff2).Y + myv
                                    Next

                                End With

                            Case ENT_TYPE.IMG                       '画像

                                With S_ENT2(s2ent_n)
                                    .iX = ENT_DATA(i).iX + myu
                                    .iY = ENT_DATA(i).iY + myv
                                End With

                        End Select

                        s2ent_n = s2ent_n + 1

                        ' The source is only flagged, not removed, so its slot stays and the
                        ' positions of the entries after it do not change.
                        ENT_DATA(i).DEL_FLG = True                  '元の選択データをいったん削除

                    End If
                End If
            End With
        Next
        '
        If s2ent_n > 0 Then

            Dim u As Integer
            ' The copies go after the current last slot, with one ReDim Preserve per copy. nn is
            ' read once, so nn+u steps through the new slots.
            Dim nn As Integer = ENT_DATA.Length
            For u = 0 To S_ENT2.Length - 1

                ReDim Preserve ENT_DATA(nn + u)
                ENT_DATA(nn + u) = S_ENT2(u)                'データ移動

                ' Each appended entry takes the next U_INDEX. SET_MAE2 looks entries up as
                ' ENT_DATA(INDEX_ID), so that lookup finds this entry only while U_INDEX equals
                ' its slot nn+u.
                ENT_DATA(nn + u).INDEX_ID = U_INDEX         'INDEXを更新
                U_INDEX = U_INDEX + 1

                ' The undo record pairs the new entry's index (U_INDEX-1 after the increment) with
                ' the index of the entry it replaced.
                SET_UNDO(U_INDEX - 1, UN_NO.MOVE, S_ENT2(u).INDEX_ID2)

            Next
        End If
        '
        SERCH_OFF()     '選択データの選択FLGを下ろす
        '
        AF_COM_ID = COM_NO.MOVE   '前回実行コマンドＩＤセット
        COM_ID = COM_NO.NON      '通常処理中コマンドＩＤセット
        COM_KAIZYO = True

        ' True is also returned when nothing was selected, because an empty selection just skips
        ' the append.
        COM_MOVE = True

    End Function
    '--------------------------------------------------------------------------------
    '　機能：直線コマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Function COM_LINE() As Boolean

        Dim P1 As Single
        Dim P2 As Single
        Dim P3 As Single
        Dim P4 As Single
        '
        Dim mfg As Integer
        ' SH_FLG and the TBP4 button stay raised for the whole command and are lowered on every
        ' way out.
        SH_FLG = True
        TBP4.Checked = True
        '
        Do

1:
            S_LABEL2.Text = COM_MS8
            COM_ID = COM_NO.LINE

            ' A 0 from the first pick returns COM_ID to SECH, while 99 and 2 leave COM_ID as it
            ' is.
            mfg = OpGetPoint(P1, P2)
            If mfg = 0 Then
                SH_FLG = False
                TBP4.Checked = False
                COM_ID = COM_NO.SECH
                Exit Function
            ElseIf mfg = 99 Then
                SH_FLG = False
                TBP4.Checked = False
                Exit Function
            ElseIf mfg = 2 Then
                SH_FLG = False
                TBP4.Checked = False
                Exit Function
            End If

            S_LABEL2.Text = COM_MS9
            COM_ID = COM_NO.LINE
            mfg = OpGetRubber(P1, P2, P3, P4)
            If mfg = 0 Then
                ' A 0 from the rubber-band pick jumps back to label 1 for a new start point, and
                ' the command stays active.
                GoTo 1
            Else
                Exit Do
            End If

        Loop
        '
        If mfg = 99 Then
            SH_FLG = False
            TBP4.Checked = False
        ElseIf mfg = 2 Then
            SH_FLG = False
            TBP4.Checked = False
        Else
            ' The line runs from the first pick to the second exactly as picked, with no
            ' reordering. It uses the current line colour, width and line type.
            putLINE(P1, P2, P3, P4, LINE_COLOR.R, LINE_COLOR.G, LINE_COLOR.B, LINE_WIDTH, P_L_TYPE)
            COM_ID = COM_NO.SECH
            SH_FLG = False
            TBP4.Checked = False
        End If
    End Function
    '--------------------------------------------------------------------------------
    '　機能：四角コマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Function COM_RECTANG() As Boolean

        Dim P1 As Single
        Dim P2 As Single
        Dim P3 As Single
        Dim P4 As Single

        Dim mfg As Integer
        ' The TBP5 button stays checked until one of the exits below clears it.
        TBP5.Checked = True
2:
        Do
            S_LABEL2.Text = COM_MS12


            mfg = OpGetPoint(P1, P2)
            If mfg = 0 Then
                TBP5.Checked = False
                COM_ID = COM_NO.SECH
                Exit Function
            ElseIf mfg = 99 Then
                TBP5.Checked = False
                Exit Function
            ElseIf mfg = 2 Then
                TBP5.Checked = False
                Exit Function
            End If

            S_LABEL2.Text = COM_MS13
            ' OpGetCorner supplies the opposite corner, and a 0 from it restarts at label 2.
            mfg = OpGetCorner(P1, P2, P3, P4)
            If mfg = 0 Then
                GoTo 2
            Else
                Exit Do
            End If

        Loop
        '
        If mfg = 99 Then
            TBP5.Checked = False
            Exit Function
        ElseIf mfg = 2 Then
            TBP5.Checked = False
            Exit Function
        End If
        '
        Dim wp1x As Single
        Dim wp1y As Single
        Dim wp2x As Single
        Dim wp2y As Single
        '
        If P1 < P3 And P2 > P4 Then
            wp1x = P1
            wp1y = P2
            wp2x = Math.Abs(P3 - P1)
            wp2y = Math.Abs(P2 - P4)
        ElseIf P1 < P3 And P2 < P4 Then
            wp1x = P1
            wp1y = P4
            wp2x = Math.Abs(P3 - P1)
            wp2y = Math.Abs(P4 - P2)
        ElseIf P1 > P3 And P2 > P4 Then
            wp1x = P3
            wp1y = P2
            wp2x = Math.Abs(P1 - P3)
            wp2y = Math.Abs(P2 - P4)
        ElseIf P1 > P3 And P2 < P4 Then
            wp1x = P3
            wp1y = P4
            wp2x = Math.Abs(P1 - P3)
            wp2y = Math.Abs(P4 - P2)
        Else
            ' When the two picks share an x or a y, no case matches and the command ends without
            ' adding a shape.
            TBP5.Checked = False
            Exit Function
        End If
        '
        Dim ff As Integer = 0
        ' The flag passed on is inverted: ff is 0 when P_FILL is set and 1 otherwise.
        If P_FILL = True Then
            ff = 0
        Else
            ff = 1
        End If

        ' putRECT takes the line colour and width first, then the fill colour, then the fill flag
        ' and line type.
        putRECT(wp1x, wp1y, wp2x, wp2y, LINE_COLOR.R, LINE_COLOR.G, LINE_COLOR.B, LINE_WIDTH, NURI_COLOR.R, NURI_COLOR.G, NURI_COLOR.B, ff, P_L_TYPE)
        COM_ID = COM_NO.SECH
        TBP5.Checked = False
    End Function

    '--------------------------------------------------------------------------------
    '　機能：楕円コマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Function COM_ELLIPSE() As Boolean

        Dim P1 As Single
        Dim P2 As Single
        Dim P3 As Single
        Dim P4 As Single

        Dim mfg As Integer
        TBP6.Checked = True
5:
        Do
            S_LABEL2.Text = COM_MS6
            COM_ID = COM_NO.ELLIPSE
            mfg = OpGetPoint(P1, P2)
            If mfg = 0 Then
                ' Each exit and retry refreshes Pic, which clears anything drawn on it during the
                ' picks.
                Pic.Refresh()
                TBP6.Checked = False
                COM_ID = COM_NO.SECH
                Exit Function
            ElseIf mfg = 99 Then
                Pic.Refresh()
                TBP6.Checked = False
                Exit Function
            ElseIf mfg = 2 Then
                Pic.Refresh()
                TBP6.Checked = False
                Exit Function
            End If

            ' The first point is also stored in DA_X and DA_Y, and COM_ID switches to ELLIPSE2
            ' while the second corner is picked.
            DA_X = P1
            DA_Y = P2

            S_LABEL2.Text = COM_MS7
            COM_ID = COM_NO.ELLIPSE2
            mfg = OpGetCorner(P1, P2, P3, P4)
            If mfg = 0 Then
                ' A 0 from the corner pick refreshes Pic and restarts at label 5.
                Pic.Refresh()
                GoTo 5
            Else
                Exit Do
            End If

        Loop
        '
        If mfg = 99 Then
            Pic.Refresh()
            TBP6.Checked = False
            Exit Function
        ElseIf mfg = 2 Then
            Pic.Refresh()
            TBP6.Checked = False
            Exit Function
        End If
        '
        Dim wp1x As Single
        Dim wp1y As Single
        Dim wp2x As Single
        Dim wp2y As Single
        '
        If P1 < P3 And P2 > P4 Then
            wp1x = P1
            wp1y = P2
            wp2x = Math.Abs(P3 - P1)
            wp2y = Math.Abs(P2 - P4)
        ElseIf P1 < P3 And P2 < P4 Then
            wp1x = P1
            wp1y = P4
            wp2x = Math.Abs(P3 - P1)
            wp2y = Math.Abs(P4 - P2)
        ElseIf P1 > P3 And P2 > P4 Then
            wp1x = P3
            wp1y = P2
            wp2x = Math.Abs(P1 - P3)
            wp2y = Math.Abs(P2 - P4)
        ElseIf P1 > P3 And P2 < P4 Then
            wp1x = P3
            wp1y = P4
            wp2x = Math.Abs(P1 - P3)
            wp2y = Math.Abs(P4 - P2)
        Else
            TBP6.Checked = False
            Exit Function
        End If
        '
        Dim ff As Integer = 0
        If P_FILL = True Then
            ff = 0
        Else
            ff = 1
        End If

        putELLIPSE(wp1x, wp1y, wp2x, wp2y, LINE_COLOR.R, LINE_COLOR.G, LINE_COLOR.B, LINE_WIDTH, NURI_COLOR.R, NURI_COLOR.G, NURI_COLOR.B, ff, P_L_TYPE)
        COM_ID = COM_NO.SECH
        TBP6.Checked = False
        ' Only this drawing command in the file sets its result to True after adding the shape.
        COM_ELLIPSE = True
    End Function
    '--------------------------------------------------------------------------------
    '　機能：矢印コマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Function COM_YAZI() As Boolean

        Dim P1 As Single
        Dim P2 As Single
        Dim P3 As Single
        Dim P4 As Single
        Dim mfg As Integer

        ' The TBP7 button stays checked until one of the exits below clears it.
        TBP7.Checked = True
7:
        Do

            S_LABEL2.Text = COM_MS14
            mfg = OpGetPoint(P1, P2)
            If mfg = 0 Then
                TBP7.Checked = False
                COM_ID = COM_NO.SECH
                Exit Function
            ElseIf mfg = 99 Then
                TBP7.Checked = False
                Exit Function
            ElseIf mfg = 2 Then
                TBP7.Checked = False
                Exit Function
            End If

            S_LABEL2.Text = COM_MS15
            ' Rubber-band pick for the arrow's second end; a 0 restarts at label 7.
            mfg = OpGetRubber(P1, P2, P3, P4)
            If mfg = 0 Then
                GoTo 7
            Else
                Exit Do
            End If

        Loop
        '
        If mfg = 99 Then
            TBP7.Checked = False
            Exit Function
        ElseIf mfg = 2 Then
            TBP7.Checked = False
            Exit Function
        End If
        '
        Dim ff As Integer = 0
        If P_FILL = True Then
            ff = 0
        Else
            ff = 1
        End If

        ' The two picks are passed in their order with no reordering, so the arrow's direction
        ' follows the drag. putYAZI takes line colour, then fill colour, then width, an order that
        ' differs from putRECT and putELLIPSE.
        putYAZI(P1, P2, P3, P4, LINE_COLOR.R, LINE_COLOR.G, LINE_COLOR.B, NURI_COLOR.R, NURI_COLOR.G, NURI_COLOR.B, LINE_WIDTH, ff, P_L_TYPE)
        COM_ID = COM_NO.SECH
        TBP7.Checked = False
    End Function
    '--------------------------------------------------------------------------------
    '　機能：選択データを最前面に移動するコマンド
    '　引数：
    '--------------------------------------------------------------------------------
    Private Function SET_MAE2() As Boolean

        ' With no entities at all, the command returns False and changes nothing.
        If ENT_DATA Is Nothing Then
            SET_MAE2 = False
            Exit Function
        End If
        '一番大きなＳＯＲＴＩＤ取得
        GET_MAX_SORT_ID()
        Dim i As Integer
        Dim S_ENT2() As CsMain_DATA.ENT = Nothing                   '選択データ
        Dim s2ent_n As Integer = 0
        ' Collects entries that are selected, not deleted and not locked. A locked entry keeps its
        ' place in the order even when it is selected.
        For i = 0 To ENT_DATA.Length - 1
            With ENT_DATA(i)
                If .DEL_FLG = False Then
                    If .E_Lock = False Then
                        If .SFL = True Then
                            ReDim Preserve S_ENT2(s2ent_n)
                            S_ENT2(s2ent_n) = ENT_DATA(i)
                            s2ent_n = s2ent_n + 1
                        End If
                    End If
                End If
            End With
        Next
        ' S_ENT2 stays Nothing when no entry qualifies, and the command then ends with False.
        If S_ENT2 Is Nothing Then
            SET_MAE2 = False
            Exit Function
        End If
        ' Sorting the selection by SORT_ID keeps the selected entries in their current relative
        ' order as they move to the top.
        Dim S_ENT3 As CsMain_DATA.ENT() = (From ENT In S_ENT2 Order By ENT.SORT_ID Select ENT).ToArray
        '
        Dim F_SFLG As Boolean = False   '選択FLG
        Dim S_CNT As Integer = 0
        Dim mm As Integer
        ' All entries, deleted and locked included, are sorted by SORT_ID. The loop below
        ' renumbers only the live, unlocked and unselected ones.
        Dim ENT_DATA_SORT() As CsMain_DATA.ENT = (From ENT In ENT_DATA Order By ENT.SORT_ID Select ENT _
        ).ToArray
        '
        For i = 0 To ENT_DATA.Length - 1
            With ENT_DATA_SORT(i)
                If .DEL_FLG = False Then
                    If .E_Lock = False Then

                        F_SFLG = False
                        ' Linear search of the sorted selection by INDEX_ID, repeated for each
                        ' entry.
                        For mm = 0 To S_ENT3.Length - 1
                            If S_ENT3(mm).INDEX_ID = ENT_DATA_SORT(i).INDEX_ID Then
                                F_SFLG = True
                                Exit For
                            End If
                        Next
                        If F_SFLG = False Then
                            ' The write goes through ENT_DATA(INDEX_ID), so each INDEX_ID has to
                            ' match its entry's slot. Unselected entries get 0, 1, 2 and so on in
                            ' their existing order.
                            ENT_DATA(ENT_DATA_SORT(i).INDEX_ID).SORT_ID = S_CNT
                            S_CNT = S_CNT + 1
                        End If
                    End If
                End If
            End With
        Next
        '
        For i = 0 To S_ENT3.Length - 1
            ' Selected entries take the numbers after all others. For example, unlocked A(0), B(1,
            ' selected) and C(2) become A=0, C=1 and B=2. Deleted and locked entries keep their
            ' old SORT_ID.
            ENT_DATA(S_ENT3(i).INDEX_ID).SORT_ID = S_CNT
            ENT_DATA(S_ENT3(i).INDEX_ID).SFL = False
            S_CNT = S_CNT + 1
        Next
        '
        DrBmp()    'イメージ復元
        ' DrBmp runs after the renumbering and before Pic is refreshed, so the redraw uses the new
        ' SORT_IDs.
        Pic.Refresh()
        '
        COM_ID = COM_NO.SECH
        COM_KAIZYO = True
        SET_MAE2 = True
    End Function
End Class
