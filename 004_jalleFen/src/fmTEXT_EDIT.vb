' Lets the user edit text settings that live in shared G_ globals. On load the controls are filled
' from those globals: the font list, colour button, size, text, a nine-way justification list,
' width factor and angle. The OK handler checks each input in turn and stops at the first bad one.
' Once all checks pass, it writes the angle, width factor and justification back and sets G_PROP_B
' to True before closing. Cancel simply closes.
Imports System.Windows.Forms

Public Class fmTEXT_EDIT
    ''' <summary>
    ''' Divides millimetres by 0.35, so 3.5 mm gives 10 points.
    ''' </summary>
    Public Function mmTopoint(ByVal mm As Single) As Single
        mmTopoint = mm / 0.35
    End Function

    Private Sub fmTEXT_EDIT_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        ' Nothing entries in G_FONT_NAME are skipped, so empty slots never appear in the font
        ' list.
        For i = 0 To G_FONT_NAME.Length - 1
            If G_FONT_NAME(i) IsNot Nothing Then
                Me.CB1.Items.Add(G_FONT_NAME(i))
            End If
        Next

        Me.B_Color1.BackColor = Color.FromArgb(G_PROP_CL_INDEX1, G_PROP_CL_INDEX2, G_PROP_CL_INDEX3)
        Me.TX2.Text = G_TX_PROP_SIZE
        Me.CB1.Text = G_TX_PROP_FONT
        Me.TX1.Text = G_TX_PROP


        ' Entries run top, middle, bottom rows, each left, centre, right, so list index plus one
        ' gives justification codes 1 to 9.
        Me.CB2.Items.Clear()
        Me.CB2.Items.Add("左上")
        Me.CB2.Items.Add("中上")
        Me.CB2.Items.Add("右上")
        Me.CB2.Items.Add("左中")
        Me.CB2.Items.Add("中中")
        Me.CB2.Items.Add("右中")
        Me.CB2.Items.Add("左下")
        Me.CB2.Items.Add("中下")
        Me.CB2.Items.Add("右下")
        ' G_TX_PROP_JUST is 1-based; for example, 5 selects index 4, the centre-centre entry.
        Me.CB2.SelectedIndex = G_TX_PROP_JUST - 1

        Me.S_TX2.Text = G_TX_PROP_HABA.ToString()  '幅係数
        Me.S_TX3.Text = G_PROP_ANG.ToString()     '挿入角度

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim A

        ' Blank text closes the form without setting G_PROP_B, the same as cancelling.
        If Trim(Me.TX1.Text) = "" Then
            Me.Close()
            Exit Sub
        End If

        If Trim(Me.TX2.Text) = "" Then
            MsgBox("入力したサイズが不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
            Me.TX2.Focus()
            Exit Sub
        End If

        Try
            ' The conversion acts as a parse check on the size; if it fails, focus returns to the
            ' size box.
            A = CSng(Trim(Me.TX2.Text))
        Catch ex As Exception
            MsgBox("入力したサイズが不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
            Me.TX2.Focus()
            Exit Sub
        End Try

        If Me.S_TX2.Text.Trim = "" Then
            MsgBox("入力した幅係数が不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
            Me.S_TX2.Focus()
            Exit Sub
        End If

        If Me.S_TX3.Text.Trim = "" Then
            MsgBox("入力した挿入角度が不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
            Me.S_TX3.Focus()
            Exit Sub
        End If

        ' The angle must parse and be below 360, so 359.9999 passes and 360 is refused.
        Try
            '挿入角度最大値
            If CDbl(Me.S_TX3.Text) >= 360 Then
                MsgBox("入力した挿入角度が不正です。(0～359.9999)", MsgBoxStyle.Critical, G_PROG_TITLE)
                Me.S_TX3.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("入力した挿入角度が不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
            Me.S_TX3.Focus()
            Exit Sub
        End Try

        ' The angle is stored before the width factor is parsed, so a bad width factor leaves the
        ' new angle in G_PROP_ANG while G_PROP_B stays unchanged.
        G_PROP_ANG = CDbl(Me.S_TX3.Text)     '挿入角度
        Try
            G_TX_PROP_HABA = CSng(Me.S_TX2.Text)  '幅係数
        Catch ex As Exception
            MsgBox("入力した幅係数が不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
            Me.S_TX2.Focus()
            Exit Sub
        End Try

        G_TX_PROP_JUST = Me.CB2.SelectedIndex + 1

        ' Set only after every check has passed, marking the dialog as accepted.
        G_PROP_B = True
        Me.Close()
    End Sub


    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub B_Color1_Click(sender As System.Object, e As System.EventArgs) Handles B_Color1.Click
        ' The dialog opens on the current button colour; cancelling it leaves the colour
        ' unchanged.
        Me.CDL1.Color = Me.B_Color1.BackColor
        If Me.CDL1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.B_Color1.BackColor = Me.CDL1.Color
        End If

    End Sub


    ''' <summary>
    ''' Only digits (48 to 57), backspace (8) and period (46) get through; any other key, such as
    ''' minus (45), is suppressed.
    ''' </summary>
    Private Sub TX2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TX2.KeyPress
        Dim moji As Integer
        moji = Asc(e.KeyChar)


        If moji < 48 Or moji > 57 Then
            If moji <> 8 And moji <> 46 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The width-factor box filters keys the same way as the size box.
    ''' </summary>
    Private Sub S_TX2_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles S_TX2.KeyPress
        Dim moji As Integer
        moji = Asc(e.KeyChar)


        If moji < 48 Or moji > 57 Then
            If moji <> 8 And moji <> 46 Then
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The angle box filters keys the same way, so a minus sign cannot be typed.
    ''' </summary>
    Private Sub S_TX3_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles S_TX3.KeyPress
        Dim moji As Integer
        moji = Asc(e.KeyChar)


        If moji < 48 Or moji > 57 Then
            If moji <> 8 And moji <> 46 Then
                e.Handled = True
            End If
        End If
    End Sub
End Class
