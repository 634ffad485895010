''' <summary>
''' Drives GET_ENT's form through its buttons and reads the text box TX1. Button1 lists the sheet's
''' shapes by index, kind and points, and Button2 empties the box. Button3 lists only the selected
''' shapes, and shows a message when none is selected.
''' </summary>
<TestFixture>
Public Class GetEntTests
    <Test>
    Public Sub ListsAllShapesThenClears()
        Using f = Start(Of GET_ENT.Form1)()
            f.Button1.PerformClick()
            Assert.That(f.TX1.Text, Does.Contain("(0)【楕円】" & vbCrLf & "(挿入点)-140,100" & vbCrLf & "(幅・高さ)20,20"))
            Assert.That(f.TX1.Text, Does.Contain("(1)【線】" & vbCrLf & "(始点)-110,100" & vbCrLf & "(終点)-110,80"))
            Assert.That(f.TX1.Text, Does.Contain("(2)【四角】" & vbCrLf & "(挿入点)-80,100"))
            f.Button2.PerformClick()
            Assert.That(f.TX1.Text, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub ListsSelectedShapesOrAsksForOne()
        Using f = Start(Of GET_ENT.Form1)()
            Dim msg = CloseMessage()
            f.Button3.PerformClick()
            Assert.That(msg(), [Is].EqualTo("要素を選択してください。"))
            Assert.That(f.TX1.Text, [Is].Empty)

            ' Sheet point (-110, 90) lies midway on the line from (-110,100) to (-110,80), so this
            ' click selects that line; the selection list numbers it (0) although it is (1) in the
            ' full list.
            Click(f.CoMain1.Pic, At(f.CoMain1, -110, 90))
            f.Button3.PerformClick()
            Assert.That(f.TX1.Text, [Is].EqualTo("(0)【線】" & vbCrLf & "(始点)-110,100" & vbCrLf & "(終点)-110,80" & vbCrLf))
        End Using
    End Sub
End Class
