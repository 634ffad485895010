Public Class fmLTYPE
    ''' <summary>
    ''' The line type shown when the dialog opens; CB4's index is the type chosen.
    ''' </summary>
    Public L_TYPE As Integer = 0
    ''' <summary>
    ''' Only OK sets this True; Cancel or the close box leaves it False.
    ''' </summary>
    Public B_CT As Boolean = False

    Private Sub fmLTYPE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CB4.SelectedIndex = L_TYPE
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        B_CT = True
        Close()
    End Sub
End Class
