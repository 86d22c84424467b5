<TestFixture>
Public Class MJ_ThumbTest

    <Test>
    Public Sub FittedAndCentredSizes()
        Using img As New Bitmap(400, 100), g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.Red)
            Using th As Image = MJ_Thumb.TH_FncThumb(img, 160, 120)
                Assert.That(th.Size, [Is].EqualTo(New Size(160, 40)))
            End Using
            Using th As Image = MJ_Thumb.TH_FncCenterthumb(img, 160, 120), b As New Bitmap(th)
                Assert.That(th.Size, [Is].EqualTo(New Size(160, 120)))
                Assert.That(b.GetPixel(80, 5).ToArgb, [Is].EqualTo(Color.White.ToArgb))
                Assert.That(b.GetPixel(80, 60).ToArgb, [Is].Not.EqualTo(Color.White.ToArgb))
            End Using
        End Using
    End Sub

End Class
