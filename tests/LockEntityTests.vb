''' <summary>
''' Checks LockEntity's sheet through the shapes read back from coMain: the locked sheet drawn at
''' start, the rows and total that Button5 writes, the date, section and name that Button6 stamps,
''' and the key filter of the amount boxes. TextAt ties each expected string to one exact point on
''' the sheet, so every assertion pins a cell as well as its text.
''' </summary>
<TestFixture>
Public Class LockEntityTests
    Private Shared Function TextAt(ByVal f As LockEntity.Form1, ByVal x As Single, ByVal y As Single) As String
        ' SingleOrDefault gives Nothing when no TYPE 5 shape sits at that point and throws if two
        ' do, so a string stamped twice fails rather than passing.
        Return Shapes(f.CoMain1).Where(Function(s) s.TYPE = 5 AndAlso s.TPX = x AndAlso s.TPY = y).Select(Function(s) s.STR).SingleOrDefault()
    End Function

    <Test>
    Public Sub DrawsTheLockedSheet()
        Using f = Start(Of LockEntity.Form1)()
            Dim l = Shapes(f.CoMain1)
            Assert.That(l.Count, [Is].EqualTo(25))
            Assert.That(TextAt(f, 0, 123.5), [Is].EqualTo("出張旅費清算書"))
            Assert.That(TextAt(f, -85, -95.5), [Is].EqualTo("ソフトウェア事業部"))
            Dim logo = l.Single(Function(s) s.TYPE = 7)
            Assert.That({logo.iW, logo.iH}, [Is].EqualTo({60.0F, 30.0F}))
            Assert.That(l.Where(Function(s) s.TYPE = 1).Count, [Is].EqualTo(18))
        End Using
    End Sub

    <Test>
    Public Sub WritesRowsAndTotalOnceEachClick()
        Using f = Start(Of LockEntity.Form1)()
            Dim before = Shapes(f.CoMain1).Count
            f.kk1.Text = "abc"
            Dim msg = CloseMessage()
            f.Button5.PerformClick()
            Assert.That(msg(), [Is].EqualTo("入力した金額が不正です。"))
            Assert.That(TextAt(f, -15, 95), [Is].EqualTo("地下鉄 梅田～難波"))
            Assert.That(TextAt(f, 83, 95), [Is].EqualTo("abc"))
            Assert.That(TextAt(f, 83, 45), [Is].EqualTo("20000"))
            ' The expected total is formatted as currency in the current culture and sums only the
            ' numeric amounts, 14500+620+4000+14000+20000 = 53120; the invalid "abc" row adds
            ' nothing.
            Assert.That(TextAt(f, 83, -40), [Is].EqualTo((14500 + 620 + 4000 + 14000 + 20000).ToString("c")))
            ' Armed again so that a message from the second press, where kk1 still holds "abc", is
            ' closed instead of blocking the test.
            CloseMessage()
            f.Button5.PerformClick()
            ' Two presses add 13 shapes in all, a fixed count that catches a press writing its
            ' rows more than once.
            Assert.That(Shapes(f.CoMain1).Count, [Is].EqualTo(before + 6 + 6 + 1))
        End Using
    End Sub

    <Test>
    Public Sub StampsDateSectionAndName()
        Using f = Start(Of LockEntity.Form1)()
            Dim before = Shapes(f.CoMain1).Count
            ' A blank name is stamped as the default name checked below.
            f.TX1.Text = " "
            f.Button6.PerformClick()
            Assert.That(TextAt(f, 70, -103.5), [Is].EqualTo(Now.Date.ToString("yyyy年MM月dd日")))
            Assert.That(TextAt(f, 70, -96.5), [Is].EqualTo("総務部"))
            Assert.That(TextAt(f, 70, -110.5), [Is].EqualTo("名なしさん"))
            f.TX1.Text = "山田"
            f.Button6.PerformClick()
            Assert.That(TextAt(f, 70, -110.5), [Is].EqualTo("山田"))
            ' Two presses add six shapes, yet TextAt finds a single name at (70,-110.5), so the
            ' second stamp replaced the first rather than stacking on it.
            Assert.That(Shapes(f.CoMain1).Count, [Is].EqualTo(before + 6))
        End Using
    End Sub

    <Test>
    Public Sub AmountBoxesTakeDigitsOnly()
        Using f = Start(Of LockEntity.Form1)()
            For Each c As Char In "a-.7"
                Dim e As New KeyPressEventArgs(c)
                Raise(f.kk3, "OnKeyPress", e)
                ' Handled is True for a refused key: the letter, minus and decimal point are
                ' refused, and only the digit 7 passes.
                Assert.That(e.Handled, [Is].EqualTo(c <> "7"c), c)
            Next
        End Using
    End Sub
End Class
