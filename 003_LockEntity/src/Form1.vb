' Lays out an expense-claim sheet on the CoMain1 control when the form loads, then lets buttons
' add content to it and replace that content. Draw_Page places the title, a grid of rows, footer
' text, a logo and a small box through CoMain1's putLock calls. Button6 puts a red stamp group
' into that box, and Button5 writes the eight description and amount boxes into the grid rows
' along with their total. Both buttons keep the IDs that CoMain1 returns in form fields, together
' with a flag, so a second click erases what the previous click drew instead of stacking copies.
' The kk1 to kk8 boxes accept only digit keystrokes, and the remaining buttons forward straight to
' CoMain1 commands.
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' IDs of the six stamp items from Button6, indexes 0 to 5. INS turns True after the first
    ''' stamp, so every later click erases these six before drawing again.
    ''' </summary>
    Dim ID(5) As Integer
    Dim INS As Boolean = False

    ''' <summary>
    ''' IDs of the amount texts (kID) and description texts (kkID) for the eight grid rows. A slot
    ''' holds -99 where its box was blank and nothing was drawn.
    ''' </summary>
    Dim kID(7) As Integer
    Dim kkID(7) As Integer
    ''' <summary>
    ''' ID of the total text, replaced on every Button5 click.
    ''' </summary>
    Dim GOUKEI_ID As Integer

    ''' <summary>
    ''' True once Button5 has drawn, so the next click knows there is something to erase.
    ''' </summary>
    Dim kk_b As Boolean = False

    ''' <summary>
    ''' Finds the folder of the running assembly, so logo.jpg is looked up beside the program rather
    ''' than in the working directory.
    ''' </summary>
    Public Function GetAppPath() As String
        Dim fi As New FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Return fi.DirectoryName
    End Function


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Paper settings are applied before Draw_Page lays anything out.
        Me.CoMain1.SET_PAPER(1)
        Me.CoMain1.SET_PAPER_HOUKOU(1)


        Draw_Page()
    End Sub


    Private Function Draw_Page() As Boolean
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single

        x1 = -95
        y1 = 138.5
        x2 = 190
        y2 = 277
        CoMain1.putLockRECT(x1, y1, x2, y2, 0, 0, 0, 1.3, 0, 0, 0, 1, 0)


        x1 = 0
        y1 = 123.5
        Dim str1 As String = "出張旅費清算書"
        CoMain1.putLockTEXT(x1, y1, str1, 10, "ＭＳゴシック", 0, 0, 0, 5, 1.0, 0)


        ' Three vertical lines run from y -50 to 100 at x -85, 55 and 85. They split each row into
        ' a description column 140 wide and an amount column 30 wide. The middle line passes 2 as
        ' its last argument where the outer ones pass 0.
        CoMain1.putLockLINE(-85, -50, -85, 100, 51, 173, 204, 0, 0)
        CoMain1.putLockLINE(55, -50, 55, 100, 51, 173, 204, 0, 2)
        CoMain1.putLockLINE(85, -50, 85, 100, 51, 173, 204, 0, 0)

        ' Fourteen horizontal lines at y = -30, -20, …, 100, with yy rising by 10 on each pass.
        ' The top eight bands, from 20 to 100, take Button5's entries at y 95 down to 25, one per
        ' band.
        Dim yy As Single = -30
        For i As Integer = 0 To 13
            CoMain1.putLockLINE(-85, yy, 85, yy, 51, 173, 204, 0, 0)
            yy = yy + 10
        Next
        ' The bottom edge at -50 closes the band from -50 to -30, where the total label and the
        ' total from Button5 both sit at y -40.
        CoMain1.putLockLINE(-85, -50, 85, -50, 51, 173, 204, 0, 0)

        CoMain1.putLockTEXT(-85, -88.5, "fenvinor", 5, "ＭＳゴシック", 0, 0, 0, 1, 1.0, 0)
        CoMain1.putLockTEXT(-85, -95.5, "ソフトウェア事業部", 4, "ＭＳゴシック", 0, 0, 0, 1, 0.8, 0)

        Dim fnam As String = Path.Combine(GetAppPath(), "logo.jpg")
        Dim ImageX As Bitmap = New Bitmap(fnam)
        ' Keeps the logo's aspect ratio at a fixed width of 60: a 300×100 image gives w = 0.333,
        ' so hh = 20.
        Dim w As Single = ImageX.Height / ImageX.Width
        Dim ww As Single = 60
        Dim hh As Single = ww * w
        CoMain1.putLockIMAGE(ImageX, -85, -114.5, ww, hh)
        ImageX.Dispose()

        ' A 30 by 30 box at 55, -88.5. Button6's ellipse at 57, -90.5 with size 26 lies 2 units in
        ' from each side.
        CoMain1.putLockRECT(55, -88.5, 30, 30, 0, 0, 0, 0, 0, 0, 0, 1, 0)

        CoMain1.putLockTEXT(50, -40, "合計", 5, "ＭＳゴシック", 0, 0, 0, 6, 1.0, 0)
        Return 1
    End Function
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' On a repeat click, the six earlier stamp items are erased first, so only one stamp is
        ' ever shown. ERACE_LockID pairs with the putLock calls that created them.
        If INS = True Then
            For i As Integer = 0 To ID.Length - 1
                CoMain1.ERACE_LockID(ID(i))
            Next
        End If

        ID(0) = CoMain1.putLockELLIPSE(57, -90.5, 26, 26, 255, 0, 0, 1.0, 0, 0, 0, 1, 0)
        ID(1) = CoMain1.putLockLINE(57.350887, -106.5, 82.64911, -106.5, 255, 0, 0, 1.0, 0)
        ID(2) = CoMain1.putLockLINE(57.350887, -100.5, 82.64911, -100.5, 255, 0, 0, 1.0, 0)

        Dim SS As String
        ' The stamp carries today's date in year-month-day order.
        SS = Now.Date.ToString("yyyy年MM月dd日")
        ID(3) = CoMain1.putLockTEXT(70, -103.5, SS, 4, "ＭＳ ゴシック", 255, 0, 0, 5, 0.8, 0)

        Dim ss1 As String = "総務部"
        ID(4) = CoMain1.putLockTEXT(70, -96.5, ss1, 5, "ＭＳ ゴシック", 255, 0, 0, 5, 0.8, 0)


        ' A blank or whitespace-only name falls back to a fixed placeholder name, so the stamp
        ' always has its third line.
        If TX1.Text.Trim = "" Then
            SS = "名なしさん"
        Else
            SS = TX1.Text.Trim
        End If
        ID(5) = CoMain1.putLockTEXT(70, -110.5, SS, 5, "ＭＳ ゴシック", 255, 0, 0, 5, 0.8, 0)

        INS = True
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Erases the previous output before redrawing. Slots holding -99 are skipped because
        ' nothing was drawn for them. The total is erased unconditionally because every click that
        ' set kk_b drew one.
        If kk_b = True Then
            For i As Integer = 0 To kkID.Length - 1
                If kkID(i) <> -99 Then
                    CoMain1.ERACE_ID(kkID(i), False)
                End If
            Next
            For i As Integer = 0 To kID.Length - 1
                If kID(i) <> -99 Then
                    CoMain1.ERACE_ID(kID(i), False)
                End If
            Next

            CoMain1.ERACE_ID(GOUKEI_ID, False)

        End If

        ' Each description box is drawn trimmed at x -15, in its row's band: y 95 for tt1 down to
        ' 25 for tt8. A blank box stores -99 and draws nothing.
        If tt1.Text.Trim = "" Then
            kkID(0) = -99
        Else
            kkID(0) = CoMain1.putTEXT(-15, 95, tt1.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If

        If tt2.Text.Trim = "" Then
            kkID(1) = -99
        Else
            kkID(1) = CoMain1.putTEXT(-15, 85, tt2.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If

        If tt3.Text.Trim = "" Then
            kkID(2) = -99
        Else
            kkID(2) = CoMain1.putTEXT(-15, 75, tt3.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If

        If tt4.Text.Trim = "" Then
            kkID(3) = -99
        Else
            kkID(3) = CoMain1.putTEXT(-15, 65, tt4.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If

        If tt5.Text.Trim = "" Then
            kkID(4) = -99
        Else
            kkID(4) = CoMain1.putTEXT(-15, 55, tt5.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If

        If tt6.Text.Trim = "" Then
            kkID(5) = -99
        Else
            kkID(5) = CoMain1.putTEXT(-15, 45, tt6.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If
        If tt7.Text.Trim = "" Then
            kkID(6) = -99
        Else
            kkID(6) = CoMain1.putTEXT(-15, 35, tt7.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If

        If tt8.Text.Trim = "" Then
            kkID(7) = -99
        Else
            kkID(7) = CoMain1.putTEXT(-15, 25, tt8.Text.Trim, 5, "ＭＳ ゴシック", 0, 0, 0, 5, 1, 0)
        End If

        ' goukei restarts at 0 on every click, so the total reflects only the current boxes. For
        ' example, kk1 = 1200 and kk2 = 3400 with the rest blank gives 4600.
        Dim goukei As Integer = 0


        '金額反映
        If kk1.Text.Trim = "" Then
            kID(0) = -99
        Else
            ' Amounts are drawn untrimmed at x 83 with a different alignment argument (6) from the
            ' descriptions (5). Blank boxes are skipped only after trimming.
            kID(0) = CoMain1.putTEXT(83, 95, kk1.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            ' Text that CInt cannot convert, or that overflows Integer, adds nothing to the total,
            ' although it is still drawn on the sheet, and a message says so.
            Try
                goukei = goukei + CInt(kk1.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If

        ' kk2 to kk8 repeat kk1's steps for the rows at y 85 down to 25, with kID indexes 1 to 7.
        If kk2.Text.Trim = "" Then
            kID(1) = -99
        Else
            kID(1) = CoMain1.putTEXT(83, 85, kk2.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            Try
                goukei = goukei + CInt(kk2.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If

        If kk3.Text.Trim = "" Then
            kID(2) = -99
        Else
            kID(2) = CoMain1.putTEXT(83, 75, kk3.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            Try
                goukei = goukei + CInt(kk3.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If

        If kk4.Text.Trim = "" Then
            kID(3) = -99
        Else
            kID(3) = CoMain1.putTEXT(83, 65, kk4.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            Try
                goukei = goukei + CInt(kk4.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If


        If kk5.Text.Trim = "" Then
            kID(4) = -99
        Else
            kID(4) = CoMain1.putTEXT(83, 55, kk5.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            Try
                goukei = goukei + CInt(kk5.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If

        If kk6.Text.Trim = "" Then
            kID(5) = -99
        Else
            kID(5) = CoMain1.putTEXT(83, 45, kk6.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            Try
                goukei = goukei + CInt(kk6.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If

        If kk7.Text.Trim = "" Then
            kID(6) = -99
        Else
            kID(6) = CoMain1.putTEXT(83, 35, kk7.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            Try
                goukei = goukei + CInt(kk7.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If

        If kk8.Text.Trim = "" Then
            kID(7) = -99
        Else
            kID(7) = CoMain1.putTEXT(83, 25, kk8.Text, 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
            Try
                goukei = goukei + CInt(kk8.Text)
            Catch ex As Exception
                goukei = goukei + 0
                MsgBox("入力した金額が不正です。", MsgBoxStyle.Critical)
            End Try
        End If
        ' The total is drawn even when every amount is blank, showing 0. The "c" format renders it
        ' as currency in the current culture.
        GOUKEI_ID = CoMain1.putTEXT(83, -40, goukei.ToString("c"), 5, "ＭＳ ゴシック", 0, 0, 0, 6, 1, 0)
        ' Set only after the total is drawn, so the next click erases a full set.
        kk_b = True
    End Sub


    Private Sub kk1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk1.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        ' Only the digits "0" through "9", Backspace and Enter get through; any other keystroke is
        ' swallowed. Pasted text never raises KeyPress, so the total must still cope with
        ' non-numeric text.
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same keystroke filter as kk1 applies here and in kk3 to kk8.
    ''' </summary>
    Private Sub kk2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk2.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub kk3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk3.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub kk4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk4.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub kk5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk5.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub kk6_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk6.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub kk7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk7.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub kk8_KeyPress(sender As Object, e As KeyPressEventArgs) Handles kk8.KeyPress
        Dim I As Integer = Asc(e.KeyChar)
        If (I < Asc("0") Or I > Asc("9")) Then
            If I <> Asc(vbBack) Then
                If I <> Asc(vbCr) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' These drawing buttons only forward to CoMain1 commands; nothing is stored on the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object,
             ByVal e As System.EventArgs) Handles Button1.Click

        CoMain1.COMMAND_LINE()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        CoMain1.COMMAND_ELLIPSE()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        CoMain1.COMMAND_TEXT()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        CoMain1.COMMAND_DEL()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        CoMain1.COMMAND_F_LINE()
    End Sub
End Class
