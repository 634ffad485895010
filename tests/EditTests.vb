''' <summary>
''' Exercises the canvas's editing commands through the COMMAND and LockEntity sample forms. These
''' cover drawing each shape kind, freehand strokes, text and images, zoom windows and scroll bars,
''' selection and deletion, move, copy and stacking, end-handle drags, and undo and redo. Each test
''' builds shapes with button clicks and simulated mouse input, then reads back the shape list or
''' the current selection. Selected, Line, Drag and Key are small helpers that the tests combine.
''' Drag sends a press, two moves and a release, so every command sees movement between press and
''' release.
''' </summary>
<TestFixture>
Public Class EditTests
    Private Shared Function Selected(ByVal c As coMain) As List(Of coMain.ENTITY)
        ' GET_SEL_ENTITY fills l by reference. If it leaves l as Nothing, an empty list is
        ' returned, so Count, Single and Is.Empty still work with no selection.
        Dim l As List(Of coMain.ENTITY) = Nothing
        c.GET_SEL_ENTITY(l)
        Return If(l, New List(Of coMain.ENTITY))
    End Function

    ''' <summary>
    ''' Draws a line from (x1, y1) to (x2, y2) with COMMAND's 線 button and two clicks.
    ''' </summary>
    Private Shared Sub Line(ByVal f As COMMAND.Form1, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim c = f.CoMain1
        Steps(c, Sub() f.Button5.PerformClick(), Sub() Click(c.Pic, At(c, x1, y1)), Sub() Click(c.Pic, At(c, x2, y2)))
    End Sub

    Private Shared Sub Drag(ByVal c As Control, ByVal a As Point, ByVal b As Point)
        Mouse(c, "Down", a)
        ' The midpoint uses integer division, so a drag from (10, 20) to (31, 40) moves through
        ' (20, 30).
        Mouse(c, "Move", New Point((a.X + b.X) \ 2, (a.Y + b.Y) \ 2))
        Mouse(c, "Move", b)
        Mouse(c, "Up", b)
        ' DoEvents lets queued window messages run before the caller asserts.
        Application.DoEvents()
    End Sub

    <Test>
    Public Sub TwoClickShapesTakeTheCurrentSettingsAndRightClickCancels()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            c.LINE_COLOR = Color.Red
            c.LINE_WIDTH = 1
            c.P_L_TYPE = 2
            c.E_FILL = True
            c.NURI_COLOR = Color.Blue
            ' The four commands run with the same two corners, in an order that gives types 1, 3,
            ' 4 and 2.
            For Each run As Action In {Sub() f.Button5.PerformClick(), Sub() f.Button6.PerformClick(), Sub() f.Button7.PerformClick(), Sub() c.COMMAND_RECTANG()}
                Steps(c, run, Sub() Click(c.Pic, At(c, -40, 20)), Sub() Click(c.Pic, At(c, 40, -20)))
            Next
            ' A right click after the first point, or two right clicks after Button6's first
            ' point, ends the command without adding a shape, so only four shapes remain.
            Steps(c, Sub() f.Button5.PerformClick(), Sub() Click(c.Pic, At(c, -40, 20), MouseButtons.Right))
            Steps(c, Sub() f.Button6.PerformClick(), Sub() Click(c.Pic, At(c, -40, 20)), Sub() Click(c.Pic, At(c, 0, 0), MouseButtons.Right), Sub() Click(c.Pic, At(c, 0, 0), MouseButtons.Right))
            Dim l = Shapes(c)
            Assert.That(l.Select(Function(s) s.TYPE), [Is].EqualTo({1, 3, 4, 2}))
            Assert.That(l.All(Function(s) s.CLR1 = 255 AndAlso s.CLR3 = 0 AndAlso s.LW = 1 AndAlso s.LTYPE = 2))
            ' Every shape after the line takes E_FILL and the blue NURI_COLOR, reading back as
            ' N_FLG 0 and third channel 255.
            Assert.That(l.Skip(1).All(Function(s) s.N_FLG = 0 AndAlso s.CLN3 = 255))
            Assert.That({l(0).P1X, l(0).P1Y, l(0).P2X, l(0).P2Y}, [Is].EqualTo({-40, 20, 40, -20}).Within(2))
            ' The rectangle starts at the first corner (-40, 20) and spans 40 - (-40) = 80 by 20 -
            ' (-20) = 40.
            Assert.That({l(3).S1X, l(3).S1Y, l(3).Width, l(3).Height}, [Is].EqualTo({-40, 20, 80, 40}).Within(2))
        End Using
    End Sub

    <Test>
    Public Sub FreehandStrokesFollowEachOtherUntilRightClick()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            f.Button8.PerformClick()
            ' Button8 is pressed once, yet the second drag starts a new stroke. The right click
            ' ends the command, so the third drag adds nothing.
            Drag(c.Pic, At(c, -40, 0), At(c, 40, 10))
            Drag(c.Pic, At(c, -40, -20), At(c, 40, -30))
            Click(c.Pic, At(c, 0, 0), MouseButtons.Right)
            Drag(c.Pic, At(c, -40, 40), At(c, 40, 40))
            Dim l = Shapes(c)
            Assert.That(l.Select(Function(s) s.TYPE), [Is].EqualTo({6, 6}))
            ' A press plus two moves gives the second stroke at least three points, and its last y
            ' is the drag's end, -30.
            Assert.That(l(1).F_POINT.Length, [Is].GreaterThanOrEqualTo(3))
            Assert.That(l(1).F_POINT.Last().Y, [Is].EqualTo(-30).Within(1))

            ' The stroke shows in red while it is drawn, also after the moves that add its points.
            f.Button8.PerformClick()
            Mouse(c.Pic, "Down", At(c, -40, -50))
            Mouse(c.Pic, "Move", At(c, 0, -45))
            Mouse(c.Pic, "Move", At(c, 40, -40))
            Using shot As New Bitmap(c.Pic.Width, c.Pic.Height)
                Using g = Graphics.FromImage(shot)
                    g.CopyFromScreen(c.Pic.PointToScreen(Point.Empty), Point.Empty, shot.Size)
                End Using
                ' (20, -42.5) is halfway along the segment from (0, -45) to (40, -40). Seven pixel
                ' rows around it are scanned to allow for rounding and line width.
                Dim p = At(c, 20, -42.5F)
                Assert.That(Enumerable.Range(-3, 7).Any(Function(d) shot.GetPixel(p.X, p.Y + d).ToArgb() = Color.Red.ToArgb()))
            End Using
            Mouse(c.Pic, "Up", At(c, 40, -40))
            Click(c.Pic, At(c, 0, 0), MouseButtons.Right)

            ' A host's stroke of a single point can be selected and drawn.
            c.putFREE_LINE({New PointF(0, -70)}, 0, 0, 0, 0, 0)
            Drag(c.Pic, At(c, -10, -60), At(c, 10, -80))
            Assert.That(Selected(c).Single().F_POINT.Length, [Is].EqualTo(1))
        End Using
    End Sub

    <Test>
    Public Sub TextIsPlacedWhereClicked()
        Using f = Start(Of LockEntity.Form1)()
            Dim c = f.CoMain1
            ' The count is taken first, so the check does not rely on how many shapes the form
            ' starts with.
            Dim before = Shapes(c).Count
            Answer(Of fmTEXT_IN)(Sub(d)
                                     d.TX1.Text = "承認済"
                                     d.TX2.Text = "8"
                                     d.Button1.PerformClick()
                                 End Sub)
            f.Button4.PerformClick()
            ' After OK, Button4 waits for one click, and the text lands at (10, -60) with TX1's
            ' string and TX2's size.
            Click(c.Pic, At(c, 10, -60))
            Dim t = Shapes(c).Last()
            Assert.That(Shapes(c).Count, [Is].EqualTo(before + 1))
            Assert.That({t.STR, t.TX_SIZE.ToString}, [Is].EqualTo({"承認済", "8"}))
            Assert.That({t.TPX, t.TPY}, [Is].EqualTo({10, -60}).Within(1))
        End Using
    End Sub

    <Test>
    Public Sub ImageIsPlacedByTwoCorners()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "jalleFen-test.bmp")
        ' A blank 40 x 20 bitmap in the temp folder gives a known width to check once the image is
        ' placed.
        Using b As New Bitmap(40, 20)
            b.Save(file, Imaging.ImageFormat.Bmp)
        End Using
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            OpenFile(file)
            ' The file answer is arranged before Button9. The two corners then give -40, 20, 80
            ' and 40, the same sums as for the rectangle.
            Steps(c, Sub() f.Button9.PerformClick(), Sub() Click(c.Pic, At(c, -40, 20)), Sub() Click(c.Pic, At(c, 40, -20)))
            Dim i = Shapes(c).Single()
            Assert.That({i.TYPE, i.iBmp.Width}, [Is].EqualTo({7, 40}))
            Assert.That({i.iX, i.iY, i.iW, i.iH}, [Is].EqualTo({-40, 20, 80, 40}).Within(2))
        End Using
    End Sub

    <Test>
    Public Sub SnapshotIsPlacedAsAnImage()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            Dim size As Size
            Answer(Of fmCaps)(Sub(d)
                                  ' The dialog's size is recorded, because the placed bitmap takes
                                  ' exactly that width and height.
                                  size = d.Size
                                  d.ToolStripButton2.PerformClick()
                              End Sub)
            Steps(c, Sub() f.Button10.PerformClick(), Sub() Click(c.Pic, At(c, -40, 20)), Sub() Click(c.Pic, At(c, 40, -20)))
            Dim i = Shapes(c).Single()
            Assert.That({i.TYPE, i.iBmp.Width, i.iBmp.Height}, [Is].EqualTo({7, size.Width, size.Height}))
            ' Placed at the first corner, at the capture's shape, as wide or as high as the two corners.
            Assert.That({i.iX, i.iY}, [Is].EqualTo({-40, 20}).Within(1))
            Assert.That(i.iW / i.iH, [Is].EqualTo(size.Width / size.Height).Within(2).Percent)
            ' The corners span 80 x 40, a 2:1 box. A wide capture is checked on its width of 80,
            ' and a tall one, say 300 x 600, on its height, doubled so 40 compares with 80.
            Assert.That(If(size.Width >= size.Height, i.iW, i.iH * 2), [Is].EqualTo(80).Within(4))

            ' A capture that can't be saved is reported and ends like a cancel.
            Dim file As String = IO.Path.GetTempPath() & "\CapTEMP.bmp"
            ' Any old file is removed and a directory of the same name is created, so the capture
            ' cannot be written there. Finally deletes that directory again.
            IO.File.Delete(file)
            IO.Directory.CreateDirectory(file)
            Try
                Dim msg = CloseMessage()
                Answer(Of fmCaps)(Sub(d) d.ToolStripButton2.PerformClick())
                f.Button10.PerformClick()
                ' The check waits until a message has appeared, fmCaps has closed and Timer1 has
                ' stopped. The count stays at 1, the earlier snapshot.
                Assert.That(WaitFor(Function() msg() IsNot Nothing AndAlso Not Application.OpenForms.OfType(Of fmCaps)().Any() AndAlso Not c.Timer1.Enabled))
                Assert.That(Shapes(c).Count, [Is].EqualTo(1))
            Finally
                IO.Directory.Delete(file)
            End Try
        End Using
    End Sub

    Private Shared Sub Key(ByVal c As Control, ByVal k As Keys)
        ' The key reaches the canvas through OnPreviewKeyDown, without a real keystroke.
        Raise(c, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(k))
    End Sub

    <Test>
    Public Sub ZoomWindowAndScrollBarsMoveTheView()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            ' Button4 takes two corners as a zoom window: (10, 10) and (50, -10) make 40 x 20 mm
            ' centred on (30, 0).
            Steps(c, Sub() f.Button4.PerformClick(), Sub() Click(c.Pic, At(c, 10, 10)), Sub() Click(c.Pic, At(c, 50, -10)))
            ' The 40 x 20 mm window now fills the canvas around its centre.
            Dim mid = At(c, 30, 0)
            Assert.That({mid.X, mid.Y}, [Is].EqualTo({c.Pic.Width \ 2, c.Pic.Height \ 2}).Within(2))
            ' The 40 mm must span min(W/40, H/20) x 40 pixels. On an 800 x 500 canvas, min(20, 25)
            ' = 20 gives 800 px, within 3 percent.
            Assert.That(At(c, 50, 0).X - At(c, 10, 0).X, [Is].EqualTo(Math.Min(c.Pic.Width / 40, c.Pic.Height / 20) * 40).Within(3).Percent)
            Dim p0 = At(c, 30, 0)
            c.HS1.Value = 46
            c.VS1.Value = 44
            Dim p1 = At(c, 30, 0)
            ' Setting HS1 to 46 moves the point left, and setting VS1 to 44 moves it down the
            ' screen.
            Assert.That(p1.X, [Is].LessThan(p0.X))
            Assert.That(p1.Y, [Is].GreaterThan(p0.Y))
            ' At the bars' ends the view still moves the way the bar went, once.
            c.HS1.Value = 1
            c.VS1.Value = 1
            Dim p2 = At(c, 30, 0)
            c.HS1.Value = 0
            c.VS1.Value = 0
            Dim p3 = At(c, 30, 0)
            ' The step from 1 to 0 moves the point right by what the HS1 change moved it left, and
            ' down by what the VS1 change moved it down.
            Assert.That({p3.X - p2.X, p3.Y - p2.Y}, [Is].EqualTo({p0.X - p1.X, p1.Y - p0.Y}).Within(1))
            ' A window of zero height fits its width.
            f.Button1.PerformClick()
            Line(f, 10, 10, 50, 10)
            Steps(c, Sub() f.Button4.PerformClick(), Sub() Click(c.Pic, At(c, 10, 10)), Sub() Click(c.Pic, At(c, 50, 10)))
            ' With zero height only the width can limit the scale, so the 40 mm span fills the
            ' canvas width.
            Assert.That(At(c, 50, 0).X - At(c, 10, 0).X, [Is].EqualTo(c.Pic.Width).Within(3).Percent)
        End Using
    End Sub

    <Test>
    Public Sub SelectDeselectAndDelete()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            Dim ids() As Integer = Nothing
            ' With nothing selected, GET_SELECT_ID returns 0.
            Assert.That(c.GET_SELECT_ID(ids), [Is].EqualTo(0))
            ' Lines at y = 30, 10, -10 and -30, each from x -40 to 40.
            For y = 30 To -30 Step -20
                Line(f, -40, y, 40, y)
            Next
            ' By a box round the two upper lines, then by a click on the third.
            Drag(c.Pic, At(c, -60, 40), At(c, 60, 0))
            ' The box from y 40 down to 0 takes the lines at 30 and 10. The click on the -10 line
            ' adds to them rather than replacing them, making three.
            Assert.That(Selected(c).Select(Function(s) s.P1Y), [Is].EqualTo({30, 10}).Within(1))
            Click(c.Pic, At(c, 0, -10))
            Assert.That(Selected(c).Count, [Is].EqualTo(3))
            For Each deselect As Action In {Sub() c.TBS2.PerformClick(), Sub() c.CMS1_1.PerformClick(), Sub() Key(c.Pic, Keys.Escape)}
                deselect()
                Assert.That(Selected(c), [Is].Empty)
                ' Each route is followed by a click on the 30 line, so the next route has a
                ' selection to clear.
                Click(c.Pic, At(c, 0, 30))
            Next
            ' Three delete routes run in turn. Button14 removes the 30 line the loop left
            ' selected, the Delete key removes the 10 line and CMS1_2 removes the -10 line,
            ' leaving only -30.
            f.Button14.PerformClick()
            Click(c.Pic, At(c, 0, 10))
            Key(c.Pic, Keys.Delete)
            Click(c.Pic, At(c, 0, -10))
            c.CMS1_2.PerformClick()
            Assert.That(Shapes(c).Select(Function(s) s.P1Y), [Is].EqualTo({-30}).Within(1))
        End Using
    End Sub

    <Test>
    Public Sub LockedShapesAreNeitherSelectedNorDeleted()
        Using f = Start(Of LockEntity.Form1)()
            Dim c = f.CoMain1
            Dim before = Shapes(c).Count
            Click(c.Pic, At(c, 0, 138.5))
            ' A click and a box from (-100, 145) to (100, -145) both select nothing, and Button3
            ' followed by Delete leaves the count unchanged.
            Drag(c.Pic, At(c, -100, 145), At(c, 100, -145))
            Assert.That(Selected(c), [Is].Empty)
            f.Button3.PerformClick()
            Key(c.Pic, Keys.Delete)
            Assert.That(Shapes(c).Count, [Is].EqualTo(before))
        End Using
    End Sub

    <Test>
    Public Sub MoveCopyAndStacking()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            c.E_FILL = True
            Steps(c, Sub() c.COMMAND_RECTANG(), Sub() Click(c.Pic, At(c, -20, 20)), Sub() Click(c.Pic, At(c, 20, -20)))
            ' The filled rectangle spans -20 to 20 and the ellipse spans x 0 to 40, y -10 to 10,
            ' so they overlap at x = 10.
            Steps(c, Sub() f.Button6.PerformClick(), Sub() Click(c.Pic, At(c, 0, 10)), Sub() Click(c.Pic, At(c, 40, -10)))
            ' The ellipse, drawn last, is on top where the two overlap; to the back, then to the front.
            Dim topAt = Function(x As Single) As Integer
                            ' topAt clears the selection with CMS1_1, clicks at (x, 0) and returns
                            ' the single selected shape's type: 3 for the ellipse, 2 for the
                            ' rectangle.
                            c.CMS1_1.PerformClick()
                            Click(c.Pic, At(c, x, 0))
                            Return Selected(c).Single().TYPE
                        End Function
            Assert.That(topAt(10), [Is].EqualTo(3))
            ' CMS1_6 with the ellipse selected puts it behind the rectangle. x = 35 lies only in
            ' the ellipse, so topAt selects it there and CMS1_5 brings it back on top.
            Steps(c, Sub() c.CMS1_6.PerformClick())
            Assert.That(topAt(10), [Is].EqualTo(2))
            topAt(35)
            Steps(c, Sub() c.CMS1_5.PerformClick())
            Assert.That(topAt(10), [Is].EqualTo(3))
            c.CMS1_1.PerformClick()
            Click(c.Pic, At(c, -15, 0))
            ' CMS1_3 with (0, 0) to (50, 0) shifts the rectangle's corner from (-20, 20) to (30,
            ' 20).
            Steps(c, Sub() c.CMS1_3.PerformClick(), Sub() Click(c.Pic, At(c, 0, 0)), Sub() Click(c.Pic, At(c, 50, 0)))
            Click(c.Pic, At(c, 60, 0))
            ' The click at 60 selects the shifted rectangle, and CMS1_4 with (0, 0) to (0, -60)
            ' adds one at (30, -40). No rectangle remains at -20, so CMS1_3 moved rather than
            ' copied.
            Steps(c, Sub() c.CMS1_4.PerformClick(), Sub() Click(c.Pic, At(c, 0, 0)), Sub() Click(c.Pic, At(c, 0, -60)))
            Dim rects = Shapes(c).Where(Function(s) s.TYPE = 2).Select(Function(s) New PointF(s.S1X, s.S1Y)).ToList()
            Assert.That(rects.Select(Function(p) p.X).OrderBy(Function(v) v), [Is].EqualTo({30, 30}).Within(2))
            Assert.That(rects.Select(Function(p) p.Y).OrderBy(Function(v) v), [Is].EqualTo({-40, 20}).Within(2))
        End Using
    End Sub

    <Test>
    Public Sub HandlesResizeAndUndoRedoEachStep()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            Line(f, -40, 0, 40, 0)
            Line(f, -40, 30, 40, 30)
            Click(c.Pic, At(c, 0, 0))
            ' Dragging the selected line's end from (40, 0) to (40, -30) moves only that end.
            Drag(c.Pic, At(c, 40, 0), At(c, 40, -30))
            Dim ends = Function() Shapes(c).Select(Function(s) s.P2Y).ToArray()
            Assert.That(ends().OrderBy(Function(v) v), [Is].EqualTo({-30, 30}).Within(1))
            c.CMS1_1.PerformClick()
            Click(c.Pic, At(c, 0, 30))
            f.Button14.PerformClick()
            Assert.That(ends().OrderBy(Function(v) v), [Is].EqualTo({-30}).Within(1))
            ' Undo steps back one action at a time: the delete, then the end drag back to 0, then
            ' the second line. The two redos reapply the second line, then the drag.
            c.TBS3.PerformClick()
            Assert.That(ends().OrderBy(Function(v) v), [Is].EqualTo({-30, 30}).Within(1))
            c.TBS3.PerformClick()
            Assert.That(ends().OrderBy(Function(v) v), [Is].EqualTo({0, 30}).Within(1))
            c.TBS3.PerformClick()
            Assert.That(ends().OrderBy(Function(v) v), [Is].EqualTo({0}).Within(1))
            c.TBS4.PerformClick()
            c.TBS4.PerformClick()
            Assert.That(ends().OrderBy(Function(v) v), [Is].EqualTo({-30, 30}).Within(1))
        End Using
    End Sub

    <Test>
    Public Sub MemoryClearKeepsTheCanvasWorking()
        Using f = Start(Of COMMAND.Form1)()
            Dim c = f.CoMain1
            Line(f, -40, 0, 40, 0)
            Line(f, -40, 30, 40, 30)
            Line(f, -40, -30, 40, -30)
            Click(c.Pic, At(c, 0, 0))
            f.Button14.PerformClick()
            f.Button15.PerformClick()
            ' After Button14 deletes the 0 line and Button15 runs, a click still selects the -30
            ' line.
            Click(c.Pic, At(c, 0, -30))
            Assert.That(Selected(c).Single().P1Y, [Is].EqualTo(-30).Within(1))
            Steps(c, Sub() c.CMS1_3.PerformClick(), Sub() Click(c.Pic, At(c, 0, -30)), Sub() Click(c.Pic, At(c, 0, -40)))
            ' One TBS3 reverts only the move from -30 to -40, so the deleted 0 line stays gone and
            ' -30 and 30 remain.
            c.TBS3.PerformClick()
            Assert.That(Shapes(c).Select(Function(s) s.P1Y).OrderBy(Function(v) v), [Is].EqualTo({-30, 30}).Within(1))
            Click(c.Pic, At(c, 0, 30))
            ' A click still selects the untouched line at 30.
            Assert.That(Selected(c).Single().P1Y, [Is].EqualTo(30).Within(1))
        End Using
    End Sub
End Class
