''' <summary>
''' Lists nine preset line widths as strings in TX1 and closes on either button; B_CT stays False
''' unless Button1 was pressed, so a caller reads it after closing to tell confirm from cancel.
''' </summary>
Public Class fmLineWidth
    Public B_CT As Boolean = False
    Private Sub fmLineWidth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 線幅
        With TX1
            ' Clearing first leaves exactly these nine entries, from 0 to 3.5.
            .Items.Clear()
            .Items.Add("0")
            .Items.Add("0.3")
            .Items.Add("0.5")
            .Items.Add("1")
            .Items.Add("1.5")
            .Items.Add("2")
            .Items.Add("2.5")
            .Items.Add("3")
            .Items.Add("3.5")
        End With
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        B_CT = True
        Close()
    End Sub

End Class
