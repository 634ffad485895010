' Hit-testing and selection bookkeeping for the drawing entities held in ENT_DATA. SERCH_ENT walks
' the entities by SORT_ID, highest first, and hands each live, unlocked one to a tester for its
' TYPE. Each tester builds a temporary GraphicsPath outline of the shape and asks IsVisible
' whether the probe point lies inside it. Shape and probe point both pass through m_dx and m_dy,
' so the comparison happens in one space. The SFL flag on each entry marks selection: SEL_CHECK,
' SEL_CHECK2, SELECT_ID and SELECT_ID2 read it and skip deleted (DEL_FLG) and locked (E_Lock)
' entries, while SERCH_OFF and COM_SERCH_OFF clear it on every entry and redraw.
Partial Public Class coMain

#Region " Windows Form ÉfÉUÉCÉöÅ[É^ÅõÉGÉâÅ[ÇÕççÇ†ÇËÇ‹Çπ ÇÒ "

#End Region

    '*****************************************
    'Å@Other
    '*****************************************

    '******************************************************
    'Å@**
    '******************************************************
    Private Function SERCH_ENT(ByRef g As Graphics, ByVal DX As Single, ByVal DY As Single) As Integer

        ' With no entity array there is nothing to hit; -1 is the same value returned when nothing
        ' is hit.
        If ENT_DATA Is Nothing Then Return -1
        Dim I As Integer

        ' Sorting a copy by SORT_ID descending means that where shapes overlap, the one with the
        ' highest SORT_ID wins, because the loop returns on the first hit. The testers index
        ' ENT_DATA by INDEX_ID, so an entry's INDEX_ID must equal its position in ENT_DATA or the
        ' wrong shape is tested.
        Dim S_ENT_DATA() As CsMain_DATA.ENT = (From ENT In ENT_DATA Order By ENT.SORT_ID Descending Select ENT).ToArray

        For I = 0 To S_ENT_DATA.Length - 1
            With S_ENT_DATA(I)
                ' Deleted and locked entities can never be picked, whatever lies under the point.
                If .DEL_FLG = True Then GoTo SKIP
                If .E_Lock = True Then GoTo SKIP
                ' A TYPE not listed below matches no case, so such an entity is never hit.
                Select Case .TYPE
                    Case ENT_TYPE.LINE
                        If SERCH_LINE(g, .INDEX_ID, DX, DY) = True Then
                            Return .INDEX_ID
                        End If

                    Case ENT_TYPE.Rect
                        If SERCH_RECTANG(g, .INDEX_ID, DX, DY) = True Then
                            Return .INDEX_ID
                        End If

                    Case ENT_TYPE.Ellipse
                        If SERCH_ELLIPSE(g, .INDEX_ID, DX, DY) = True Then
                            Return .INDEX_ID
                        End If

                    Case ENT_TYPE.YAZI
                        If SERCH_YAZI(g, .INDEX_ID, DX, DY) = True Then
                            Return .INDEX_ID
                        End If

                    Case ENT_TYPE.TEXT
                        If SERCH_TEXT(g, .INDEX_ID, DX, DY) = True Then
                            Return .INDEX_ID
                        End If

                    Case ENT_TYPE.POLY
                        If SERCH_FREE_LINE(g, .INDEX_ID, DX, DY) = True Then
                            Return .INDEX_ID
                        End If

                    Case ENT_TYPE.IMG
                        If SERCH_IMG(g, .INDEX_ID, DX, DY) = True Then
                            Return .INDEX_ID
                        End If

                End Select
            End With
