''' <summary>
''' Collects a text string and its drawing settings (font, size, colour, one of nine anchor
''' positions, width factor and angle) in a dialog that reads and writes shared globals. Load fills
''' the controls from those globals. OK checks size, width factor and angle in that order and stops
''' at the first bad field with a message and focus on it. Only after every check passes does it
''' copy all values back and close, so a rejected entry leaves the globals as they were. Cancel
''' closes without writing anything, but the colour picker writes its globals as soon as a colour is
''' chosen.
''' </summary>
Public Class fmTEXT_IN
    Function mmTopoint(ByVal mm As Single) As Single
        ' Divides by 0.35, so 3.5 mm gives 10.
        Return mm / 0.35
    End Function
    Private Sub fmTEXT_IN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        'ComboにFont名のセット
        For i = 0 To G_FONT_NAME.Length - 1
            ' Empty slots in the font array are skipped, so the list holds only the names that are
            ' set.
            If G_FONT_NAME(i) Is Nothing = False Then
                CB1.Items.Add(G_FONT_NAME(i))
            End If
        Next
        CB1.Text = MEM_FONT

        TX2.Text = MEM_SIZE.ToString

        'テキスト色
        B_Color1.BackColor = Color.FromArgb(TEXT_COLOR_R, TEXT_COLOR_G, TEXT_COLOR_B)

        CB2.Items.Clear()
        CB2.Items.Add("左上")
        CB2.Items.Add("中上")
        CB2.Items.Add("右上")
        CB2.Items.Add("左中")
        CB2.Items.Add("中中")
        CB2.Items.Add("右中")
        CB2.Items.Add("左下")
        CB2.Items.Add("中下")
        CB2.Items.Add("右下")
        ' MEM_JUST is 1-based and must be 1 to 9 here; for example, 5 selects index 4, "中中".
        CB2.SelectedIndex = MEM_JUST - 1

        S_TX2.Text = MEM_KEISUU.ToString
        S_TX3.Text = MEM_ANG.ToString

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'キャンセル

        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'OK

        Dim E_C As Single

        ' Blank text closes the form as if cancelled, with no globals written and no error shown.
        If Trim(TX1.Text) = "" Then
            Me.Close()
            Exit Sub
        End If

        If Trim(TX2.Text) = "" Then
            MsgBox("入力したサイズが不正です。", vbOKOnly + vbCritical, G_PROG_TITLE)
            TX2.Focus()
            Exit Sub
        Else
            Try
                ' CSng rejects text that the key filter lets through, such as "1.2.3", and that
                ' text lands in the catch.
                E_C = CSng(Trim(TX2.Text))
            Catch ex As Exception
                MsgBox("入力したサイズが不正です。", vbOKOnly + vbCritical, G_PROG_TITLE)
                TX2.Focus()
                Exit Sub
            End Try
        End If

        If S_TX2.Text.Trim = "" OrElse Not IsNumeric(S_TX2.Text) Then
            MsgBox("入力した幅係数が不正です。", vbOKOnly + vbCritical, G_PROG_TITLE)
            S_TX2.Focus()
            Exit Sub
        End If

        If S_TX3.Text.Trim = "" Then
            MsgBox("入力した挿入角度が不正です。", vbOKOnly + vbCritical, G_PROG_TITLE)
            S_TX3.Focus()
            Exit Sub
        Else
            Try
                ' The string is converted to Double for the comparison, and non-numeric text
                ' throws into the catch below. Only the upper bound is tested, because the key
                ' filter keeps "-" from being typed.
                If S_TX3.Text >= 360.0# Then
                    MsgBox("入力した挿入角度が不正です。(0～359.9999)", vbOKOnly + vbCritical, G_PROG_TITLE)
                    S_TX3.Focus()
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("入力した挿入角度が不正です。", vbOKOnly + vbCritical, G_PROG_TITLE)
                S_TX3.Focus()
                Exit Sub
            End Try
        End If

        MEM_TEXT = Trim(TX1.Text)                       '文字列
        MEM_FONT = CB1.Text                             'フォント名
        TEXT_COLOR_R = B_Color1.BackColor.R             'テキストカラー
        TEXT_COLOR_G = B_Color1.BackColor.G             'テキストカラー
        TEXT_COLOR_B = B_Color1.BackColor.B             'テキストカラー
        MEM_SIZE = E_C                                  'サイズ

        Try
            ' The width factor was checked above to be a number; only one too large for a Single
            ' falls back to 1.0.
            MEM_KEISUU = S_TX2.Text
        Catch ex As Exception
            MEM_KEISUU = 1.0#
        End Try
        Try
            MEM_ANG = S_TX3.Text
        Catch ex As Exception
            MEM_ANG = 0.0#
        End Try
        Try
            ' The list positions map back to 1 to 9; for example, index 8 ("右下") stores 9.
            MEM_JUST = CB2.SelectedIndex + 1
        Catch ex As Exception
            MEM_JUST = 1
        End Try

        COM_ID = COM_NO.TEXT

        Me.Close()

    End Sub


    Private Sub B_Color1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Color1.Click
        'テキストカラー選択
        CDL1.Color = Color.FromArgb(TEXT_COLOR_R, TEXT_COLOR_G, TEXT_COLOR_B)
        ' The colour globals change here, on the picker's OK, so pressing Cancel on this form
        ' afterwards does not undo the new colour.
        If CDL1.ShowDialog() = DialogResult.OK Then
            With CDL1.Color
                TEXT_COLOR_R = .R                   'テキストカラー
                TEXT_COLOR_G = .G                   'テキストカラー
                TEXT_COLOR_B = .B                   'テキストカラー
            End With
            B_Color1.BackColor = CDL1.Color
        End If

    End Sub

    ''' <summary>
    ''' Only typed keys are filtered. Digits, backspace and "." pass, and pasted text is not
    ''' checked.
    ''' </summary>
    Private Sub TX2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TX2.KeyPress
        Dim con As Integer = 0
        con = Asc(e.KeyChar)
        ' Asc gives the character code, so any key outside "0" to "9" is looked at further.
        If con < Asc("0") Or con > Asc("9") Then
            If con <> Asc(vbBack) AndAlso con <> Asc(".") Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub S_TX2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles S_TX2.KeyPress
        Dim con As Integer = 0
        con = Asc(e.KeyChar)
        ' The filter is the same as for the size box, so several dots can still be typed, and the
        ' OK checks catch that.
        If con < Asc("0") Or con > Asc("9") Then
            If con <> Asc(vbBack) AndAlso con <> Asc(".") Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub S_TX3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles S_TX3.KeyPress
        Dim con As Integer = 0
        con = Asc(e.KeyChar)
        ' The minus sign is blocked here too, which is why only the upper bound is checked on OK.
        If con < Asc("0") Or con > Asc("9") Then
            If con <> Asc(vbBack) AndAlso con <> Asc(".") Then
                e.Handled = True
            End If
        End If
    End Sub
End Class
