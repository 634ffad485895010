' Partial class coMain holds drawing-editor commands that all work on the shared ENT_DATA entity
' array. SET_USHIRO2 changes the drawing order of the selected entities, COM_COPY copies them by a
' two-point offset, and CHANGE_PROP edits their properties through dialogs. The paper helpers map
' a paper number to a size and name, and the load and ControlRemoved handlers set up and tear down
' the form state. INDEX_ID is expected to equal each entity's array position: SET_INDEX
' establishes it, and COM_COPY keeps it by appending with U_INDEX and G_BASE_ID. Commands finish
' by setting COM_ID back to COM_NO.SECH and COM_KAIZYO to True.
Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Text


Partial Public Class coMain


    ''' <summary>
    ''' Gives the selected, unlocked, undeleted entities the lowest SORT_ID values, keeping their
    ''' relative order, and shifts every other entity up to make room. Example: four entities with
    ''' SORT_ID 0..3, where the ones at 2 and 3 are selected. The others move to 2 and 3, and the
    ''' selected ones become PT_MIN and PT_MIN+1, that is 0 and 1. Returns False when nothing
    ''' qualifies.
    ''' </summary>
    Private Function SET_USHIRO2() As Boolean
        Dim Acom1() As CsMain_DATA.ENT
        Dim Acom2() As CsMain_DATA.ENT
        Dim i As Integer
        Dim PT_S As Integer
        Dim PTS As Integer
        Dim SW As Boolean
        Dim PT_MIN As Integer

        If ENT_DATA Is Nothing Then
            Return False
        End If

        ' The minimum is read before any SORT_ID changes, so the moved block starts where the
        ' lowest entity was.
        PT_MIN = GET_MIN_SORT_ID()

        PT_S = 0
        For i = 0 To ENT_DATA.Length - 1
            With ENT_DATA(i)
                If .DEL_FLG = False AndAlso .E_Lock = False AndAlso .SFL Then
                    ReDim Preserve Acom1(PT_S)
                    Acom1(PT_S) = ENT_DATA(i)
                    PT_S += 1
                End If
            End With
        Next

        ' Acom1 stays Nothing when no entity passed the filter, and then nothing is renumbered or
        ' redrawn.
        If Acom1 Is Nothing Then
            Return False
        End If

        ' Sorting by the current SORT_ID keeps the moved entities in the same order among
        ' themselves.
        Acom2 = (From c In Acom1 Order By c.SORT_ID Select c).ToArray

        SW = False
        ' Compares each array position with the INDEX_IDs in Acom2, so this relies on INDEX_ID
        ' matching the array position. Deleted and locked entities are shifted here too.
        For i = 0 To ENT_DATA.Length - 1
            SW = False
            For PTS = 0 To Acom2.Length - 1
                If Acom2(PTS).INDEX_ID = i Then
                    SW = True
                    Exit For
                End If
            Next
            If SW = False Then
                ' Raising each unmoved entity by the count of moved ones frees the range PT_MIN to
                ' PT_MIN+count-1 for the block below.
                ENT_DATA(i).SORT_ID += Acom2.Length
            End If
        Next

        ' Writes the new numbers through INDEX_ID as an array index and clears SFL, so the moved
        ' entities end up deselected.
        PTS = PT_MIN
        For i = 0 To Acom2.Length - 1
            ENT_DATA(Acom2(i).INDEX_ID).SORT_ID = PTS
            ENT_DATA(Acom2(i).INDEX_ID).SFL = False
            PTS += 1
        Next

        ' The bitmap is rebuilt before Refresh so the repaint shows the new stacking order.
        DrBmp()

        Pic.Refresh()

        COM_ID = COM_NO.SECH
        COM_KAIZYO = True
        Return True
    End Function

    ''' <summary>
    ''' Copy command in two steps: first a base point, then a target point picked with a rubber band
    ''' from it. Each selected entity is duplicated, shifted by target minus base, and appended to
    ''' ENT_DATA with new ids and an undo record. Returns True after copying, and False on cancel or
    ''' on a zero offset.
    ''' </summary>
    Private Function COM_COPY() As Boolean
        Dim i As Integer
        Dim RT1 As Integer
        Dim RET As Integer
        Dim W1X As Single
        Dim W1Y As Single
        Dim W2X As Single
        Dim W2Y As Single
        Dim ACOM1() As CsMain_DATA.ENT
        Dim CPX As Single
        Dim CPY As Single
        Dim PTS As Integer
        Dim SORT_NO As Integer
        Dim E_LEN As Integer

        G_SERCH_DN = False

CP1:
        S_LABEL2.Text = COM_MS4

        COM_ID = COM_NO.COPY
        '            'ポイントを一つ得る
        RET = OpGetPoint(W1X, W1Y)
        ' Return codes 0, 99 and 2 all end the command through Snx2. Any other code accepts the
        ' point as the copy base.
        If RET = 0 Then
            '取消
            Pic.Refresh()
            COM_ID = COM_NO.SECH
            COM_KAIZYO = True
            GoTo Snx2
        ElseIf RET = 99 Then
            '終了
            Pic.Refresh()
            COM_ID = COM_NO.SECH
            COM_KAIZYO = True
            GoTo Snx2
        ElseIf RET = 2 Then
            'RIGHT CLICK
            Pic.Refresh()
            COM_ID = COM_NO.SECH
            COM_KAIZYO = True
            GoTo Snx2
        Else
            '            座標ストア
            MV_P1X = W1X
            MV_P1Y = W1Y
        End If

St2:
        S_LABEL2.Text = COM_MS5
        COM_ID = COM_NO.COPY2
        '座標を一つ求める
        RET = OpGetRubber(W1X, W1Y, W2X, W2Y)
        ' Unlike the first step, code 0 here goes back to CP1 so the base point can be picked
        ' again. Codes 99 and 2 end the command.
        If RET = 0 Then
                'コマンドキャンセル画面再描画実行
            COM_ID = COM_NO.COPY
            Pic.Refresh()
            GoTo CP1
        ElseIf RET = 99 Then
                'コマンドキャンセル画面再描画実行
            Pic.Refresh()
            COM_ID = COM_NO.SECH
            COM_KAIZYO = True
            GoTo Snx2
        ElseIf RET = 2 Then
            'RIGHT CLICK
            Pic.Refresh()
            COM_ID = COM_NO.SECH
            COM_KAIZYO = True
            GoTo Snx2
        Else
        End If

        ' Example: base (10,10) and target (15,12) give an offset of (5,2). A line from (0,0) to
        ' (4,4) is then copied to (5,2) to (9,6).
        CPX = W2X - W1X
        CPY = W2Y - W1Y

        ' When both offset parts are below NERZERO, the copy would sit exactly on the original, so
        ' nothing is copied.
        If Math.Abs(CPX) < NERZERO And Math.Abs(CPY) < NERZERO Then
            Return False
        End If

        '選択されているデータを配列にコピー
        RT1 = 0
        ' Only SFL is tested here, so the copy set is every entity with its selection flag on, in
        ' array order.
        For i = 0 To ENT_DATA.Length - 1
            With ENT_DATA(i)
                If .SFL Then
                    ReDim Preserve ACOM1(RT1)

                    ' A POLY (freehand) entity is not copied whole. Only the fields below are set,
                    ' and F_POINT gets its own new array, so shifting the copy's points leaves the
                    ' original's untouched. Any field not listed keeps its default value in the copy.
                    If .TYPE <> ENT_TYPE.POLY Then
                        ACOM1(RT1) = ENT_DATA(i)
                    End If

                    ACOM1(RT1).TYPE = .TYPE

                    Select Case .TYPE
                        Case ENT_TYPE.LINE
                            ACOM1(RT1).P1X = .P1X + CPX
                            ACOM1(RT1).P1Y = .P1Y + CPY
                            ACOM1(RT1).P2X = .P2X + CPX
                            ACOM1(RT1).P2Y = .P2Y + CPY
                        ' For Rect, Ellipse, TEXT and IMG only the one anchor point is shifted.
                        ' Every other field comes unchanged from the whole-entity copy above.
                        Case ENT_TYPE.Rect
                            ACOM1(RT1).S1X = .S1X + CPX
                            ACOM1(RT1).S1Y = .S1Y + CPY
                        Case ENT_TYPE.Ellipse
                            ACOM1(RT1).D1X = .D1X + CPX
                            ACOM1(RT1).D1Y = .D1Y + CPY
                        Case ENT_TYPE.YAZI
                            ACOM1(RT1).ya1X = .ya1X + CPX
                            ACOM1(RT1).ya1Y = .ya1Y + CPY
                            ACOM1(RT1).ya2X = .ya2X + CPX
                            ACOM1(RT1).ya2Y = .ya2Y + CPY
                        Case ENT_TYPE.TEXT
                            ACOM1(RT1).TPX = .TPX + CPX
                            ACOM1(RT1).TPY = .TPY + CPY
                        Case ENT_TYPE.POLY
                            ACOM1(RT1).INDEX_ID = .INDEX_ID

                            ACOM1(RT1).CL = .CL
                            ACOM1(RT1).CL2 = .CL2

                            ACOM1(RT1).CLR1 = .CLR1
                            ACOM1(RT1).CLR2 = .CLR2
                            ACOM1(RT1).CLR3 = .CLR3
                            ACOM1(RT1).LTYPE = .LTYPE
                            ACOM1(RT1).LW = .LW
                            ACOM1(RT1).SFL = .SFL
                            ACOM1(RT1).ANG = .ANG
                            ACOM1(RT1).ANG_X = .ANG_X
                            ACOM1(RT1).ANG_Y = .ANG_Y

                            ReDim ACOM1(RT1).F_POINT(.F_POINT.Length - 1)
                            For PTS = 0 To .F_POINT.Length - 1
                                ACOM1(RT1).F_POINT(PTS).X = .F_POINT(PTS).X + CPX
                                ACOM1(RT1).F_POINT(PTS).Y = .F_POINT(PTS).Y + CPY
                            Next
                        Case ENT_TYPE.IMG
                            ACOM1(RT1).iX = .iX + CPX
                            ACOM1(RT1).iY = .iY + CPY
                    End Select
                    RT1 += 1
                End If
            End With
        Next

        ' New entries go after the current last element, so existing indexes stay valid and the
        ' next INDEX_ID continues from U_INDEX.
        If RT1 > 0 Then
            ' Copies are numbered above the current maximum, so they are drawn on top, in the same
            ' order they were collected.
            SORT_NO = GET_MAX_SORT_ID() + 1
            E_LEN = ENT_DATA.Length

            For i = 0 To ACOM1.Length - 1
                ReDim Preserve ENT_DATA(E_LEN + i)
                ENT_DATA(E_LEN + i) = ACOM1(i)
                ENT_DATA(E_LEN + i).SORT_ID = SORT_NO
                SORT_NO += 1
                ENT_DATA(E_LEN + i).BASE_ID = G_BASE_ID
                G_BASE_ID += 1
                ENT_DATA(E_LEN + i).INDEX_ID = U_INDEX
                U_INDEX += 1

                ' U_INDEX - 1 is the INDEX_ID just given to this copy, so each copy gets its own
                ' undo entry.
                SET_UNDO(U_INDEX - 1, UN_NO.COPY, 0)
            Next

        End If

        ' Clears the selection, so the originals are no longer selected after the copy.
        SERCH_OFF()

        COM_ID = COM_NO.SECH
        COM_KAIZYO = True
        Return True

Snx2:

        Return False

    End Function
    ''' <summary>
    ''' Sets W and H to the sheet size in millimetres for paper numbers 0 to 4 (B5, A4, B4, A3, A2,
    ''' with JIS B sizes) and stores the name in P_NAME. Example: pNo 1 with HOUKOU 0 gives W=297,
    ''' H=210 and P_NAME "A4".
    ''' </summary>
    Private Function GET_PAPER_SIZEXY(pNo As Integer, HOUKOU As Integer, ByRef W As Single, ByRef H As Single) As Boolean

        Select Case pNo
            ' ---------------------
            Case 0
                P_NAME = "B5"
                ' HOUKOU 0 puts the longer side in W. Any other value swaps the two.
                If HOUKOU = 0 Then
                    '横
                    W = 257
                    H = 182
                Else
                    '縦
                    W = 182
                    H = 257
                End If
                ' ---------------------
            Case 1
                P_NAME = "A4"
                If HOUKOU = 0 Then
                    '横
                    W = 297
                    H = 210
                Else
                    '縦
                    W = 210
                    H = 297
                End If
                ' ---------------------
            Case 2
                P_NAME = "B4"
                If HOUKOU = 0 Then
                    '横
                    W = 364
                    H = 257
                Else
                    '縦
                    W = 257
                    H = 364
                End If
                ' ---------------------
            Case 3
                P_NAME = "A3"
                If HOUKOU = 0 Then
                    '横
                    W = 420
                    H = 297
                Else
                    '縦
                    W = 297
                    H = 420
                End If
                ' ---------------------
            Case 4
                P_NAME = "A2"
                If HOUKOU = 0 Then
                    '横
                    W = 594
                    H = 420
                Else
                    '縦
                    W = 420
                    H = 594
                End If
                ' ---------------------
            Case Else
                ' An unknown number returns False and leaves W, H and P_NAME unchanged.
                Return False

        End Select

        Return True

    End Function
    ''' <summary>
    ''' Uses the same numbering as GET_PAPER_SIZEXY but does not set P_NAME.
    ''' </summary>
    Private Function GET_PAPER_NAME(pNo As Integer) As String

        Dim TP_S As String

        Select Case pNo
            Case 0
                TP_S = "B5"
            Case 1
                TP_S = "A4"
            Case 2
                TP_S = "B4"
            Case 3
                TP_S = "A3"
            Case 4
                TP_S = "A2"
            Case Else
                ' Unlike GET_PAPER_SIZEXY, an unknown number does not fail here; it falls back to
                ' "A4".
                TP_S = "A4"
        End Select
        Return TP_S

    End Function

    ''' <summary>
    ''' Edits properties of the selection. When SEL_CHECK2 is True, fmProp2 changes every selected
    ''' entity at once. Otherwise one entity is taken from SELECT_ID and a dialog matching its type
    ''' is opened. Every path returns True.
    ''' </summary>
    Private Function CHANGE_PROP() As Boolean

        Dim i As Integer

        ' With no usable selection, the method jumps straight to the return without opening a
        ' dialog.
        If SEL_CHECK() = False Then
            GoTo Eee1
        End If

        If SEL_CHECK2() Then
            Dim fm1 As New fmProp2

            ' G_PROP_B is cleared before each dialog and checked afterwards, so changes are
            ' written only when it is True once the dialog has closed.
            G_PROP_B = False

            fm1.ShowDialog()

            If G_PROP_B Then
                For i = 0 To ENT_DATA.Length - 1
                    If ENT_DATA(i).DEL_FLG = False AndAlso ENT_DATA(i).SFL Then

                        ' B_CL1 and B_CL2 decide whether the line colour and the fill colour are
                        ' written. A colour left unflagged keeps each entity's own value.
                        If fm1.B_CL1 Then
                            ENT_DATA(i).CLR1 = fm1.B_Color1.BackColor.R
                            ENT_DATA(i).CLR2 = fm1.B_Color1.BackColor.G
                            ENT_DATA(i).CLR3 = fm1.B_Color1.BackColor.B
                        End If

                        If fm1.B_CL2 Then
                            ENT_DATA(i).CLN1 = fm1.B_Color2.BackColor.R
                            ENT_DATA(i).CLN2 = fm1.B_Color2.BackColor.G
                            ENT_DATA(i).CLN3 = fm1.B_Color2.BackColor.B
                        End If
                        ' A width of "-" leaves each entity's width unchanged. Text that cannot be
                        ' converted to Single throws, the error is swallowed, and the old width
                        ' stays.
                        If Trim(fm1.TX1.Text) <> "-" Then
                            Try
                                ENT_DATA(i).LW = CType(fm1.TX1.Text, Single)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Next
                SERCH_OFF()
            End If


        Else
            Dim RET As Integer

            ' A negative result means no single entity could be picked, and the method ends
            ' without changes.
            RET = SELECT_ID()
            If RET < 0 Then
                GoTo Eee1
            End If

            Select Case ENT_DATA(RET).TYPE
                Case ENT_TYPE.LINE, ENT_TYPE.POLY, ENT_TYPE.IMG
                    Dim fm1 As New fmProp1
                    With fm1
                        ' These types get no fill, so the fill checkbox and fill colour button are
                        ' disabled and greyed.
                        .CkNuri.Enabled = False
                        .B_Color2.BackColor = Drawing.Color.DarkGray
                        .B_Color2.Enabled = False
                    End With

                    ' The entity's current colour, width and line type are copied into globals
                    ' before the dialog is shown.
                    G_PROP_CL_INDEX1 = ENT_DATA(RET).CLR1
                    G_PROP_CL_INDEX2 = ENT_DATA(RET).CLR2
                    G_PROP_CL_INDEX3 = ENT_DATA(RET).CLR3
                    G_LW_PROP = CType(ENT_DATA(RET).LW, String)
                    G_LINE_PROP_TYPE = ENT_DATA(RET).LTYPE

                    G_PROP_B = False

                    fm1.ShowDialog()

                    If G_PROP_B Then
                        ENT_DATA(RET).CLR1 = fm1.B_Color1.BackColor.R
                        ENT_DATA(RET).CLR2 = fm1.B_Color1.BackColor.G
                        ENT_DATA(RET).CLR3 = fm1.B_Color1.BackColor.B
                        Try
                            ENT_DATA(RET).LW = CType(fm1.TX1.Text, Single)
                        Catch ex As Exception
                        End Try
                        ENT_DATA(RET).LTYPE = fm1.CB4.SelectedIndex

                        SERCH_OFF()

                        Pic.Refresh()
                    End If


                Case ENT_TYPE.Rect, ENT_TYPE.Ellipse, ENT_TYPE.YAZI
                    Dim fm1 As New fmProp1

                    G_PROP_CL_INDEX1 = ENT_DATA(RET).CLR1
                    G_PROP_CL_INDEX2 = ENT_DATA(RET).CLR2
                    G_PROP_CL_INDEX3 = ENT_DATA(RET).CLR3

                    G_PROP_CL2_INDEX1 = ENT_DATA(RET).CLN1
                    G_PROP_CL2_INDEX2 = ENT_DATA(RET).CLN2
                    G_PROP_CL2_INDEX3 = ENT_DATA(RET).CLN3

                    ' Besides the line values, these types also pass their fill colour and N_FLG
                    ' before the dialog opens.
                    G_PROP_N_FLG = ENT_DATA(RET).N_FLG

                    G_LINE_PROP_TYPE = ENT_DATA(RET).LTYPE

                    G_LW_PROP = CType(ENT_DATA(RET).LW, String)

                    G_PROP_B = False

                    fm1.ShowDialog()

                    If G_PROP_B Then
                        ENT_DATA(RET).CLR1 = fm1.B_Color1.BackColor.R
                        ENT_DATA(RET).CLR2 = fm1.B_Color1.BackColor.G
                        ENT_DATA(RET).CLR3 = fm1.B_Color1.BackColor.B
                        ' ---------------------------------------------
                        If fm1.CkNuri.Checked Then
                            ENT_DATA(RET).N_FLG = 0
                            ENT_DATA(RET).CLN1 = fm1.B_Color2.BackColor.R
                            ENT_DATA(RET).CLN2 = fm1.B_Color2.BackColor.G
                            ENT_DATA(RET).CLN3 = fm1.B_Color2.BackColor.B
                        Else
                            ENT_DATA(RET).N_FLG = 1
                        End If

                        Try
                            ENT_DATA(RET).LW = CType(fm1.TX1.Text, Single)
                        Catch ex As Exception
                        End Try
                        ENT_DATA(RET).LTYPE = fm1.CB4.SelectedIndex

                        SERCH_OFF()
                    End If

                ' Text entities load colour, size, font, string, angle, M_HABA and JUST into
                ' globals.
                Case ENT_TYPE.TEXT
                    Dim fm1 As New fmTEXT_EDIT

                    G_PROP_CL_INDEX1 = ENT_DATA(RET).CLR1
                    G_PROP_CL_INDEX2 = ENT_DATA(RET).CLR2
                    G_PROP_CL_INDEX3 = ENT_DATA(RET).CLR3

                    G_TX_PROP_SIZE = CType(ENT_DATA(RET).TX_SIZE, String)
                    G_TX_PROP_FONT = ENT_DATA(RET).M_FONT
                    G_TX_PROP = ENT_DATA(RET).STR

                    G_PROP_ANG = ENT_DATA(RET).ANG

                    G_TX_PROP_HABA = ENT_DATA(RET).M_HABA

                    G_TX_PROP_JUST = ENT_DATA(RET).JUST

                    G_PROP_B = False
                    fm1.ShowDialog()

                    If G_PROP_B Then
                        ENT_DATA(RET).CLR1 = fm1.B_Color1.BackColor.R
                        ENT_DATA(RET).CLR2 = fm1.B_Color1.BackColor.G
                        ENT_DATA(RET).CLR3 = fm1.B_Color1.BackColor.B
                        Try
                            ENT_DATA(RET).TX_SIZE = CType(fm1.TX2.Text, Single)
                        Catch ex As Exception
                        End Try
                        ENT_DATA(RET).M_FONT = fm1.CB1.Text
                        ENT_DATA(RET).STR = fm1.TX1.Text

                        ' Angle, M_HABA and JUST are read back from the globals, not from dialog
                        ' controls, so they keep their loaded values unless something changes
                        ' those globals while the dialog is open.
                        ENT_DATA(RET).ANG = G_PROP_ANG

                        ENT_DATA(RET).M_HABA = G_TX_PROP_HABA

                        ENT_DATA(RET).JUST = G_TX_PROP_JUST

                        SERCH_OFF()
                    End If

            End Select

        End If