SKIP:
        Next
        ' No live, unlocked entity contains the point.
        Return -1

    End Function
    '**********************************************************************
    'åüçıÇî≤ÇØÇÈ
    '**********************************************************************
    Private Function SERCH_OFF() As Boolean

        ' With no entities it returns False and does no redraw.
        If ENT_DATA Is Nothing Then Return False
        Dim I As Integer
        Dim ENT_MAX As Integer = ENT_DATA.Length - 1

        ' Selection is cleared on every entry, including deleted and locked ones that the
        ' selection queries skip.
        For I = 0 To ENT_MAX
            ENT_DATA(I).SFL = False
        Next

        ' The redraw comes after the flags are cleared, so the refreshed picture reflects the
        ' empty selection.
        DrBmp()
        Pic.Refresh()
        Return True

    End Function

    '******************************************************
    'ÇPå¬à»è„ëIëÇ≥ÇÍÇƒÇ¢ÇÈÇ©É`ÉFÉbÉNÇ∑ÇÈ
    '******************************************************
    Private Function SEL_CHECK() As Boolean

        ' True as soon as one live, unlocked entry has SFL set; deleted or locked selections do
        ' not count.
        If ENT_DATA Is Nothing Then Return False
        Dim I As Integer
        Dim ENT_MAX As Integer = ENT_DATA.Length - 1

        Dim FLG As Boolean = False

        For I = 0 To ENT_MAX
            If ENT_DATA(I).DEL_FLG = True Then GoTo SKIP
            If ENT_DATA(I).E_Lock = True Then GoTo SKIP
            If ENT_DATA(I).SFL = True Then
                FLG = True
                Exit For
            End If
