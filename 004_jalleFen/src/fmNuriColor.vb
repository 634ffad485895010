''' <summary>
''' Lets the user pick a fill colour, shown as B_COLOR's BackColor, and closes on either button;
''' B_CT becomes True only through Button1, marking the choice as confirmed.
''' </summary>
Public Class fmNuriColor
    Public B_CT As Boolean = False

    Private Sub fmNuriColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        B_CT = True
        Close()
    End Sub


    Private Sub B_COLOR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_COLOR.Click


        ' A cancelled colour dialog leaves the previous BackColor unchanged.
        If CDL1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            B_COLOR.BackColor = CDL1.Color
        End If

    End Sub
End Class