Eee1:
        Return True

    End Function

    ''' <summary>
    ''' When a control is removed, clears the selection, ends the current command, and drops the
    ''' whole undo history by resetting UNDO_PT and UNDO_DATA.
    ''' </summary>
    Private Sub coMain_ControlRemoved(sender As Object, e As ControlEventArgs) Handles Me.ControlRemoved
        SERCH_OFF()
        COM_ID = COM_NO.NON
        ' OP_GET is changed only when it is -1. Any other value is left as it is.
        If OP_GET = -1 Then
            OP_GET = 2
        End If
        DB_CL()

        UNDO_PT = 0
        UNDO_DATA = Nothing

    End Sub

    ''' <summary>
    ''' Numbers the entities by their array position, as a new or compacted ENT_DATA needs.
    ''' </summary>
    Private Sub SET_INDEX()
        Dim i As Integer
        ' With no entities, both counters start at 0, so the first new entity gets INDEX_ID 0.
        If ENT_DATA Is Nothing Then
            U_INDEX = 0
            G_BASE_ID = 0
        Else
            For i = 0 To ENT_DATA.Length - 1
                ENT_DATA(i).INDEX_ID = i
                ENT_DATA(i).BASE_ID = i
            Next
            ' The counters are set to the count, so the next appended entity gets the next free
            ' number. Example: three entities get ids 0, 1 and 2, and U_INDEX becomes 3.
            U_INDEX = ENT_DATA.Length
            G_BASE_ID = ENT_DATA.Length
        End If
    End Sub

    ''' <summary>
    ''' Sets up painting, numbers the entities, fits the view, and fills the font list and status
    ''' labels. Then it shows or hides toolbar items according to the M_FL and P_FL flags.
    ''' </summary>
    Private Sub coMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim COM_INDEX As Integer

        ' These three styles together make all painting go through the form's own double-buffered
        ' paint.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' Numbering runs first, so ids and counters are consistent before any command can use
        ' them.
        SET_INDEX()

        ZOOM_ALL()
        SET_LABEL()
        COM_ID = COM_NO.SECH

        TBS1.Checked = True

        COM_INDEX = 0

        'フォントファミリーを列挙する
        Dim ffs As System.Drawing.Text.InstalledFontCollection = New System.Drawing.Text.InstalledFontCollection()
        Dim fontFamilies() As FontFamily = ffs.Families
        ' The array is sized for every family, but only families with a Regular style are stored
        ' from index 0. When some are skipped, entries after the last stored one keep their
        ' earlier content, or Nothing if they are new.
        ReDim Preserve G_FONT_NAME(fontFamilies.Length - 1)
        For Each ff As FontFamily In fontFamilies
            '標準スタイルがないフォントを除外する
            If ff.IsStyleAvailable(System.Drawing.FontStyle.Regular) Then
                '項目を追加する
                G_FONT_NAME(COM_INDEX) = ff.Name
                COM_INDEX += 1
            End If
        Next


        S_LABEL_COLOR.ForeColor = L_COLOR
        S_LABEL_COLOR.Text = "線色:" + L_COLOR.R.ToString + "," + L_COLOR.G.ToString + "," + L_COLOR.B.ToString()

        ' Without fill, the label shows the "none" text in black instead of a colour.
        If P_FILL Then
            S_LABEL_FILL.ForeColor = N_COLOR
            S_LABEL_FILL.Text = "塗潰色:" + N_COLOR.R.ToString + "," + N_COLOR.G.ToString + "," + N_COLOR.B.ToString()
        Else
            S_LABEL_FILL.ForeColor = Color.Black
            S_LABEL_FILL.Text = "塗潰色:なし"
        End If

        S_LABEl_H.ForeColor = L_COLOR
        S_LABEl_H.Text = "線幅:" + L_WIDTH.ToString + "mm"

        If P_ST_BAR Then
            ST1.Visible = True
        Else
            ST1.Visible = False
        End If

        ' The first toolbar is shown only when at least one M_FL flag is set. Each False flag then
        ' hides its own button, and for flags 2 and 4 also LS1 or LS2.
        If M_FL1 Or M_FL2 Or M_FL3 Or M_FL4 Or M_FL5 Or M_FL6 Or M_FL7 Or M_FL8 Then
            TB1.Visible = True
        Else
            TB1.Visible = False
        End If

        If M_FL1 = False Then
            TBS1.Visible = False
        End If
        If M_FL2 = False Then
            TBS2.Visible = False
            LS1.Visible = False
        End If
        If M_FL3 = False Then
            TBS3.Visible = False
        End If
        If M_FL4 = False Then
            TBS4.Visible = False
            LS2.Visible = False
        End If
        If M_FL5 = False Then
            TBS5.Visible = False
        End If
        If M_FL6 = False Then
            TBS6.Visible = False
        End If
        If M_FL7 = False Then
            TBS7.Visible = False
        End If
        If M_FL8 = False Then
            TBS8.Visible = False
        End If
        '   -------------------------------------------------------

        If P_FL1 Or P_FL2 Or P_FL3 Or P_FL4 Or P_FL5 Or P_FL6 Or P_FL7 Or P_FL8 Or P_FL9 Or P_FL10 Or P_FL11 Then
            TB2.Visible = True
        Else
            TB2.Visible = False
        End If

        ' The same pattern applies to the second toolbar. P_FL1 to P_FL3 also hide LB1 to LB3
        ' along with their buttons.
        If P_FL1 = False Then
            TBP1.Visible = False
            LB1.Visible = False
        End If
        If P_FL2 = False Then
            TBP2.Visible = False
            LB2.Visible = False
        End If
        If P_FL3 = False Then
            TBP3.Visible = False
            LB3.Visible = False
        End If
        If P_FL4 = False Then
            TBP4.Visible = False
        End If
        If P_FL5 = False Then
            TBP5.Visible = False
        End If
        If P_FL6 = False Then
            TBP6.Visible = False
        End If
        If P_FL7 = False Then
            TBP7.Visible = False
        End If
        If P_FL8 = False Then
            TBP8.Visible = False
        End If
        If P_FL9 = False Then
            TBP9.Visible = False
        End If
        If P_FL10 = False Then
            TBP10.Visible = False
        End If
        If P_FL11 = False Then
            TBP11.Visible = False
        End If

    End Sub

End Class
