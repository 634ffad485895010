''' <summary>
''' Prints the drawing. fmPreview2 hands it the entities, the paper size from the printer
''' (PRINT_CW, PRINT_CH) and the sheet size (CW, CH), all in mm, and calls PRINT_P once a page
''' with the page unit set to millimetres. The sheet's centre goes to the paper's centre, at the
''' sheet's scale.
''' </summary>
Public Class CsMEMO_PRINT
    Public ENT_DATA() As CsMain_DATA.ENT
    Public PRINT_CW As Single '用紙幅
    Public PRINT_CH As Single '用紙高
    Public CW As Single
    Public CH As Single

    Public Function PRINT_P(ByVal g As Graphics) As Boolean
        ' The entities are drawn by coMain's own screen routines. That coMain is not disposed:
        ' disposing one clears the command mode that every coMain shares (coMain_ControlRemoved).
        Return New coMain().DRAW_PRINT(g, ENT_DATA, PRINT_CW, PRINT_CH)
    End Function
End Class
