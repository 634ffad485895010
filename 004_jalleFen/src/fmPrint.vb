''' <summary>
''' 用紙サイズ設定. CB1's index is the paper number that GET_PAPER_SIZEXY takes (0 B5, 1 A4, 2 B4,
''' 3 A3, 4 A2); RD1 checked means portrait (HOUKOU 1), RD2 landscape (HOUKOU 0). CK_BOO is set
''' only by OK.
''' </summary>
Public Class fmPrint
    Public HOUKOU As Integer = 0
    Public SIZE_INDEX As Integer = 1
    Public CK_BOO As Boolean = False

    Private Sub fmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CB1.SelectedIndex = SIZE_INDEX
        RD1.Checked = (HOUKOU = 1)
        RD2.Checked = Not RD1.Checked
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CK_BOO = True
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
