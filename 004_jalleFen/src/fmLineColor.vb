''' <summary>
''' 線色の設定: fmNuriColor without the fill check box. B_COLOR holds the colour in and out, and
''' B_CT is set only by OK.
''' </summary>
Public Class fmLineColor
    Inherits fmNuriColor

    Private Sub fmLineColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CHK1.Visible = False
        Me.Text = "線色の設定"
    End Sub
End Class
