''' <summary>
''' Property change of several selected shapes at once. A colour is applied only once it has been
''' chosen here (B_CL1 line, B_CL2 fill); a width of "-" keeps each shape's own. OK sets G_PROP_B.
''' </summary>
Public Class fmProp2
    Public B_CL1 As Boolean = False
    Public B_CL2 As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Trim(Me.TX1.Text) <> "-" AndAlso IsNumeric(Me.TX1.Text) = False Then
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
            If B Is Me.B_Color1 Then B_CL1 = True Else B_CL2 = True
        End If
    End Sub
End Class
