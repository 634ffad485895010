' A movable capture frame: the user drags the form over part of the screen, then either saves the
' pixels beneath it as a bitmap in the temp folder or cancels. MouseDown records the grab point
' and MouseMove shifts the form by the pointer's offset from it. Load and Resize keep the labels
' and the toolstrip centred. Confirming sets G_CAP_B, cancelling clears ckBOO2, and any close sets
' G_CKK, so together these flags report the outcome. The distance, angle and polar-offset helpers
' combine in DRAW_YAZI to build a filled arrow polygon, and the rectangle and ellipse helpers each
' draw one outlined shape.
Option Explicit On

Imports System.Drawing.Drawing2D

Public Class fmCaps
    ''' <summary>
    ''' Approximation of pi used for the perpendicular offsets in DRAW_YAZI.
    ''' </summary>
    Dim PAI As Double = 3.14159265
    ''' <summary>
    ''' Client-coordinate point where the left button went down; MouseMove keeps this point under
    ''' the pointer while the form is dragged.
    ''' </summary>
    Dim mousePoint As Point

    Dim ckBoo As Boolean = True
    ''' <summary>
    ''' Public, and stays True unless the close button clears it before closing.
    ''' </summary>
    Public ckBOO2 As Boolean = True
    Dim ccBoo As Boolean = False


    '*************************************************************************************************
    '    矩形の描画
    '    g        :   グラフィックオブジェクト
    '    pX       :   中心座標
    '    pY       :   中心座標
    '    w        :   横幅
    '    h        :   高さ
    '*************************************************************************************************
    Private Function DRAW_RECTANGLE(ByRef g As Graphics, pX As Single, pY As Single, W As Single, H As Single) As Boolean
        Dim L_Pen As New Pen(Color.Black)

        Dim Wk_W As Single
        Dim Wk_H As Single
        Dim Wk_X As Single
        Dim Wk_Y As Single

        ' The outline is 80% of the requested size and stays centred on (pX, pY). Example: centre
        ' (50, 50), W 100 and H 60 give an 80 x 48 rectangle with its top-left at (10, 26).
        Wk_W = W * 0.8

        Wk_H = H * 0.8

        Wk_X = pX - Wk_W / 2
        Wk_Y = pY - Wk_H / 2

        g.DrawRectangle(L_Pen, Wk_X, Wk_Y, Wk_W, Wk_H)

        L_Pen.Dispose()

        Return True
    End Function
    '*************************************************************************************************
    '    楕円の描画
    '    g        :   グラフィックオブジェクト
    '    pX       :   中心座標
    '    pY       :   中心座標
    '    w        :   横幅
    '    h        :   高さ
    '*************************************************************************************************
    Private Function DRAW_ELLIPSE_H(ByRef g As Graphics, P1X As Single, P1Y As Single, W As Single, H As Single) As Boolean
        Dim PEN_SIZE As Integer = 1
        Dim L_Pen As New Pen(Color.Red, PEN_SIZE)

        ' P1X, P1Y is passed as the top-left corner of the bounding box, as DrawEllipse expects,
        ' not as a centre.
        g.DrawEllipse(L_Pen, P1X, P1Y, W, H)

        L_Pen.Dispose()

        Return True

    End Function
    '*************************************************************************************************
    '    ２点間の距離
    '*************************************************************************************************
    Private Function GET_DIST(P1X As Single, P1Y As Single, P2X As Single, P2Y As Single) As Single
        Dim DX2 As Single
        Dim DY2 As Single
        Dim LEN1 As Single

        DX2 = Math.Abs(P2X - P1X)
        DY2 = Math.Abs(P2Y - P1Y)

        ' Example: (0, 0) to (3, 4) gives 5.
        LEN1 = Math.Sqrt(DX2 ^ 2 + DY2 ^ 2)

        Return LEN1
    End Function
    '*************************************************************************************************
    '    ２点間の角度
    '*************************************************************************************************
    Public Function GET_ANGLE(P1X As Single, P1Y As Single, P2X As Single, P2Y As Single) As Double
        Dim DX2 As Single
        Dim DY2 As Single
        Dim ANG1 As Double

        DY2 = P2Y - P1Y
        DX2 = P2X - P1X

        ' Atan2 returns radians from -π to π. Screen y grows downward, so (0, 0) to (10, 10) gives
        ' π/4, which points down and to the right.
        ANG1 = Math.Atan2(DY2, DX2)

        Return ANG1
    End Function
    '*************************************************************************************************
    '    角度に対する点の算出
    '    パラメータ
    '    pX       :   x座標
    '    pY       :   y座標
    '    l        :   距離
    '    ang      :   角度
    '    outX     :   出力：中心座標X =pX+l * COS(ang)
    '    outY     :   出力：中心座標Y =pY+l * SIN(ang)
    '*************************************************************************************************
    Public Function POLOR(PX As Single, PY As Single, L As Single, ANG As Double, ByRef outX As Single, ByRef outY As Single) As Boolean
        ' Results come back through the ByRef outputs; the Try only turns an exception into False.
        ' Example: (10, 20), L 5 and ANG 0 give (15, 20).
        Try
            outX = PX + L * Math.Cos(ANG)           '--- x座標
            outY = PY + L * Math.Sin(ANG)           '--- y座標

        Catch ER1 As Exception
            Return False

        End Try
        Return True
    End Function
    '*************************************************************************************************
    '    矢印の描画
    '    ４点から９点の多角形に拡張
    '    Ｖ字と矢印の２種類有り
    '
    '       g        :   グラフィックオブジェクト
    '       P1X      :   始点X座標
    '       P1Y      :   始点Y座標
    '       P2X      :   終点X座標
    '       P2Y      :   終点Y座標
    '       HABA     :   矢印の幅
    '       s_tahaka :   矢印の高さ
    '*************************************************************************************************
    Public Function DRAW_YAZI(ByRef g As Graphics, P1X As Single, P1Y As Single, P2X As Single, P2Y As Single, haba As Single, haba2 As Single, s_tahaka As Single) As Boolean
        Dim PEN_SIZE As Integer = 1
        Dim L_Color As Color = Color.Black
        Dim L_Pen As New Pen(L_Color, PEN_SIZE)

        Dim Wk_ANG As Double
        Dim Wk_Leng As Single

        Dim P1_2X As Single
        Dim P1_2Y As Single
        Dim P1_3X As Single
        Dim P1_3Y As Single
        Dim P1_4X As Single
        Dim P1_4Y As Single
        Dim P2_2X As Single
        Dim P2_2Y As Single
        Dim P4_2X As Single
        Dim P4_2Y As Single
        Dim P4_3X As Single
        Dim P4_3Y As Single
        Dim P4_4X As Single
        Dim P4_4Y As Single

        ' The arrow is a seven-point polygon. The shaft is haba wide and runs from P1 for Wk_Leng
        ' - s_tahaka along the line. The head flares haba2/2 beyond each shaft edge and closes at
        ' the tip, P2.
        Wk_ANG = GET_ANGLE(P1X, P1Y, P2X, P2Y)
        Wk_Leng = GET_DIST(P1X, P1Y, P2X, P2Y)

        '-- 矢のていの位置
        Dim wang As Double
        ' wang is perpendicular to the arrow on one side, and adding π below gives the other side.
        ' The wrap keeps it under 2π; cos and sin return the same point either way.
        wang = Wk_ANG + PAI / 2
        If wang > PAI * 2 Then wang -= PAI * 2
        ' Each side is built as a chain of offsets: out to the shaft edge at the base, along to
        ' the start of the head, then out to the barb.
        POLOR(P1X, P1Y, haba / 2, wang, P1_2X, P1_2Y)
        POLOR(P1_2X, P1_2Y, Wk_Leng - s_tahaka, Wk_ANG, P1_3X, P1_3Y)
        POLOR(P1_3X, P1_3Y, haba2 / 2, wang, P1_4X, P1_4Y)

        P2_2X = P2X
        P2_2Y = P2Y

        wang += PAI
        If wang > PAI * 2 Then wang -= PAI * 2
        POLOR(P1X, P1Y, haba / 2, wang, P4_2X, P4_2Y)
        POLOR(P4_2X, P4_2Y, Wk_Leng - s_tahaka, Wk_ANG, P4_3X, P4_3Y)
        POLOR(P4_3X, P4_3Y, haba2 / 2, wang, P4_4X, P4_4Y)

        ' Worked example: P1 (0, 0), P2 (100, 0), haba 10, haba2 10 and s_tahaka 20 give (0,5),
        ' (80,5), (80,10), the tip (100,0), then (80,-10), (80,-5), (0,-5). The points trace up
        ' one side to the tip and back down the other.
        Dim BUFF(6) As PointF

        BUFF(0) = New PointF(P1_2X, P1_2Y)
        BUFF(1) = New PointF(P1_3X, P1_3Y)
        BUFF(2) = New PointF(P1_4X, P1_4Y)
        BUFF(3) = New PointF(P2_2X, P2_2Y)
        BUFF(4) = New PointF(P4_4X, P4_4Y)
        BUFF(5) = New PointF(P4_3X, P4_3Y)
        BUFF(6) = New PointF(P4_2X, P4_2Y)


        g.FillPolygon(Brushes.Black, BUFF, FillMode.Alternate)
        g.DrawPolygon(L_Pen, BUFF)

        L_Pen.Dispose()

        Return True
    End Function

    '*************************************************************************************************
    '   クローズ時
    '*************************************************************************************************
    Private Sub fmCaps_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' FormClosed runs whichever way the form is closed, so G_CKK is set on every close path.
        G_CKK = True


    End Sub

    '*************************************************************************************************
    '   ロード時
    '*************************************************************************************************
    Private Sub fmCaps_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim WK_XX As Single
        Dim WK_YY As Single
        ' Removes the title-bar caption and buttons. The toolstrip is then centred horizontally
        ' and placed 20 pixels above the bottom edge, the same rule Resize applies.
        ControlBox = False
        Text = ""

        ToolStrip1.Focus()

        WK_XX = (Me.Width / 2) - (ToolStrip1.Width / 2)
        WK_YY = Me.Height - (ToolStrip1.Height + 20)

        ToolStrip1.Left = WK_XX
        ToolStrip1.Top = WK_YY
        ckBoo = False

    End Sub
    '*************************************************************************************************
    '   閉じる
    '*************************************************************************************************
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ckBOO2 = False
        Close()

    End Sub

    '*************************************************************************************************
    '   範囲で確定
    '*************************************************************************************************
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' The form is made fully transparent first, so its own labels and toolstrip are not in the
        ' screenshot.
        Opacity = 0

        Dim WK_Pic As New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Dim Pic1 As New Bitmap(Width, Height)
        Dim img_rect As Rectangle
        Dim g As Graphics

        g = Graphics.FromImage(WK_Pic)

        ' Copies the screen area under the form (from its Left, Top, at the form's size) into the
        ' top-left of the full-screen bitmap. The matching rectangle is then drawn into the
        ' form-sized Pic1.
        g.CopyFromScreen(New Point(Left, Top), New Point(0, 0), Pic1.Size)

        img_rect = New Rectangle(0, 0, Me.Width, Me.Height)

        g.Dispose()

        g = Graphics.FromImage(Pic1)

        g.DrawImage(WK_Pic, 0, 0, img_rect, GraphicsUnit.Pixel)
        g.Dispose()

        Dim temppath As String

        temppath = System.IO.Path.GetTempPath

        Try
            ' Writes to a fixed file name in the temp folder, replacing any earlier capture; a
            ' first failure is retried once.
            Pic1.Save(temppath & "\CapTEMP.bmp")

        Catch
            ' If this second attempt also throws, the bitmaps are freed, the user is told and the
            ' form closes with the flag not set, as a cancel does.
            Try
                Pic1.Save(temppath & "\CapTEMP.bmp")
            Catch ex As Exception
                WK_Pic.Dispose()
                Pic1.Dispose()
                MsgBox(ex.Message, MsgBoxStyle.Critical, G_PROG_TITLE)
                Close()
                Exit Sub
            End Try
        End Try

        ' Opacity goes back to 0.6, and G_CAP_B marks a successful capture before the form closes.
        Opacity = 0.6

        G_CAP_B = True

        WK_Pic.Dispose()

        Pic1.Dispose()

        Close()


    End Sub

    '*************************************************************************************************
    '   フォームのマウスダウン
    '*************************************************************************************************
    Private Sub fmCaps_MouseDown(ByVal sender As Object,
                        ByVal e As System.Windows.Forms.MouseEventArgs) _
                        Handles Me.MouseDown
        ' The bitwise And detects the left button even when other buttons are also held.
        If (e.Button And System.Windows.Forms.MouseButtons.Left) =
            System.Windows.Forms.MouseButtons.Left Then
            'クリックした位置を覚えておく
            mousePoint = New Point(e.X, e.Y)
        End If
    End Sub

    '*************************************************************************************************
    '   フォームのマウスムーブ（移動）
    '*************************************************************************************************
    Private Sub fmCaps_MouseMove(ByVal sender As Object,
                        ByVal e As System.Windows.Forms.MouseEventArgs) _
                        Handles Me.MouseMove

        If (e.Button And System.Windows.Forms.MouseButtons.Left) =
            System.Windows.Forms.MouseButtons.Left Then
            'ドラッグ中にマウスが動いた時、Formを移動させる
            Left += (e.X - mousePoint.X)
            ' e is in client coordinates, which move with the form, so adding the offset from the
            ' grab point keeps that point under the pointer. Example: grabbed at (30, 10) with the
            ' pointer now at (35, 12), the form moves 5 right and 2 down.
            Top += (e.Y - mousePoint.Y)
        End If

        ' Any movement over the form shows the move cursor; the toolstrip handlers switch it back
        ' to a hand.
        Cursor = Cursors.SizeAll

    End Sub

    '******************************************************************************************************
    '   描画変化（初期と文字の表示場所再配置）
    '******************************************************************************************************
    Private Sub fmCaps_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    End Sub
    '******************************************************************************************************

    Private Sub fmCaps_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim WKW1 As Integer
        Dim WKW2 As Integer
        Dim WKW3 As Integer
        Dim WK_W1 As Integer
        Dim WK_W2 As Integer
        Dim WK_W3 As Integer
        Dim WK_XX As Single
        Dim WK_YY As Single
        WKW1 = Me.Width
        WKW2 = Label1.Width
        WKW3 = Label2.Width
        ' Each label's Left is set so its centre sits on the form's mid-width, with results
        ' rounded when assigned to Integer. Example: form width 400 and label width 120 give Left
        ' 140.
        WK_W1 = WKW1 / 2
        WK_W2 = WK_W1 - (WKW2 / 2)
        WK_W3 = WK_W1 - (WKW3 / 2)

        Label1.Left = WK_W2
        Label2.Left = WK_W3

        WK_XX = (Me.Width / 2) - (ToolStrip1.Width / 2)
        WK_YY = Me.Height - (ToolStrip1.Height + 20)

        ToolStrip1.Left = WK_XX
        ToolStrip1.Top = WK_YY

        ' Repaints immediately so the moved controls show in their new places.
        Me.Refresh()

    End Sub

    '******************************************************************************************************

    Private Sub ToolStrip1_MouseMove(sender As Object, e As MouseEventArgs) Handles ToolStrip1.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ToolStripButton1_MouseMove(sender As Object, e As MouseEventArgs) Handles ToolStripButton1.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ToolStripButton2_MouseMove(sender As Object, e As MouseEventArgs) Handles ToolStripButton2.MouseMove
        Cursor = Cursors.Hand
    End Sub
End Class
