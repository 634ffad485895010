<TestFixture>
Public Class CommandTests
    ''' <summary>
    ''' Canvas pixels that 100 mm of the sheet spans.
    ''' </summary>
    Private Shared Function Scale(ByVal f As COMMAND.Form1) As Integer
        Return At(f.CoMain1, 100, 0).X - At(f.CoMain1, 0, 0).X
    End Function

    <Test>
    Public Sub ZoomsAllInAndOut()
        Using f = Start(Of COMMAND.Form1)()
            f.Button1.PerformClick()
            Dim all = Scale(f)
            ' The whole A4 landscape sheet fits the canvas.
            Assert.That(At(f.CoMain1, 148.5F, 0).X, [Is].LessThan(f.CoMain1.Pic.Width))
            Assert.That(all, [Is].GreaterThan(f.CoMain1.Pic.Width / 4))
            f.Button2.PerformClick()
            Assert.That(Scale(f), [Is].GreaterThan(all))
            f.Button3.PerformClick()
            Assert.That(Scale(f), [Is].LessThan(all))
            f.Button1.PerformClick()
            Assert.That(Scale(f), [Is].EqualTo(all))
        End Using
    End Sub
End Class
