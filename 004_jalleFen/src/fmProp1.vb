''' <summary>
''' Property change of one line, rectangle, ellipse, arrow, freehand line or image. Load reads the
''' globals that CHANGE_PROP sets; OK sets G_PROP_B, and CHANGE_PROP then reads the controls.
''' </summary>
Public Class fmProp1

    Private Sub fmProp1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.B_Color1.BackColor = Color.FromArgb(G_PROP_CL_INDEX1, G_PROP_CL_INDEX2, G_PROP_CL_INDEX3)
        Me.TX1.Text = G_LW_PROP
        Me.CB4.SelectedIndex = G_LINE_PROP_TYPE
        ' The caller disables the fill controls for shapes that have no fill.
        If Me.CkNuri.Enabled Then
            Me.B_Color2.BackColor = Color.FromArgb(G_PROP_CL2_INDEX1, G_PROP_CL2_INDEX2, G_PROP_CL2_INDEX3)
            Me.CkNuri.Checked = (G_PROP_N_FLG = 0)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If IsNumeric(Me.TX1.Text) = False Then
            MsgBox("入力した線幅が不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
            Me.TX1.Focus()
            Exit Sub
        End If
        G_PROP_B = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub B_Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Color1.Click, B_Color2.Click
        Dim B As Button = CType(sender, Button)
        Me.CDL1.Color = B.BackColor
        If Me.CDL1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            B.BackColor = Me.CDL1.Color
        End If
    End Sub
End Class
