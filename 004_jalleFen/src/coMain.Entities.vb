' Adds line, rectangle, ellipse and text entities to the shared ENT_DATA array, draws each one
' straight onto vBitmap and refreshes Pic. It also soft-deletes entities by BASE_ID, reads live
' entities back out as copies, and resizes the canvas for a paper size or orientation. Each put
' function grows ENT_DATA by one slot. It stamps the new entry with the next G_BASE_ID, which it
' returns to the caller, and the next U_INDEX. The unlocked variants also record an undo step
' keyed by that index. The Lock variants set E_Lock, so ERACE_ID, GET_SELECT_ID and GET_ENT_ID
' skip those entries and only ERACE_LockID can remove them.
Option Strict On
Option Explicit On

Partial Public Class coMain

    '要素入力
    Public Function putLINE(ByVal P1x As Single, ByVal P1y As Single, ByVal P2x As Single, ByVal P2y As Single, ByVal CLR As Integer, ByVal CLG As Integer, ByVal CLB As Integer, ByVal LW As Single, ByVal L_TYPE As Integer) As Integer
        ' Returns the new BASE_ID, or -99 when DRAW_LINE reports failure. Even then the entry
        ' stays in ENT_DATA and the undo step is already recorded, because both happen before
        ' drawing.
        Dim i As Integer
        Dim ID As Integer
        ' The array grows by exactly one slot per call. When it is Nothing, a single slot at index
        ' 0 is created. Otherwise ReDim Preserve to the old Length makes the new last index equal
        ' that Length: with 3 entries the array becomes 4 long and the new entity lands at index
        ' 3.
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            ' One above the current maximum, so the new entity sorts after every existing one.
            .SORT_ID = GET_MAX_SORT_ID() + 1
            ' ID is read before G_BASE_ID is incremented, so the returned value always equals the
            ' stored BASE_ID, and the next put gets the following number.
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            ' INDEX_ID takes U_INDEX before the increment, which is why the SET_UNDO call below
            ' passes U_INDEX - 1 to refer to this very entity.
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.LINE
            .CLR1 = CLR
            .CLR2 = CLG
            .CLR3 = CLB
            .LW = LW
            .P1X = P1x
            .P1Y = P1y
            .P2X = P2x
            .P2Y = P2y
            .LTYPE = L_TYPE
            .E_Lock = False
        End With
        Call SET_UNDO(U_INDEX - 1, UN_NO.LINE, 0)
        ' Only the new shape is painted onto the existing backing bitmap rather than repainting
        ' everything. The Graphics object is disposed right after so the bitmap is not held open.
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_LINE(gr, P1x, P1y, P2x, P2y, CLR, CLG, CLB, LW, L_TYPE) Then ID = -99
        gr.Dispose()
        ' Repaints the control so the updated vBitmap becomes visible.
        Pic.Refresh()
        Return ID
    End Function
    ''' <summary>
    ''' Same flow as putLINE, with three differences: E_Lock is set, no undo step is recorded, and
    ''' SORT_ID is never assigned.
    ''' </summary>
    Public Function putLockLINE(ByVal P1x As Single, ByVal P1y As Single, ByVal P2x As Single, ByVal P2y As Single, ByVal CLR As Integer, ByVal CLG As Integer, ByVal CLB As Integer, ByVal LW As Single, ByVal L_TYPE As Integer) As Integer
        Dim i As Integer
        Dim ID As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.LINE
            .CLR1 = CLR
            .CLR2 = CLG
            .CLR3 = CLB
            .LW = LW
            .P1X = P1x
            .P1Y = P1y
            .P2X = P2x
            .P2Y = P2y
            .LTYPE = L_TYPE
            ' A locked entry is invisible to ERACE_ID, GET_SELECT_ID and GET_ENT_ID; ERACE_LockID
            ' is the only removal path here.
            .E_Lock = True
        End With
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_LINE(gr, P1x, P1y, P2x, P2y, CLR, CLG, CLB, LW, L_TYPE) Then ID = -99
        gr.Dispose()
        Pic.Refresh()
        Return ID
    End Function
    ''' <summary>
    ''' Stores the rectangle in S1X/S1Y/Width/Height along with outline colour CLR*, fill colour
    ''' CLN* and N_FLG. The same values are passed unchanged to DRAW_RECT, and -99 is returned if it
    ''' fails.
    ''' </summary>
    Public Function putRECT(ByVal P1x As Single, ByVal P1y As Single, ByVal W As Single, ByVal H As Single, ByVal CLR As Integer, ByVal CLG As Integer, ByVal CLB As Integer, ByVal LW As Single, ByVal NC1 As Integer, ByVal NC2 As Integer, ByVal NC3 As Integer, ByVal N_FLG As Integer, ByVal L_TYPE As Integer) As Integer
        Dim i As Integer
        Dim ID As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            .SORT_ID = GET_MAX_SORT_ID() + 1
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.Rect
            .CLR1 = CLR
            .CLR2 = CLG
            .CLR3 = CLB
            .CLN1 = NC1
            .CLN2 = NC2
            .CLN3 = NC3
            .N_FLG = N_FLG
            .LW = LW
            .S1X = P1x
            .S1Y = P1y
            .Width = W
            .Height = H
            .LTYPE = L_TYPE
            .E_Lock = False
        End With
        Call SET_UNDO(U_INDEX - 1, UN_NO.RECT, 0)
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_RECT(gr, P1x, P1y, W, H, CLR, CLG, CLB, LW, NC1, NC2, NC3, N_FLG, L_TYPE) Then ID = -99
        gr.Dispose()
        Pic.Refresh()
        Return ID
    End Function
    ''' <summary>
    ''' Locked counterpart of putRECT: it sets E_Lock, records no undo step and leaves SORT_ID
    ''' unassigned.
    ''' </summary>
    Public Function putLockRECT(ByVal P1x As Single, ByVal P1y As Single, ByVal W As Single, ByVal H As Single, ByVal CLR As Integer, ByVal CLG As Integer, ByVal CLB As Integer, ByVal LW As Single, ByVal NC1 As Integer, ByVal NC2 As Integer, ByVal NC3 As Integer, ByVal N_FLG As Integer, ByVal L_TYPE As Integer) As Integer
        Dim i As Integer
        Dim ID As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.Rect
            .CLR1 = CLR
            .CLR2 = CLG
            .CLR3 = CLB
            .CLN1 = NC1
            .CLN2 = NC2
            .CLN3 = NC3
            .N_FLG = N_FLG
            .LW = LW
            .S1X = P1x
            .S1Y = P1y
            .Width = W
            .Height = H
            .LTYPE = L_TYPE
            .E_Lock = True
        End With
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_RECT(gr, P1x, P1y, W, H, CLR, CLG, CLB, LW, NC1, NC2, NC3, N_FLG, L_TYPE) Then ID = -99
        gr.Dispose()
        Pic.Refresh()
        Return ID
    End Function
    ''' <summary>
    ''' Ellipses use their own fields, D1X/D1Y/dWidth/dHeight, not the rectangle's S1X/Width.
    ''' GET_ENT_ID and GET_SEL_ENTITY read them back by type.
    ''' </summary>
    Public Function putELLIPSE(ByVal P1x As Single, ByVal P1y As Single, ByVal W As Single, ByVal H As Single, ByVal CL1 As Integer, ByVal CL2 As Integer, ByVal CL3 As Integer, ByVal LW As Single, ByVal NC1 As Integer, ByVal NC2 As Integer, ByVal NC3 As Integer, ByVal NC_FLG As Integer, ByVal L_TYPE As Integer) As Integer
        Dim i As Integer
        Dim ID As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            .SORT_ID = GET_MAX_SORT_ID() + 1
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.Ellipse
            .CLR1 = CL1
            .CLR2 = CL2
            .CLR3 = CL3
            .CLN1 = NC1
            .CLN2 = NC2
            .CLN3 = NC3
            .N_FLG = NC_FLG
            .LW = LW
            .D1X = P1x
            .D1Y = P1y
            .dWidth = W
            .dHeight = H
            .LTYPE = L_TYPE
            .E_Lock = False
        End With
        Call SET_UNDO(U_INDEX - 1, UN_NO.ELLIPSE, 0)
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_ELLIPSE(gr, P1x, P1y, W, H, CL1, CL2, CL3, LW, NC1, NC2, NC3, NC_FLG, L_TYPE) Then ID = -99
        gr.Dispose()
        Pic.Refresh()
        Return ID
    End Function
    ''' <summary>
    ''' Locked counterpart of putELLIPSE: it sets E_Lock, records no undo step and never assigns
    ''' SORT_ID.
    ''' </summary>
    Public Function putLockELLIPSE(ByVal P1x As Single, ByVal P1y As Single, ByVal W As Single, ByVal H As Single, ByVal CL1 As Integer, ByVal CL2 As Integer, ByVal CL3 As Integer, ByVal LW As Single, ByVal NC1 As Integer, ByVal NC2 As Integer, ByVal NC3 As Integer, ByVal NC_FLG As Integer, ByVal L_TYPE As Integer) As Integer
        Dim i As Integer
        Dim ID As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.Ellipse
            .CLR1 = CL1
            .CLR2 = CL2
            .CLR3 = CL3
            .CLN1 = NC1
            .CLN2 = NC2
            .CLN3 = NC3
            .N_FLG = NC_FLG
            .LW = LW
            .D1X = P1x
            .D1Y = P1y
            .dWidth = W
            .dHeight = H
            .LTYPE = L_TYPE
            .E_Lock = True
        End With
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_ELLIPSE(gr, P1x, P1y, W, H, CL1, CL2, CL3, LW, NC1, NC2, NC3, NC_FLG, L_TYPE) Then ID = -99
        gr.Dispose()
        Pic.Refresh()
        Return ID
    End Function
    ''' <summary>
    ''' Text has no line width, line type or fill. The insertion point is written twice, as the
    ''' rotation origin ANG_X/ANG_Y and as TPX/TPY, both equal to P1x/P1y at creation.
    ''' </summary>
    Public Function putTEXT(ByVal P1x As Single, ByVal P1y As Single, ByVal TX_TEXT As String, ByVal TX_SIZE As Single, ByVal M_FONT As String, ByVal CL1 As Integer, ByVal CL2 As Integer, ByVal CL3 As Integer, ByVal JUST As Integer, ByVal HABA As Single, ByVal ANG As Double) As Integer
        Dim i As Integer
        Dim ID As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            .SORT_ID = GET_MAX_SORT_ID() + 1
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.TEXT
            .CLR1 = CL1
            .CLR2 = CL2
            .CLR3 = CL3
            ' ANG is stored as given and passed to DRAW_TEXT2 together with JUST and HABA, so what
            ' is drawn matches the stored record.
            .ANG = ANG
            .ANG_X = P1x
            .ANG_Y = P1y
            .TPX = P1x
            .TPY = P1y
            .STR = TX_TEXT
            .TX_SIZE = TX_SIZE
            .M_FONT = M_FONT
            .M_HABA = HABA
            .JUST = JUST
            .E_Lock = False
        End With
        Call SET_UNDO(U_INDEX - 1, UN_NO.TEXT, 0)
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_TEXT2(gr, TX_TEXT, ANG, JUST, P1x, P1y, TX_SIZE, HABA, CL1, CL2, CL3, M_FONT) Then ID = -99
        gr.Dispose()
        Pic.Refresh()
        Return ID
    End Function
    ''' <summary>
    ''' Unlike the other Lock variants, this one does assign SORT_ID, but like them it records no
    ''' undo step.
    ''' </summary>
    Public Function putLockTEXT(ByVal P1x As Single, ByVal P1y As Single, ByVal TX_TEXT As String, ByVal TX_SIZE As Single, ByVal M_FONT As String, ByVal CL1 As Integer, ByVal CL2 As Integer, ByVal CL3 As Integer, ByVal JUST As Integer, ByVal HABA As Single, ByVal ANG As Double) As Integer
        Dim i As Integer
        Dim ID As Integer
        If ENT_DATA Is Nothing Then
            ReDim ENT_DATA(0)
            i = 0
        Else
            i = ENT_DATA.Length
            ReDim Preserve ENT_DATA(i)
        End If
        With ENT_DATA(i)
            .SORT_ID = GET_MAX_SORT_ID() + 1
            ID = G_BASE_ID : .BASE_ID = G_BASE_ID : G_BASE_ID += 1
            .INDEX_ID = U_INDEX : U_INDEX += 1
            .DEL_FLG = False
            .TYPE = ENT_TYPE.TEXT
            .CLR1 = CL1
            .CLR2 = CL2
            .CLR3 = CL3
            .ANG = ANG
            .ANG_X = P1x
            .ANG_Y = P1y
            .TPX = P1x
            .TPY = P1y
            .STR = TX_TEXT
            .TX_SIZE = TX_SIZE
            .M_FONT = M_FONT
            .M_HABA = HABA
            .JUST = JUST
            .E_Lock = True
        End With
        Dim gr As Graphics = Graphics.FromImage(vBitmap)
        If Not DRAW_TEXT2(gr, TX_TEXT, ANG, JUST, P1x, P1y, TX_SIZE, HABA, CL1, CL2, CL3, M_FONT) Then ID = -99
        gr.Dispose()
        Pic.Refresh()
        Return ID
    End Function


    '用紙サイズにキャンパスサイズを変更 
    Public Function SET_PAPER(ByVal pIndex As Integer) As Boolean
        Dim pw As Single, ph As Single
        ' Only indexes 0 to 4 are accepted; anything else returns False before any state changes.
        If pIndex < 0 Or 4 < pIndex Then Return False
        ' PAPER_NO is stored before the size lookup, so a False from GET_PAPER_SIZEXY leaves the
        ' new PAPER_NO paired with the old CW and CH.
        PAPER_NO = pIndex
        If Not GET_PAPER_SIZEXY(PAPER_NO, TY_F, pw, ph) Then Return False
        ' The canvas takes the paper's size for the current orientation TY_F. ZOOM_ALL and
        ' SET_LABEL then run with the new CW/CH.
        CW = pw : CH = ph
        Call ZOOM_ALL()
        Call SET_LABEL()
        Return True
    End Function

    '用紙の方向を設定
    Public Function SET_PAPER_HOUKOU(ByVal houkou As Integer) As Boolean
        Dim pw As Single, ph As Single
        ' Only 0 or 1 is accepted into TY_F. The size is then looked up again for the current
        ' PAPER_NO, so paper and orientation always combine.
        If houkou < 0 Or 1 < houkou Then Return False
        TY_F = houkou
        If Not GET_PAPER_SIZEXY(PAPER_NO, TY_F, pw, ph) Then Return False
        CW = pw : CH = ph
        Call ZOOM_ALL()
        Call SET_LABEL()
        Return True
    End Function

    '要素消去
    Public Function ERACE_LockID(ByVal ID As Integer) As Boolean
        ' k starts at the sentinel -99 and takes the index of the first live, locked entry whose
        ' BASE_ID matches. Unlocked entries with the same ID are ignored.
        Dim i As Integer, k As Integer = -99
        If ENT_DATA Is Nothing Then Return False
        For i = 0 To ENT_DATA.Length - 1
            With ENT_DATA(i)
                If .DEL_FLG Then Continue For
                If Not .E_Lock Then Continue For
                If .BASE_ID <> ID Then Continue For
                k = i : Exit For
            End With
        Next
        If k = -99 Then Return False
        ' Deletion is a soft flag; the array never shrinks. Clearing SFL keeps a deleted entry out
        ' of the selection. No undo step is recorded for locked entries.
        ENT_DATA(k).DEL_FLG = True
        ENT_DATA(k).SFL = False
        ' The whole picture is rebuilt through DrBmp here, because a removed shape cannot be
        ' un-drawn from vBitmap the way putLINE draws a single shape onto it.
        Call DrBmp()
        Pic.Refresh()
        Return True
    End Function
    '要素消去
    Public Function ERACE_ID(ByVal ID As Integer, ByVal UNDO_FLG As Boolean) As Boolean
        ' Mirror of ERACE_LockID for unlocked entries. UNDO_FLG decides whether the deletion is
        ' recorded, keyed by the entity's INDEX_ID rather than its BASE_ID.
        Dim i As Integer, k As Integer = -99
        If ENT_DATA Is Nothing Then Return False
        For i = 0 To ENT_DATA.Length - 1
            With ENT_DATA(i)
                If .DEL_FLG Then Continue For
                If .E_Lock Then Continue For
                If .BASE_ID <> ID Then Continue For
                k = i : Exit For
            End With
        Next
        If k = -99 Then Return False
        ENT_DATA(k).DEL_FLG = True
        ENT_DATA(k).SFL = False
        If UNDO_FLG = True Then
            Call SET_UNDO(ENT_DATA(k).INDEX_ID, UN_NO.DEL, 0)
        End If
        Call DrBmp()
        Pic.Refresh()
        Return True
    End Function

    '要素選択
    Public Function GET_SELECT_ID(ByRef IDs() As Integer) As Integer
        ' IDs always comes back with at least one element, even when the result is 0. Callers must
        ' use the returned count, not IDs.Length: with no selection IDs holds one zero and 0 is
        ' returned.
        ReDim IDs(0)
        If ENT_DATA Is Nothing Then Return 0
        Dim i As Integer
        Dim k As Integer = 0
        For i = 0 To ENT_DATA.Length - 1
            If ENT_DATA(i).DEL_FLG Then Continue For
            If ENT_DATA(i).E_Lock Then Continue For
            If ENT_DATA(i).SFL = False Then Continue For
            ' IDs grows one slot per hit. With two selected entries, IDs(0) and IDs(1) hold their
            ' BASE_IDs and 2 is returned.
            ReDim Preserve IDs(k)
            IDs(k) = ENT_DATA(i).BASE_ID
            k += 1
        Next
        Return k
    End Function
    '指定のIDの要素を取得
    Public Function GET_ENT_ID(ByVal ID As Integer, ByRef ENT As ENTITY) As Boolean
        If ENT_DATA Is Nothing Then Return False
        Dim i As Integer
        Dim r As Boolean = False
        Dim k As Integer
        ' The loop does not stop at a match. If several live, unlocked entries share the ID, the
        ' last matching index is the one copied.
        For i = 0 To ENT_DATA.Length - 1
            If ENT_DATA(i).BASE_ID = ID Then
                If ENT_DATA(i).DEL_FLG = False Then
                    If ENT_DATA(i).E_Lock = False Then
                        k = i : r = True
                    End If
                End If
            End If
        Next
        If r = False Then Return False

        With ENT_DATA(k)
            ' Common fields are copied for every type. Type-specific fields are copied only for
            ' the entity's own type, so the other fields of ENT keep whatever the caller passed
            ' in.
            ENT.TYPE = .TYPE
            ENT.CLR1 = .CLR1
            ENT.CLR2 = .CLR2
            ENT.CLR3 = .CLR3
            ENT.N_FLG = .N_FLG
            ENT.CLN1 = .CLN1
            ENT.CLN2 = .CLN2
            ENT.CLN3 = .CLN3
            ENT.LTYPE = .LTYPE
            ENT.LW = .LW
            ENT.ANG = .ANG
            ENT.ANG_X = .ANG_X
            ENT.ANG_Y = .ANG_Y
            Select Case ENT.TYPE
                Case ENT_TYPE.LINE   '直線
                    ENT.P1X = .P1X
                    ENT.P1Y = .P1Y
                    ENT.P2X = .P2X
                    ENT.P2Y = .P2Y
                Case ENT_TYPE.Rect   '四角
                    ENT.S1X = .S1X
                    ENT.S1Y = .S1Y
                    ENT.Width = .Width
                    ENT.Height = .Height
                Case ENT_TYPE.Ellipse  '楕円
                    ENT.D1X = .D1X
                    ENT.D1Y = .D1Y
                    ENT.dWidth = .dWidth
                    ENT.dHeight = .dHeight
                Case ENT_TYPE.YAZI   'Ｙ型引出線
                    ENT.ya1X = .ya1X
                    ENT.ya1Y = .ya1Y
                    ENT.ya2X = .ya2X
                    ENT.ya2Y = .ya2Y
                    ENT.yaH = .yaH
                    ENT.yaH2 = .yaH2
                    ENT.yaL = .yaL
                Case ENT_TYPE.TEXT  'TEXT
                    ENT.TPX = .TPX
                    ENT.TPY = .TPY
                    ENT.STR = .STR
                    ENT.TX_SIZE = .TX_SIZE
                    ENT.M_FONT = .M_FONT
                    ENT.JUST = .JUST
                    ENT.M_HABA = .M_HABA
                Case ENT_TYPE.POLY  '（多角形) 複数個の座標を配列で取得
                    ' The loop variable i is reused safely because k already holds the entity's
                    ' index. The last ReDim leaves ENT.F_POINT exactly as long as the source. An
                    ' empty source array leaves ENT.F_POINT untouched.
                    For i = 0 To .F_POINT.Length - 1
                        ReDim Preserve ENT.F_POINT(i)
                        ENT.F_POINT(i) = .F_POINT(i)
                    Next
                Case ENT_TYPE.IMG '（図形) イメージ
                    ENT.iX = .iX
                    ENT.iY = .iY
                    ENT.iW = .iW
                    ENT.iH = .iH
                    ENT.iBmp = .iBmp
            End Select
        End With

        Return True
    End Function
    '選択中の要素を複数取得
    Public Function GET_SEL_ENTITY(ByRef DATA As List(Of coMain.ENTITY)) As Integer
        ' Returns 0 without touching DATA when there are no entities or SEL_CHECK reports no
        ' selection. Otherwise DATA is replaced with a new list.
        If ENT_DATA Is Nothing Then Return 0
        If SEL_CHECK() = False Then Return 0

        Dim e As ENTITY

        DATA = New List(Of coMain.ENTITY)
        Dim i As Integer
        ' Only DEL_FLG and SFL are tested here, so unlike GET_SELECT_ID this also returns selected
        ' entries that are locked.
        For i = 0 To ENT_DATA.Length - 1
            If ENT_DATA(i).DEL_FLG = True Then Continue For
            If ENT_DATA(i).SFL = False Then Continue For

            ' A fresh ENTITY per iteration keeps values, such as a previous polygon's F_POINT,
            ' from carrying over from one copied entity to the next.
            e = New coMain.ENTITY
            With ENT_DATA(i)
                e.TYPE = .TYPE
                e.CLR1 = .CLR1
                e.CLR2 = .CLR2
                e.CLR3 = .CLR3
                e.N_FLG = .N_FLG
                e.CLN1 = .CLN1
                e.CLN2 = .CLN2
                e.CLN3 = .CLN3
                e.LTYPE = .LTYPE
                e.LW = .LW
                e.ANG = .ANG
                e.ANG_X = .ANG_X
                e.ANG_Y = .ANG_Y
                Select Case e.TYPE
                    Case ENT_TYPE.LINE   '直線
                        e.P1X = .P1X
                        e.P1Y = .P1Y
                        e.P2X = .P2X
                        e.P2Y = .P2Y
                    Case ENT_TYPE.Rect   '四角
                        e.S1X = .S1X
                        e.S1Y = .S1Y
                        e.Width = .Width
                        e.Height = .Height
                    Case ENT_TYPE.Ellipse  '楕円
                        e.D1X = .D1X
                        e.D1Y = .D1Y
                        e.dWidth = .dWidth
                        e.dHeight = .dHeight
                    Case ENT_TYPE.YAZI   'Ｙ型引出線
                        e.ya1X = .ya1X
                        e.ya1Y = .ya1Y
                        e.ya2X = .ya2X
                        e.ya2Y = .ya2Y
                        e.yaH = .yaH
                        e.yaH2 = .yaH2
                        e.yaL = .yaL
                    Case ENT_TYPE.TEXT  'TEXT
                        e.TPX = .TPX
                        e.TPY = .TPY
                        e.STR = .STR
                        e.TX_SIZE = .TX_SIZE
                        e.M_FONT = .M_FONT
                        e.JUST = .JUST
                        e.M_HABA = .M_HABA
                    Case ENT_TYPE.POLY  '（多角形) 複数個の座標を配列で取得
                        ' A separate counter j is needed because i drives the outer loop over
                        ' ENT_DATA.
                        For j As Integer = 0 To .F_POINT.Length - 1
                            ReDim Preserve e.F_POINT(j)
                            e.F_POINT(j) = ENT_DATA(i).F_POINT(j)
                        Next
                    Case ENT_TYPE.IMG '（図形) イメージ
                        e.iX = .iX
                        e.iY = .iY
                        e.iW = .iW
                        e.iH = .iH
                        e.iBmp = .iBmp
                End Select
            End With
            DATA.Add(e)
        Next
        ' The count equals the number of live, selected entities copied into DATA.
        Return DATA.Count
    End Function

End Class
