''' <summary>
''' 基本設定: the arrow's shaft width (H_YAZI), tip width (SH_YAZI) and tip length (SL_YAZI), in
''' mm. B_FLG is set only by an OK whose three values are all numbers.
''' </summary>
Public Class fmEDIT_SET
    Public H_YAZI As Single
    Public SH_YAZI As Single
    Public SL_YAZI As Single
    Public B_FLG As Boolean = False

    Private Sub fmEDIT_SET_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TX1.Text = H_YAZI.ToString
        TX2.Text = SH_YAZI.ToString
        TX3.Text = SL_YAZI.ToString
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each box is checked in turn; the first bad one gets the message and the focus.
        For Each T As TextBox In New TextBox() {TX1, TX2, TX3}
            If IsNumeric(T.Text) = False Then
                MsgBox("入力した値が不正です。", MsgBoxStyle.Critical, G_PROG_TITLE)
                T.Focus()
                Exit Sub
            End If
        Next
        H_YAZI = CSng(TX1.Text)
        SH_YAZI = CSng(TX2.Text)
        SL_YAZI = CSng(TX3.Text)
        B_FLG = True
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
