Imports System.Drawing.Printing
Imports System.IO

<TestFixture>
Public Class PrintTests
    ''' <summary>
    ''' The pixel of a page picture (wide by high pixels for a 210 x 297 mm page) where the sheet
    ''' point (x, y) in mm must print: the sheet's centre at the page's centre, Y up.
    ''' </summary>
    Private Shared Function OnPage(ByVal img As Bitmap, ByVal x As Single, ByVal y As Single) As Color
        ' On the 827 x 1169 page, sheet point (0,100) gives column 105/210*827 ≈ 414 and row
        ' 48.5/297*1169 ≈ 191; subtracting y turns the sheet's upward Y into the bitmap's downward
        ' rows.
        Return img.GetPixel(CInt((105 + x) / 210 * img.Width), CInt((148.5 - y) / 297 * img.Height))
    End Function

    Private Shared Function Dark(ByVal c As Color) As Boolean
        ' GetBrightness is HSL lightness from 0 to 1, so black ink passes while pure blue, at 0.5,
        ' does not.
        Return c.GetBrightness() < 0.4
    End Function

    Private Shared Function Mostly(ByVal c As Color, ByVal want As Color) As Boolean
        ' Each channel may differ by up to 59, which lets edge-smoothed pixels still match their
        ' colour.
        Return Math.Abs(CInt(c.R) - want.R) < 60 AndAlso Math.Abs(CInt(c.G) - want.G) < 60 AndAlso Math.Abs(CInt(c.B) - want.B) < 60
    End Function

    <Test>
    Public Sub PrintsEachShapeInPlaceInMillimetres()
        ' A solid blue picture, so any pixel inside the printed image is blue however it is
        ' scaled.
        Dim blue As New Bitmap(10, 10)
        Using g = Graphics.FromImage(blue)
            g.Clear(Color.Blue)
        End Using
        ' Each shape has its own area of the page so that each sample hits one shape; the second
        ' line is selected (SFL) and the third deleted (DEL_FLG), and the assertions show that
        ' selection keeps the print colour and a deleted shape is not printed.
        Dim E() As CsMain_DATA.ENT = {
            New CsMain_DATA.ENT With {.TYPE = 1, .P1X = -50, .P1Y = 100, .P2X = 50, .P2Y = 100, .LW = 1},
            New CsMain_DATA.ENT With {.TYPE = 1, .SFL = True, .P1X = -50, .P1Y = 90, .P2X = 50, .P2Y = 90, .CLR2 = 128, .LW = 1},
            New CsMain_DATA.ENT With {.TYPE = 1, .DEL_FLG = True, .P1X = -50, .P1Y = 80, .P2X = 50, .P2Y = 80, .LW = 1},
            New CsMain_DATA.ENT With {.TYPE = 2, .S1X = -80, .S1Y = 50, .Width = 40, .Height = 20, .LW = 0.5, .CLN1 = 255},
            New CsMain_DATA.ENT With {.TYPE = 2, .S1X = 20, .S1Y = 50, .Width = 40, .Height = 20, .LW = 0.5, .CLN1 = 255, .N_FLG = 1},
            New CsMain_DATA.ENT With {.TYPE = 3, .D1X = -20, .D1Y = 0, .dWidth = 40, .dHeight = 40, .CLN2 = 128},
            New CsMain_DATA.ENT With {.TYPE = 4, .ya1X = -80, .ya1Y = -60, .ya2X = -20, .ya2Y = -60, .yaH = 4, .yaH2 = 8, .yaL = 8, .CLN3 = 255},
            New CsMain_DATA.ENT With {.TYPE = 5, .STR = "MMMM", .TPX = 40, .TPY = -60, .TX_SIZE = 10, .JUST = 4, .M_HABA = 1, .M_FONT = "DejaVu Sans"},
            New CsMain_DATA.ENT With {.TYPE = 6, .F_POINT = {New PointF(-80, -100), New PointF(80, -100)}, .LW = 1, .CLR3 = 255},
            New CsMain_DATA.ENT With {.TYPE = 7, .iX = 60, .iY = -110, .iW = 20, .iH = 20, .iBmp = blue}}
        ' A4 at 100 dots an inch, as a print preview's page.
        Dim page As New Bitmap(827, 1169)
        Using g = Graphics.FromImage(page)
            g.Clear(Color.White)
            ' With millimetre units and a 210 x 297 sheet on a 210 x 297 page, OnPage's mapping of
            ' sheet mm to page pixels holds.
            g.PageUnit = GraphicsUnit.Millimeter
            Dim P As New CsMEMO_PRINT With {.ENT_DATA = E, .PRINT_CW = 210, .PRINT_CH = 297, .CW = 210, .CH = 297}
            P.PRINT_P(g)
        End Using
        Assert.That(Dark(OnPage(page, 0, 100)), "line")
        Assert.That(Mostly(OnPage(page, 0, 90), Color.Green), "selected line, printed in its own colour")
        Assert.That(Mostly(OnPage(page, 0, 80), Color.White), "deleted line")
        Assert.That(Mostly(OnPage(page, -60, 40), Color.Red), "filled rectangle")
        ' The unfilled rectangle spans x 20 to 60 and y 30 to 50: its centre (40,40) must stay
        ' white while its left edge at x 20 is dark.
        Assert.That(Mostly(OnPage(page, 40, 40), Color.White) AndAlso Dark(OnPage(page, 20, 40)), "rectangle with no fill")
        ' The ellipse fills x -20 to 20 and y 0 to -40: its centre (0,-20) is green and y -45,
        ' below it, is white.
        Assert.That(Mostly(OnPage(page, 0, -20), Color.Green) AndAlso Mostly(OnPage(page, 0, -45), Color.White), "ellipse")
        Assert.That(Mostly(OnPage(page, -50, -60), Color.Blue), "arrow")
        ' Samples 30 points 1 mm apart rightward from the text's point; more than 3 dark ones
        ' shows glyphs were drawn without fixing their exact shape.
        Dim ink = Enumerable.Range(0, 30).Count(Function(i) Dark(OnPage(page, 40 + i, -60)))
        Assert.That(ink, [Is].GreaterThan(3), "text")
        Assert.That(Mostly(OnPage(page, 0, -100), Color.Blue), "freehand line")
        ' The image runs 20 mm down from its point (60,-110), so (70,-120) is inside and (70,-135)
        ' is below it.
        Assert.That(Mostly(OnPage(page, 70, -120), Color.Blue) AndAlso Mostly(OnPage(page, 70, -135), Color.White), "image")
    End Sub

    ''' <summary>
    ''' The page that LockEntity's print preview shows, drawn again by the preview's own document.
    ''' </summary>
    Private Shared Function PreviewPage(ByVal d As fmPreview2) As Bitmap
        ' The preview controller keeps each printed page as a picture instead of sending it to a
        ' printer, so the preview's own document can be printed again and read back.
        Dim pc As New PreviewPrintController
        d.PRD1.PrintController = pc
        d.PRD1.Print()
        Return CType(pc.GetPreviewPageInfo()(0).Image, Bitmap)
    End Function

    <Test>
    Public Sub PreviewShowsTheSheetCentredOnA4()
        Using f = Start(Of LockEntity.Form1)()
            Dim page As Bitmap = Nothing
            Answer(Of fmPreview2)(Sub(d)
                                      page = PreviewPage(d)
                                      d.Close()
                                  End Sub)
            ' The preview opens modally; the handler armed above runs inside its loop, takes the
            ' page and closes it, so page is set once PerformClick returns.
            f.CoMain1.TBP3.PerformClick()
            Assert.That(page.Height / page.Width, [Is].EqualTo(297 / 210).Within(0.02))
            ' The frame, 190 x 277 mm, 10 mm inside each edge of the paper.
            For Each p In {New PointF(0, 138.5), New PointF(0, -138.5), New PointF(-95, 0), New PointF(95, 0)}
                Assert.That(Dark(OnPage(page, p.X, p.Y)), p.ToString)
            Next
            ' y 141 lies above the frame's top edge at 138.5 and x -97.5 left of its edge at -95,
            ' both inside the paper's margin, so both must be white.
            Assert.That(Mostly(OnPage(page, 0, 141), Color.White) AndAlso Mostly(OnPage(page, -97.5, 0), Color.White))
            ' The title.
            Assert.That(Enumerable.Range(-17, 34).Count(Function(i) Dark(OnPage(page, i, 123.5))), [Is].GreaterThan(5))
        End Using
    End Sub

    <Test>
    Public Sub PrintsToThePdfPrinter()
        ' A new PDF in the user's PDF folder shows the print reached the printer; the folder is
        ' created so that listing it cannot fail.
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(dir)
        Dim before = Directory.GetFiles(dir, "*.pdf")
        Using f = Start(Of LockEntity.Form1)()
            Answer(Of fmPreview2)(Sub(d)
                                      ' Armed before ToolStripButton2 is pressed, so the print
                                      ' dialog that the press opens is accepted from within its
                                      ' own loop.
                                      Answer(Of Form)(Sub(p) p.AcceptButton.PerformClick(), "DialogForm")
                                      d.ToolStripButton2.PerformClick()
                                  End Sub)
            f.CoMain1.TBP3.PerformClick()
        End Using
        Dim pdf As String = Nothing
        ' Waits up to 30 s for a PDF absent from the earlier listing and longer than zero bytes,
        ' since the printer writes it outside the test's control.
        Assert.That(WaitFor(Function()
                                pdf = Directory.GetFiles(dir, "*.pdf").Except(before).FirstOrDefault()
                                Return pdf IsNot Nothing AndAlso New FileInfo(pdf).Length > 0
                            End Function, 30000), "no PDF from the printer")
        ' A non-zero length does not show the writing has finished, so the file gets a short pause
        ' before it is read.
        Threading.Thread.Sleep(500)
        Dim png As String = Path.Combine(Path.GetTempPath(), "jalleFen-print")
        ' pdftoppm renders the page at 40 dpi, and with -singlefile it writes exactly png &
        ' ".png", without a page number in the name.
        Process.Start("pdftoppm", $"-r 40 -png -singlefile ""{pdf}"" ""{png}""").WaitForExit()
        Using page As New Bitmap(png & ".png")
            Assert.That(page.Height / page.Width, [Is].EqualTo(297 / 210).Within(0.02))
            Assert.That(Dark(OnPage(page, 0, 138.5)) AndAlso Dark(OnPage(page, -95, 0)), "frame")
        End Using
    End Sub
End Class
