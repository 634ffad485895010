' Lists the drawing entities held by the CoMain1 control as text in TX1. On load, three sample
' shapes are placed through the control. Button1 asks the control for every entity and Button3
' asks only for the selected ones; both walk the returned list and append one labelled block per
' entity, chosen by its TYPE code. Output keeps building up across clicks until Button2 clears
' TX1.
Imports jalleFen

Public Class Form1

    ''' <summary>
    ''' Places an ellipse, a line and a rectangle at fixed coordinates for checking, so the list
    ''' buttons have entities to report.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '確認用
        '円
        CoMain1.putELLIPSE(-140, 100, 20, 20, 0, 0, 0, 0, 0, 0, 0, 1, 0)
        '線
        CoMain1.putLINE(-110, 100, -110, 80, 0, 0, 0, 0, 0)
        '四角
        CoMain1.putRECT(-80, 100, 20, 20, 0, 0, 0, 0, 0, 0, 0, 1, 4)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Starts as Nothing; the loop below relies on a nonzero flag from GET_ENTITY meaning this
        ' list has been filled.
        Dim LIST_ent As List(Of coMain.ENTITY) = Nothing
        Dim flg As Integer = CoMain1.GET_ENTITY(LIST_ent)
        If flg = 0 Then
            ' A zero flag ends the handler with no message and leaves TX1 as it was.
            Exit Sub
        Else

            Dim i As Integer
            ' The index i is the position in the returned list and labels each block, for example
            ' (0), then (1).
            For i = 0 To LIST_ent.Count - 1
                Dim DATA_ent As coMain.ENTITY = LIST_ent(i)
                ' TYPE codes 1 to 7 map to line, rectangle, ellipse, arrow, text, freehand line
                ' and image, and each case reads its own pair of coordinate fields. Any other code
                ' writes nothing, so its index is missing from the output.
                Select Case DATA_ent.TYPE
                    Case 1
                        TX1.Text &= "(" & i.ToString & ")" & "【線】" & vbCrLf
                        TX1.Text &= "(始点)" & DATA_ent.P1X.ToString & "," & DATA_ent.P1Y.ToString & vbCrLf
                        TX1.Text &= "(終点)" & DATA_ent.P2X.ToString & "," & DATA_ent.P2Y.ToString & vbCrLf
                    Case 2
                        TX1.Text &= "(" & i.ToString & ")" & "【四角】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.S1X.ToString & "," & DATA_ent.S1Y.ToString & vbCrLf
                        TX1.Text &= "(幅・高さ)" & DATA_ent.Width.ToString & "," & DATA_ent.Height.ToString & vbCrLf
                    Case 3
                        TX1.Text &= "(" & i.ToString & ")" & "【楕円】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.D1X.ToString & "," & DATA_ent.D1Y.ToString & vbCrLf
                        TX1.Text &= "(幅・高さ)" & DATA_ent.dWidth.ToString & "," & DATA_ent.dHeight.ToString & vbCrLf
                    Case 4
                        TX1.Text &= "(" & i.ToString & ")" & "【矢印】" & vbCrLf
                        TX1.Text &= "(始点)" & DATA_ent.ya1X.ToString & "," & DATA_ent.ya1Y.ToString & vbCrLf
                        TX1.Text &= "(終点)" & DATA_ent.ya2X.ToString & "," & DATA_ent.ya2Y.ToString & vbCrLf
                    Case 5
                        TX1.Text &= "(" & i.ToString & ")" & "【文字】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.TPX.ToString & "," & DATA_ent.TPY.ToString & vbCrLf
                        ' Text entities print the string itself followed by its height, separated
                        ' by a comma.
                        TX1.Text &= "(文字列・高さ)" & DATA_ent.STR & "," & DATA_ent.TX_SIZE.ToString & vbCrLf
                    Case 6
                        TX1.Text &= "(" & i.ToString & ")" & "【自由線】" & vbCrLf
                        ' Freehand lines report only how many vertices F_POINT holds, not the
                        ' points themselves.
                        TX1.Text &= "(頂点数)" & DATA_ent.F_POINT.Count.ToString & vbCrLf
                    Case 7
                        TX1.Text &= "(" & i.ToString & ")" & "【画像】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.iX.ToString & "," & DATA_ent.iY.ToString & vbCrLf
                        TX1.Text &= "(幅・高さ)" & DATA_ent.iW.ToString & "," & DATA_ent.iH.ToString & vbCrLf
                End Select
            Next
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The only place TX1 is reset; both list handlers append with &= and never clear it.
        TX1.Text = ""
    End Sub

    ''' <summary>
    ''' Same listing as Button1_Click, but over the selected entities only.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim LIST_ent As List(Of coMain.ENTITY) = Nothing
        Dim flg As Integer = CoMain1.GET_SEL_ENTITY(LIST_ent)
        If flg = 0 Then
            ' Unlike Button1, a zero flag here is shown to the user as a prompt to select an
            ' element.
            MessageBox.Show("要素を選択してください。")
            Exit Sub
        Else

            Dim i As Integer
            ' Indices restart at 0 on each click, so repeated clicks append blocks that reuse the
            ' same numbers.
            For i = 0 To LIST_ent.Count - 1
                Dim DATA_ent As coMain.ENTITY = LIST_ent(i)
                Select Case DATA_ent.TYPE
                    Case 1
                        TX1.Text &= "(" & i.ToString & ")" & "【線】" & vbCrLf
                        TX1.Text &= "(始点)" & DATA_ent.P1X.ToString & "," & DATA_ent.P1Y.ToString & vbCrLf
                        TX1.Text &= "(終点)" & DATA_ent.P2X.ToString & "," & DATA_ent.P2Y.ToString & vbCrLf
                    Case 2
                        TX1.Text &= "(" & i.ToString & ")" & "【四角】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.S1X.ToString & "," & DATA_ent.S1Y.ToString & vbCrLf
                        TX1.Text &= "(幅・高さ)" & DATA_ent.Width.ToString & "," & DATA_ent.Height.ToString & vbCrLf
                    Case 3
                        TX1.Text &= "(" & i.ToString & ")" & "【楕円】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.D1X.ToString & "," & DATA_ent.D1Y.ToString & vbCrLf
                        TX1.Text &= "(幅・高さ)" & DATA_ent.dWidth.ToString & "," & DATA_ent.dHeight.ToString & vbCrLf
                    Case 4
                        TX1.Text &= "(" & i.ToString & ")" & "【矢印】" & vbCrLf
                        TX1.Text &= "(始点)" & DATA_ent.ya1X.ToString & "," & DATA_ent.ya1Y.ToString & vbCrLf
                        TX1.Text &= "(終点)" & DATA_ent.ya2X.ToString & "," & DATA_ent.ya2Y.ToString & vbCrLf
                    Case 5
                        TX1.Text &= "(" & i.ToString & ")" & "【文字】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.TPX.ToString & "," & DATA_ent.TPY.ToString & vbCrLf
                        TX1.Text &= "(文字列・高さ)" & DATA_ent.STR & "," & DATA_ent.TX_SIZE.ToString & vbCrLf
                    Case 6
                        TX1.Text &= "(" & i.ToString & ")" & "【自由線】" & vbCrLf
                        TX1.Text &= "(頂点数)" & DATA_ent.F_POINT.Count.ToString & vbCrLf
                    Case 7
                        TX1.Text &= "(" & i.ToString & ")" & "【画像】" & vbCrLf
                        TX1.Text &= "(挿入点)" & DATA_ent.iX.ToString & "," & DATA_ent.iY.ToString & vbCrLf
                        TX1.Text &= "(幅・高さ)" & DATA_ent.iW.ToString & "," & DATA_ent.iH.ToString & vbCrLf
                End Select
            Next
        End If

    End Sub
End Class
