''' <summary>
''' Drives the property, arrow-setting, paper-size, line-colour and line-type dialogs from the
''' GET_ENT and COMMAND sample forms, then checks what reaches the shapes and the canvas fields.
''' Each dialog's answers are set up with Answer before the click that follows, and results are read
''' back through Shapes or the canvas once the click returns. Both the OK and the Cancel path are
''' run, so a value is shown to stick only after the dialog's own OK.
''' </summary>
<TestFixture>
Public Class DialogTests
    <Test>
    Public Sub PropertiesOfOneShapeChangeOnOkOnly()
        Using f = Start(Of GET_ENT.Form1)()
            Dim c = f.CoMain1
            ' The click at (-80, 90) selects one shape. The dialog opens with CkNuri unchecked,
            ' which fmProp1's Load gives when G_PROP_N_FLG is not 0.
            Click(c.Pic, At(c, -80, 90))
            Answer(Of fmProp1)(Sub(d)
                                   Assert.That(d.CkNuri.Checked, [Is].False)
                                   d.B_Color1.BackColor = Color.Red
                                   d.TX1.Text = "2"
                                   d.CB4.SelectedIndex = 2
                                   d.CkNuri.Checked = True
                                   d.B_Color2.BackColor = Color.Lime
                                   d.Button1.PerformClick()
                               End Sub)
            c.CMS1_7.PerformClick()
            Dim r = Shapes(c)(2)
            ' The expected values trace the inputs. Color.Red gives 255, 0, 0, and TX1's "2" and
            ' CB4's index 2 come back as 2 and 2. The checked CkNuri comes back as 0, the inverse
            ' of Load's test (G_PROP_N_FLG = 0), and Color.Lime's green channel gives 255.
            Assert.That({r.CLR1, r.CLR2, r.CLR3, r.LW, r.LTYPE, r.N_FLG, r.CLN2}, [Is].EqualTo({255, 0, 0, 2, 2, 0, 255}))

            Click(c.Pic, At(c, -80, 90))
            Answer(Of fmProp1)(Sub(d)
                                   ' Reopening shows the stored values, and index 2 lists as 点線.
                                   ' Button2 only closes and leaves G_PROP_B unset, so the typed
                                   ' "3" is dropped and 2 remains.
                                   Assert.That({d.TX1.Text, d.CB4.Text}, [Is].EqualTo({"2", "点線"}))
                                   d.TX1.Text = "3"
                                   d.Button2.PerformClick()
                               End Sub)
            c.CMS1_7.PerformClick()
            Assert.That(Shapes(c)(2).LW, [Is].EqualTo(2))
        End Using
    End Sub

    <Test>
    Public Sub PropertiesOfSeveralShapesChangeTogether()
        Using f = Start(Of GET_ENT.Form1)()
            Dim c = f.CoMain1
            Click(c.Pic, At(c, -110, 90))
            Click(c.Pic, At(c, -140, 90))
            Answer(Of fmProp2)(Sub(d)
                                   d.B_Color1.BackColor = Color.Blue
                                   ' Setting BackColor directly skips B_Color_Click, the only code
                                   ' that raises B_CL1, so the flag is set by hand. Without it the
                                   ' blue would not count as chosen.
                                   d.B_CL1 = True
                                   d.TX1.Text = "1.5"
                                   d.Button1.PerformClick()
                               End Sub)
            c.CMS1_7.PerformClick()
            Dim l = Shapes(c)
            ' The two selected shapes take blue (third channel 255) and 1.5. The third, unselected
            ' shape keeps 0/0.
            Assert.That(l.Select(Function(s) s.CLR3 & "/" & s.LW), [Is].EqualTo({"255/1.5", "255/1.5", "0/0"}))
        End Using
    End Sub

    <Test>
    Public Sub ArrowSettingsSizeTheNextArrowAndRefuseBadInput()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            Dim refused As New List(Of String)
            Answer(Of fmEDIT_SET)(Sub(d)
                                      ' An empty box and "abc" both fail IsNumeric. TX1 and TX3
                                      ' still hold the values Load wrote, so TX2 is the first bad
                                      ' box and gets the message and focus.
                                      For Each bad In {"", "abc"}
                                          d.TX2.Text = bad
                                          ' The message reader is armed before each click and read
                                          ' after it, so each refusal's text is collected in
                                          ' order.
                                          Dim msg = CloseMessage()
                                          d.Button1.PerformClick()
                                          refused.Add(msg())
                                      Next
                                      ' Two refusals leave B_FLG False, and Button2 only closes,
                                      ' so the canvas's SH_YAZI stays at 8.
                                      Assert.That(d.B_FLG, [Is].False)
                                      d.Button2.PerformClick()
                                  End Sub)
            f.Button11.PerformClick()
            Assert.That(refused, [Is].EqualTo({"入力した値が不正です。", "入力した値が不正です。"}))
            Assert.That(c.SH_YAZI, [Is].EqualTo(8))

            Answer(Of fmEDIT_SET)(Sub(d)
                                      d.TX1.Text = "3"
                                      d.TX2.Text = "6"
                                      d.TX3.Text = "7"
                                      d.Button1.PerformClick()
                                  End Sub)
            f.Button11.PerformClick()
            Steps(c, Sub() f.Button7.PerformClick(),
                  Sub() Click(c.Pic, At(c, 0, 0)),
                  Sub() Click(c.Pic, At(c, 50, 0)))
            Dim a = Shapes(c).Single()
            ' After OK, the arrow drawn by Button7 from (0, 0) to (50, 0) is type 4 and carries
            ' TX1, TX2 and TX3 as 3, 6 and 7, in that order.
            Assert.That({a.TYPE, a.yaH, a.yaH2, a.yaL}, [Is].EqualTo({4, 3, 6, 7}))
        End Using
    End Sub

    <Test>
    Public Sub PaperSizeResizesTheSheet()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            Answer(Of fmPrint)(Sub(d)
                                   ' The dialog opens on A4 with RD2 checked. Choosing index 3
                                   ' gives A3, and RD2 maps to HOUKOU 0, which paperHoukou reports
                                   ' as "0".
                                   Assert.That({d.CB1.Text, d.RD2.Checked.ToString}, [Is].EqualTo({"A4", "True"}))
                                   d.CB1.SelectedIndex = 3
                                   d.RD2.Checked = True
                                   d.Button1.PerformClick()
                               End Sub)
            f.Button12.PerformClick()
            Assert.That({c.areaSize, c.paperHoukou.ToString}, [Is].EqualTo({"A3", "0"}))
            ' The whole 420 x 297 mm sheet now fits the canvas.
            Dim fit = 0.95 * Math.Min(c.Pic.Width / 420, c.Pic.Height / 297)
            ' As a worked example, an 840 x 700 canvas gives min(2, 2.36) = 2, so fit is 1.9 and
            ' 100 mm spans 190 px, accepted within one pixel.
            Assert.That(At(c, 100, 0).X - At(c, 0, 0).X, [Is].EqualTo(100 * fit).Within(1))
        End Using
    End Sub

    <Test>
    Public Sub StatusBarColourAndTypeDrawTheNextShape()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            c.P_ST_BAR = True
            Answer(Of fmLineColor)(Sub(d)
                                       d.B_COLOR.BackColor = Color.Red
                                       d.Button1.PerformClick()
                                   End Sub)
            c.S_LABEL_COLOR.PerformClick()
            Answer(Of fmLTYPE)(Sub(d)
                                   d.CB4.SelectedIndex = 3
                                   d.Button1.PerformClick()
                               End Sub)
            c.S_LABEL_LTYPE.PerformClick()
            ' CB4's index 3 shows in the label as 短1点鎖線, and the red shows as its three channels.
            Assert.That({c.S_LABEL_COLOR.Text, c.S_LABEL_LTYPE.Text}, [Is].EqualTo({"線色:255,0,0", "線種:短1点鎖線"}))
            Steps(c, Sub() f.Button5.PerformClick(),
                  Sub() Click(c.Pic, At(c, 0, 0)),
                  Sub() Click(c.Pic, At(c, 50, 20)))
            Dim l = Shapes(c).Single()
            ' The next line drawn with Button5 from (0, 0) to (50, 20) takes type 1, the red and
            ' line type 3, and its second end's x rounds to 50.
            Assert.That({l.TYPE, l.CLR1, l.CLR2, l.LTYPE, CInt(l.P2X)}, [Is].EqualTo({1, 255, 0, 3, 50}))
        End Using
    End Sub
End Class