SKIP:
        Next

        Return FLG

    End Function
    ''' <summary>
    ''' True only when at least two live, unlocked entries are selected. For example, selections at
    ''' positions 3 and 7 raise S_CNT to 2 at position 7 and the loop exits with True; a single
    ''' selection returns False.
    ''' </summary>
    Private Function SEL_CHECK2() As Boolean

        If ENT_DATA Is Nothing Then Return False
        Dim I As Integer
        Dim ENT_MAX As Integer = ENT_DATA.Length - 1
        Dim S_CNT As Integer
        Dim FLG As Boolean = False

        S_CNT = 0

        For I = 0 To ENT_MAX
            If ENT_DATA(I).DEL_FLG = True Then GoTo SKIP
            If ENT_DATA(I).E_Lock = True Then GoTo SKIP
            If ENT_DATA(I).SFL = True Then
                S_CNT = S_CNT + 1
                If S_CNT > 1 Then
                    FLG = True
                    Exit For
                End If
            End If
SKIP:
        Next

        Return FLG

    End Function
    '******************************************************
    'ÇPå¬à»è„ëIëÇ≥ÇÍÇƒÇ¢ÇÈÉfÅ[É^IDÇì¡íË
    '******************************************************
    Private Function SELECT_ID() As Integer

        If ENT_DATA Is Nothing Then Return -1

        Dim I As Integer
        Dim ENT_MAX As Integer = ENT_DATA.Length - 1
        For I = 0 To ENT_MAX
            If ENT_DATA(I).DEL_FLG = True Then GoTo SKIP
            If ENT_DATA(I).E_Lock = True Then GoTo SKIP
            If ENT_DATA(I).SFL = True Then
                Return I
            End If
SKIP:
        Next
        Return -1

    End Function
    '******************************************************
    'ëIëÇ≥ÇÍÇƒÇ¢ÇÈÉfÅ[É^IDÇì¡íË
    '******************************************************
    Private Function SELECT_ID2(ByRef S_ID() As Integer) As Boolean

        ' Collects the ENT_DATA positions of all live, unlocked selected entries into S_ID, in
        ' ascending order, and returns whether any were found.
        If ENT_DATA Is Nothing Then Return False

        Dim I As Integer
        Dim J As Integer
        Dim ENT_MAX As Integer = ENT_DATA.Length - 1
        ' S_ID always comes back with at least one element; when nothing is selected that element
        ' is 0, so callers must trust the return value rather than S_ID's length.
        ReDim S_ID(0)
        J = 0
        For I = 0 To ENT_MAX
            If ENT_DATA(I).DEL_FLG = True Then GoTo SKIP
            If ENT_DATA(I).E_Lock = True Then GoTo SKIP
            If ENT_DATA(I).SFL = True Then
                ' The array grows by one slot per match; selections at positions 2 and 5 yield
                ' S_ID = {2, 5} and True.
                ReDim Preserve S_ID(J)
                S_ID(J) = I
                J = J + 1
            End If
SKIP:
        Next

        If J > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    '**********************************************************************
    'åüçıÇî≤ÇØÇÈ
    '**********************************************************************
    Private Function COM_SERCH_OFF() As Boolean

        ' The command mode is switched to COM_NO.SECH before the selection is cleared; the result
        ' of SERCH_OFF is ignored, and this function always returns True.
        COM_ID = COM_NO.SECH
        SERCH_OFF()

        Return True

    End Function

    '*****************************************************************
    'îªíË
    '*****************************************************************
    Private Function SERCH_FREE_LINE(ByRef g As Graphics, ByVal DB_NO As Integer, ByVal P1X As Single, ByVal P1Y As Single) As Boolean

        ' Hit area for a polyline: a band S dots wide on each side of every segment, with S
        ' converted by dotTomm, built as a path and tested with IsVisible.
        Dim TMPG As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Dim S As Single = 5
        With ENT_DATA(DB_NO)

            ' An empty point list can never be hit.
            If .F_POINT.Length = 0 Then Return False

            Dim SPOINT1() As PointF = New PointF(.F_POINT.Length - 1) {}
            Dim SPOINT2() As PointF = New PointF(.F_POINT.Length - 1) {}
            Dim SPOINT3() As PointF = New PointF(.F_POINT.Length - 1) {}
            Dim SPOINT4() As PointF = New PointF(.F_POINT.Length - 1) {}
            Dim I As Integer
            Dim DD As Double
            Dim X As Single
            Dim Y As Single
            For I = 0 To .F_POINT.Length - 1
                If I <> .F_POINT.Length - 1 Then
                    Dim DDD As Double = GET_ANGLE(.F_POINT(I).X, .F_POINT(I).Y, .F_POINT(I + 1).X, .F_POINT(I + 1).Y)
                    ' One subtraction keeps the direction at or below PAI * 2; if DDD + PID2
                    ' exceeds PAI * 2 by 0.3, DD becomes 0.3.
                    DD = DDD + PID2
                    If DD > PAI * 2.0# Then
                        DD = DD - PAI * 2.0#
                    End If
                    POLOR(.F_POINT(I).X, .F_POINT(I).Y, dotTomm(CInt(S)), DD, X, Y)
                    SPOINT1(I).X = X
                    SPOINT1(I).Y = Y
                    POLOR(.F_POINT(I + 1).X, .F_POINT(I + 1).Y, dotTomm(CInt(S)), DD, X, Y)
                    SPOINT1(I + 1).X = X
                    SPOINT1(I + 1).Y = Y

                    ' The opposite side uses a direction PAI further round, so SPOINT2 mirrors
                    ' SPOINT1 across the segment.
                    DD = DDD + PAI + PID2
                    If DD > PAI * 2.0# Then
                        DD = DD - PAI * 2.0#
                    End If
                    POLOR(.F_POINT(I).X, .F_POINT(I).Y, dotTomm(CInt(S)), DD, X, Y)
                    SPOINT2(I).X = X
                    SPOINT2(I).Y = Y
                    POLOR(.F_POINT(I + 1).X, .F_POINT(I + 1).Y, dotTomm(CInt(S)), DD, X, Y)
                    SPOINT2(I + 1).X = X
                    SPOINT2(I + 1).Y = Y
                End If
            Next

            ' The offset points are converted to display space with m_dx and m_dy and passed
            ' through RoundDown with 6, the same space into which the probe point is converted
            ' below.
            For I = 0 To SPOINT1.Length - 1
                SPOINT3(I).X = RoundDown(m_dx(SPOINT1(I).X), 6)
                SPOINT3(I).Y = RoundDown(m_dy(SPOINT1(I).Y), 6)
            Next
            TMPG.AddLines(SPOINT3)

            For I = 0 To SPOINT2.Length - 1
                SPOINT4(I).X = RoundDown(m_dx(SPOINT2(I).X), 6)
                SPOINT4(I).Y = RoundDown(m_dy(SPOINT2(I).Y), 6)
            Next

            TMPG.AddLines(SPOINT4)
            ' The two closing lines join the first points of both sides and the last points of
            ' both sides, so the two side polylines outline a closed band.
            TMPG.AddLine(SPOINT3(0).X, SPOINT3(0).Y, SPOINT4(0).X, SPOINT4(0).Y)
            TMPG.AddLine(SPOINT3(SPOINT3.Length - 1).X, SPOINT3(SPOINT3.Length - 1).Y, SPOINT4(SPOINT4.Length - 1).X, SPOINT4(SPOINT4.Length - 1).Y)
            ' ÇtÇeÇbÅ[ÇÕÉOÉâÉtÉBÉbÉNÉXÉIÉuÉWÉFÉNÉgÇÃóÃàÊÇè¡ãéÇ∑ÇÈÇΩÇﬂ
            Dim RET As Boolean = TMPG.IsVisible(m_dx(P1X), m_dy(P1Y), g)
            ' The path is disposed once the answer is taken, so no path object outlives the call.
            TMPG.Dispose()
            Return RET

        End With

    End Function

    '*****************************************************************
    'îªíË
    '*****************************************************************
    Private Function SERCH_IMG(ByRef g As Graphics, ByVal DB_NO As Integer, ByVal P1X As Single, ByVal P1Y As Single) As Boolean

        ' ÉpÉXÉIÉuÉWÉFÉNÉgêîê∂
        Dim TMPG As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        ' Image hit area: an axis-aligned rectangle whose corner is the stored iX, iY position
        ' converted with m_dx and m_dy.
        Dim RET As Boolean = False
        With ENT_DATA(DB_NO)
            Dim TMPRECT As RectangleF
            TMPRECT.X = CSng(m_dx(.iX))
            TMPRECT.Y = CSng(m_dy(.iY))
            ' The size goes through mmTodot rather than m_dx and m_dy, so the rectangle extends
            ' right and down from the corner by the converted width and height.
            TMPRECT.Width = mmTodot(.iW)
            TMPRECT.Height = mmTodot(.iH)
            TMPG.AddRectangle(TMPRECT)
        End With
        ' ÇtÇeÇbÅ[ÇÕÉOÉâÉtÉBÉbÉNÉXÉIÉuÉWÉFÉNÉgÇÃóÃàÊÇè¡ãéÇ∑ÇÈÇΩÇﬂ
        RET = TMPG.IsVisible(m_dx(P1X), m_dy(P1Y), g)
        TMPG.Dispose()
        Return RET

    End Function

    '*****************************************************************
    'îªíË
    '*****************************************************************
    Private Function SERCH_TEXT(ByRef g As Graphics, ByVal DB_NO As Integer, ByVal P1X As Single, ByVal P1Y As Single) As Boolean

        ' ÉpÉXÉIÉuÉWÉFÉNÉgÇêîê∂
        Dim TMPG As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        ' Text hit area: the measured text box is placed around the anchor TPX, TPY according to
        ' JUST, rotated by ANG about the anchor, and tested as a polygon.
        Dim TMPFONT As Font
        With ENT_DATA(DB_NO)
            Dim ROW_NO As Integer
            ' Ç pixelÇÃÉTÉCÉYÇÕpixelÇ≈ê›íË
            Dim TMP_SIZE As Single
            ' The font is created in pixel units, so its size is the stored TX_SIZE converted
            ' through mmTodot.
            TMP_SIZE = mmTodot(.TX_SIZE)

            TMPFONT = New Font(.M_FONT, TMP_SIZE, GraphicsUnit.Pixel)

            ' Ç dotÇÃÉTÉCÉYÇÕdotÇ≈ê›íË
            ' Create StringFormat object
            Dim myFormat As StringFormat = New StringFormat
            Dim POINT1 As PointF
            POINT1.X = m_dx(.TPX)
            POINT1.Y = m_dy(.TPY)
            ' MeasureString only supplies the size of the layout rectangle that
            ' MeasureCharacterRanges needs next.
            Dim TMPS As SizeF = g.MeasureString(.STR, TMPFONT, POINT1, myFormat)

            ' One range covering the whole string gives exactly one region, read below as
            ' stringRegions(0), whose bounds are the width and height the box uses.
            Dim ranges() As CharacterRange = {New CharacterRange(0, .STR.Length)}
            myFormat.SetMeasurableCharacterRanges(ranges)

            ' Create rectangle for layout.
            Dim layoutRect As New RectangleF(m_dx(.TPX), m_dy(.TPY), TMPS.Width, TMPS.Height)

            ' Measure the range in the string.
            Dim stringRegions() As [Region] = g.MeasureCharacterRanges(.STR, TMPFONT, layoutRect, myFormat)
            Dim measureRect1 As RectangleF = stringRegions(0).GetBounds(g)
            ' The measured width is scaled by M_HABA; the height is used unscaled.
            Dim W As Single = measureRect1.Width * .M_HABA

            ' 4ì_ÇëSÇƒÇﬂ
            Dim PX As Single
            Dim PY As Single
            ' Corners are built in stored units around the anchor: converted widths and heights go
            ' back through dotTomm after CInt rounds them, so a width of 40.6 dots is used as 41.
            Dim KAKU_POINT(3) As PointF
            ' Across the JUST values, 1, 4 and 7 start the box at the anchor, 2, 5 and 8 centre it
            ' horizontally, and 3, 6 and 9 end it at the anchor. Vertically, 1 to 3 extend the box
            ' to PY minus the height, 4 to 6 centre it on PY, and 7 to 9 extend it to PY plus the
            ' height. Any other JUST leaves the pivot and all four corners at zero, collapsing the
            ' polygon to a single point.
            Select Case .JUST
                Case 1
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX
                    KAKU_POINT(0).Y = PY
                    KAKU_POINT(1).X = PX + dotTomm(CInt(W))
                    KAKU_POINT(1).Y = PY
                    KAKU_POINT(2).X = PX + dotTomm(CInt(W))
                    KAKU_POINT(2).Y = PY - dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(3).X = PX
                    KAKU_POINT(3).Y = PY - (dotTomm(CInt(measureRect1.Height)))

                Case 2
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = .TPX - dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(0).Y = .TPY
                    KAKU_POINT(1).X = .TPX + dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(1).Y = .TPY
                    KAKU_POINT(2).X = .TPX + dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(2).Y = .TPY - dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(3).X = .TPX - dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(3).Y = .TPY - (dotTomm(CInt(measureRect1.Height)))

                Case 3
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX - dotTomm(CInt(W))
                    KAKU_POINT(0).Y = PY
                    KAKU_POINT(1).X = PX
                    KAKU_POINT(1).Y = PY
                    KAKU_POINT(2).X = PX
                    KAKU_POINT(2).Y = PY - dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(3).X = PX - dotTomm(CInt(W))
                    KAKU_POINT(3).Y = PY - (dotTomm(CInt(measureRect1.Height)))

                Case 4
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX
                    KAKU_POINT(0).Y = PY + dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(1).X = PX + dotTomm(CInt(W))
                    KAKU_POINT(1).Y = PY + dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(2).X = PX + dotTomm(CInt(W))
                    KAKU_POINT(2).Y = PY - dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(3).X = PX
                    KAKU_POINT(3).Y = PY - (dotTomm(CInt(measureRect1.Height / 2.0#)))
                ' Centred case: with W = 40 and a height of 20 dots, the corners lie dotTomm(20)
                ' left and right of the anchor and dotTomm(10) above and below it.
                Case 5
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX - dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(0).Y = PY + dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(1).X = PX + dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(1).Y = PY + dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(2).X = PX + dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(2).Y = PY - dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(3).X = PX - dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(3).Y = PY - (dotTomm(CInt(measureRect1.Height / 2.0#)))
                Case 6
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX - dotTomm(CInt(W))
                    KAKU_POINT(0).Y = PY + dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(1).X = PX
                    KAKU_POINT(1).Y = PY + dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(2).X = PX
                    KAKU_POINT(2).Y = PY - dotTomm(CInt(measureRect1.Height / 2.0#))
                    KAKU_POINT(3).X = PX - dotTomm(CInt(W))
                    KAKU_POINT(3).Y = PY - (dotTomm(CInt(measureRect1.Height / 2.0#)))
                Case 7
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX
                    KAKU_POINT(0).Y = PY + dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(1).X = PX + dotTomm(CInt(W))
                    KAKU_POINT(1).Y = PY + dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(2).X = PX + dotTomm(CInt(W))
                    KAKU_POINT(2).Y = PY
                    KAKU_POINT(3).X = PX
                    KAKU_POINT(3).Y = PY
                Case 8
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX - dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(0).Y = PY + dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(1).X = PX + dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(1).Y = PY + dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(2).X = PX + dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(2).Y = PY
                    KAKU_POINT(3).X = PX - dotTomm(CInt(W / 2.0#))
                    KAKU_POINT(3).Y = PY
                Case 9
                    PX = .TPX
                    PY = .TPY
                    KAKU_POINT(0).X = PX - dotTomm(CInt(W))
                    KAKU_POINT(0).Y = PY + dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(1).X = PX
                    KAKU_POINT(1).Y = PY + dotTomm(CInt(measureRect1.Height))
                    KAKU_POINT(2).X = PX
                    KAKU_POINT(2).Y = PY
                    KAKU_POINT(3).X = PX - dotTomm(CInt(W))
                    KAKU_POINT(3).Y = PY
            End Select

            ' âÒì]Ç´ÇºÇ…âÒì]Ç≥ÇπÇÈ
            Dim SPOS(3) As PointF
            ' The rotation pivot is the anchor itself, so rotating by ANG keeps the justified
            ' anchor point fixed.
            Dim SORG As PointF
            SORG.X = PX
            SORG.Y = PY
            For ROW_NO = 0 To 3
                ' ANG goes through Dtr before _kVecCalcRotVecC, and each corner is rotated about
                ' SORG.
                SPOS(ROW_NO) = _kVecCalcRotVecC(KAKU_POINT(ROW_NO), SORG, Dtr(.ANG))
            Next
            Dim SPOS2(3) As PointF
            For ROW_NO = 0 To 3
                ' Rotation happens in stored units first; only then are the corners converted for
                ' the path, matching the conversion of the probe point.
                SPOS2(ROW_NO).X = m_dx(SPOS(ROW_NO).X)
                SPOS2(ROW_NO).Y = m_dy(SPOS(ROW_NO).Y)
            Next

            TMPG.AddPolygon(SPOS2)

        End With


        ' The probe point is converted the same way as the corners before testing.
        Dim RET As Boolean = TMPG.IsVisible(m_dx(P1X), m_dy(P1Y), g)

        ' Both the font and the path are created by this function and released here, after the
        ' test.
        TMPFONT.Dispose()
        TMPG.Dispose()
        Return RET

    End Function
    '*****************************************************************
    'îªíË
    '*****************************************************************

    Private Function SERCH_YAZI(ByRef g As Graphics, ByVal DB_NO As Integer, ByVal P1X As Single, ByVal P1Y As Single) As Boolean

        ' ÉpÉXÉIÉuÉWÉFÉNÉgÇêîê∂
        Dim TMPG As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        ' Arrow hit area between ya1 and ya2: yaH is the shaft width, yaL the head length and yaH2
        ' the extra width added by the head. N_FLG selects between a solid filled arrow and a pair
        ' of nested outlines.
        Dim RET As Boolean
        RET = False
        With ENT_DATA(DB_NO)

            Dim ANG As Double
            Dim L As Single
            Dim LW2 As Single
            LW2 = 2.0!
            ' ANG and L are the arrow's direction and length from ya1 to ya2; every corner is then
            ' reached by chains of POLOR steps from ya1.
            ANG = GET_ANGLE(.ya1X, .ya1Y, .ya2X, .ya2Y)
            L = GET_DIST(.ya1X, .ya1Y, .ya2X, .ya2Y)
            Dim X1 As Single
            Dim Y1 As Single
            Dim X2 As Single
            Dim Y2 As Single

            Dim DD As Double
            Dim A_X As Single
            Dim A_Y As Single
            Dim B_X As Single
            Dim B_Y As Single
            Dim C_X As Single
            Dim C_Y As Single
            Dim D_X As Single
            Dim D_Y As Single
            Dim E_X As Single
            Dim E_Y As Single
            Dim F_X As Single
            Dim F_Y As Single
            Dim G_X As Single
            Dim G_Y As Single
            If .N_FLG = 0 Then

                ' ÇªÇÃÇPêÊí[
                DD = ANG + PID2
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If
                ' A lies yaH/2 to one side of the tail, B runs L - yaL along the shaft from A, and
                ' C steps a further yaH2/2 outward. That puts the head's outer corner (yaH +
                ' yaH2)/2 from the axis; with L = 100 and yaL = 20, the head starts 80 along the
                ' shaft.
                POLOR(.ya1X, .ya1Y, .yaH / 2.0!, DD, A_X, A_Y)
                POLOR(A_X, A_Y, L - .yaL, ANG, B_X, B_Y)
                POLOR(B_X, B_Y, .yaH2 / 2.0!, DD, C_X, C_Y)

                ' ÇªÇÃÇQêÊí[
                D_X = .ya2X
                D_Y = .ya2Y
                DD = DD + PAI
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If
                POLOR(.ya1X, .ya1Y, .yaH / 2.0!, DD, G_X, G_Y)
                POLOR(G_X, G_Y, L - .yaL, ANG, F_X, F_Y)
                POLOR(F_X, F_Y, .yaH2 / 2.0!, DD, E_X, E_Y)


                ' Each corner is built as an integer Point and widened to PointF, so it lands on a
                ' whole display unit.
                Dim SPOINT() As PointF = {New System.Drawing.Point(m_dx(A_X), m_dy(A_Y)),
                                          New System.Drawing.Point(m_dx(B_X), m_dy(B_Y)),
                                          New System.Drawing.Point(m_dx(C_X), m_dy(C_Y)),
                                          New System.Drawing.Point(m_dx(D_X), m_dy(D_Y)),
                                          New System.Drawing.Point(m_dx(E_X), m_dy(E_Y)),
                                          New System.Drawing.Point(m_dx(F_X), m_dy(F_Y)),
                                          New System.Drawing.Point(m_dx(G_X), m_dy(G_Y))}
                TMPG.AddPolygon(SPOINT)
                RET = TMPG.IsVisible(m_dx(P1X), m_dy(P1Y), g)

            Else

                ' ÇªÇÃÇPêÊí[Å®è„
                DD = ANG + PAI
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If
                POLOR(.ya1X, .ya1Y, dotTomm(CInt(LW2)), DD, X1, Y1)
                POLOR(.ya1X, .ya1Y, L + dotTomm(CInt(LW2)) * 2.0#, ANG, X2, Y2)
                DD = ANG + PID2
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If
                POLOR(X1, Y1, CSng(.yaH / 2.0! + dotTomm(CInt(LW2))), DD, A_X, A_Y)
                POLOR(A_X, A_Y, CSng(L - (.yaL + dotTomm(CInt(LW2)))), ANG, B_X, B_Y)
                POLOR(B_X, B_Y, CSng(.yaH2 / 2.0! + dotTomm(CInt(LW2)) * 2.0#), DD, C_X, C_Y)

                ' ÇªÇÃÇQêÊí[
                D_X = X2
                D_Y = Y2
                DD = DD + PAI
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If

                POLOR(X1, Y1, CSng(.yaH / 2.0! + dotTomm(CInt(LW2))), DD, G_X, G_Y)
                POLOR(G_X, G_Y, CSng(L - (.yaL + dotTomm(CInt(LW2)))), ANG, F_X, F_Y)
                POLOR(F_X, F_Y, CSng(.yaH2 / 2.0! + dotTomm(CInt(LW2)) * 2.0#), DD, E_X, E_Y)

                ' Repeating A at the end closes this outline, because it is added with AddLines
                ' rather than AddPolygon.
                Dim SPOINT() As PointF = {New System.Drawing.Point(m_dx(A_X), m_dy(A_Y)),
                                          New System.Drawing.Point(m_dx(B_X), m_dy(B_Y)),
                                          New System.Drawing.Point(m_dx(C_X), m_dy(C_Y)),
                                          New System.Drawing.Point(m_dx(D_X), m_dy(D_Y)),
                                          New System.Drawing.Point(m_dx(E_X), m_dy(E_Y)),
                                          New System.Drawing.Point(m_dx(F_X), m_dy(F_Y)),
                                          New System.Drawing.Point(m_dx(G_X), m_dy(G_Y)),
                                          New System.Drawing.Point(m_dx(A_X), m_dy(A_Y))}

                TMPG.AddLines(SPOINT)

                ' Inner outline: the mirror of the outer one, starting LW2 ahead of the tail,
                ' ending 2 × LW2 short of ya2, and shrinking each width by the same margins.
                DD = ANG
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If

                POLOR(.ya1X, .ya1Y, dotTomm(CInt(LW2)), DD, X1, Y1)
                POLOR(.ya1X, .ya1Y, L - dotTomm(CInt(LW2)) * 2.0#, DD, X2, Y2)
                DD = ANG + PID2
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If
                POLOR(X1, Y1, CSng(.yaH / 2.0! - dotTomm(CInt(LW2))), DD, A_X, A_Y)
                POLOR(A_X, A_Y, CSng(L - (.yaL - dotTomm(CInt(LW2)))), ANG, B_X, B_Y)
                POLOR(B_X, B_Y, CSng(.yaH2 / 2.0! - dotTomm(CInt(LW2)) * 2.0#), DD, C_X, C_Y)

                ' ÇªÇÃÇQêÊí[
                D_X = X2
                D_Y = Y2
                DD = DD + PAI
                If DD > PAI * 2.0# Then
                    DD = DD - PAI * 2.0#
                End If

                POLOR(X1, Y1, CSng(.yaH / 2.0! - dotTomm(CInt(LW2))), DD, G_X, G_Y)
                POLOR(G_X, G_Y, CSng(L - (.yaL - dotTomm(CInt(LW2)))), ANG, F_X, F_Y)
                POLOR(F_X, F_Y, CSng(.yaH2 / 2.0! - dotTomm(CInt(LW2)) * 2.0#), DD, E_X, E_Y)

                Dim SPOINT2() As PointF = {New System.Drawing.Point(m_dx(A_X), m_dy(A_Y)),
                                           New System.Drawing.Point(m_dx(B_X), m_dy(B_Y)),
                                           New System.Drawing.Point(m_dx(C_X), m_dy(C_Y)),
                                           New System.Drawing.Point(m_dx(D_X), m_dy(D_Y)),
                                           New System.Drawing.Point(m_dx(E_X), m_dy(E_Y)),
                                           New System.Drawing.Point(m_dx(F_X), m_dy(F_Y)),
                                           New System.Drawing.Point(m_dx(G_X), m_dy(G_Y)),
                                           New System.Drawing.Point(m_dx(A_X), m_dy(A_Y))}

                ' Both outlines go into one path; under the path's default alternate fill, the
                ' area inside both can count as outside, so the hit area follows the band between
                ' the outlines rather than the whole arrow.
                TMPG.AddLines(SPOINT2)
                RET = TMPG.IsVisible(m_dx(P1X), m_dy(P1Y), g)

            End If
        End With
        ' The path is disposed on both branches before the result is returned.
        TMPG.Dispose()
        Return RET

    End Function

End Class
