''' <summary>
''' Checks MJ_Thumb and MJ_ExifReader on images made in memory: fitted and centred thumbnail sizes,
''' JPEG saving into folders that do not exist yet, and a resized EXIF copy. Files go under Dir,
''' which the TearDown deletes after every test, so each test starts without it.
''' </summary>
<TestFixture>
Public Class MJ_ThumbTest

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath, "netprintdx-thumb")

    <TearDown>
    Public Sub Clean()
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
    End Sub

    <Test>
    Public Sub FittedAndCentredSizes()
        Using img As New Bitmap(400, 100), g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.Red)
            ' 400x100 fitted into 160x120 scales by min(160/400, 120/100) = 0.4, giving 160x40.
            Using th As Image = MJ_Thumb.TH_FncThumb(img, 160, 120)
                Assert.That(th.Size, [Is].EqualTo(New Size(160, 40)))
            End Using
            ' The centred thumbnail fills all of 160x120 with the 160x40 picture in rows 40 to 79,
            ' so y=5 is white padding and y=60 is picture.
            Using th As Image = MJ_Thumb.TH_FncCenterthumb(img, 160, 120), b As New Bitmap(th)
                Assert.That(th.Size, [Is].EqualTo(New Size(160, 120)))
                Assert.That(b.GetPixel(80, 5).ToArgb, [Is].EqualTo(Color.White.ToArgb))
                Assert.That(b.GetPixel(80, 60).ToArgb, [Is].Not.EqualTo(Color.White.ToArgb))
            End Using
        End Using
    End Sub

    <Test>
    Public Sub JpegSavedIntoAFolderThatDidNotExist()
        Dim target As String = Path.Combine(Dir, "Trim/L/T_0001a.jpg")
        Dim bmp As New Bitmap(120, 80)
        ' Saving here leaves the bitmap usable; TH_hozon below disposes it, so GetPixel then
        ' throws.
        MJ_Thumb.TH_hozon_ImageNonDespose(bmp, target)
        Assert.That(bmp.Width, [Is].EqualTo(120), "the caller still owns the bitmap")
        MJ_Thumb.TH_hozon(bmp, target)
        Assert.Throws(Of ArgumentException)(Sub() bmp.GetPixel(0, 0))
        Using saved As Image = Image.FromFile(target)
            Assert.That(saved.RawFormat.Guid, [Is].EqualTo(Imaging.ImageFormat.Jpeg.Guid))
            Assert.That(saved.Size, [Is].EqualTo(New Size(120, 80)))
        End Using
    End Sub

    <Test>
    Public Sub ExifFileKeepsTheDateWithTheNewSize()
        Dim original As String = MakePhoto(Path.Combine(Dir, "DSC0001.jpg"), 640, 480, "2023:01:02 03:04:05")
        Dim copy As String = Path.Combine(Dir, "001_DSC0001.jpg")
        MJ_ExifReader.TH_ExifFileClear()
        Using orig As Image = Image.FromFile(original)
            ' 640x480 fitted into 320x240 scales by 0.5, the size checked below.
            Assert.That(MJ_ExifReader.TH_ExifFile(original, MJ_Thumb.TH_FncThumb(orig, 320, 240), copy), [Is].True)
        End Using
        Using saved As New Bitmap(copy)
            Assert.That(saved.Size, [Is].EqualTo(New Size(320, 240)))
            Assert.That(Text.Encoding.ASCII.GetString(saved.GetPropertyItem(&H9004).Value), Does.StartWith("2023:01:02 03:04:05"))
        End Using
    End Sub

End Class
