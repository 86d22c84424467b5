Imports System.Reflection

''' <summary>
''' The photo editor, opened as the order screen opens it, one test per editing job.
''' </summary>
<TestFixture>
Public Class s_005_600BigTest

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath, "s_005_600BigTest")
    Private SavedShop As MJ_Pram.STC_ShopInfo
    Private SavedSel() As MJ_Pram.STC_SelImg
    Private SavedBicPath, SavedInput, SavedPage As Integer
    Private SavedBig() As Image
    Private Editor As NetPrintDX.s_005_600Big

    <SetUp>
    Public Sub OpenEditor()
        SavedShop = MJ_Pram.ShopInfo : SavedSel = MJ_Pram.SelImg
        SavedBicPath = MJ_Pram.IntBicPath : SavedInput = MJ_Pram.InputSize : SavedPage = MJ_Pram.Page
        SavedBig = MJ_Pram.BigImg
        WatchMessages()
        ' MakePhoto's SetPropertyItem fails on a new bitmap under libgdiplus, so the photo is drawn
        ' the same way here without Exif, and the date is given by hand.
        Dim photo As String = Path.Combine(Dir, "P1.jpg")
        Directory.CreateDirectory(Dir)
        Using bmp As New Bitmap(600, 400), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.SteelBlue)
            g.FillEllipse(Brushes.Orange, 150, 100, 300, 200)
            bmp.Save(photo, Imaging.ImageFormat.Jpeg)
        End Using
        MJ_Pram.ShopInfo.ShopPrintSize = {Size("L", 127, 89, 3), Size("2L", 178, 127, 0)}
        MJ_ExifReader.PropertyExifFileName = photo
        Dim sel As New MJ_Pram.STC_SelImg
        sel.Kihon.ObjFilePath = photo
        sel.Kihon.ObjOnly_Filename = "P1.jpg"
        sel.Kihon.ObjRead_No = "001"
        sel.Kihon.ObjThumb = MJ_ExifReader.ExifRead.ObjExif.ExifThumb
        sel.Kihon.ObjExif.ExifDate = "2024/05/06"
        sel.Kihon.ObjExif.ObjWidth = MJ_ExifReader.ExifRead.ObjWidth
        sel.Kihon.ObjExif.ObjHigth = MJ_ExifReader.ExifRead.ObjHigth
        sel.Kihon.ObjExif.objHiritsu = 600 / 400
        ReDim sel.Size(1)
        sel.Size(0).order = 3
        MJ_Pram.SelImg = {sel}
        MJ_Pram.IntBicPath = 0
        MJ_Pram.InputSize = 0
        NetPrintDX.My.MyProject.Forms.s_0051_BigRead.ShowDialog()
        Editor = NetPrintDX.My.MyProject.Forms.s_005_600Big
        Editor.Show()
        Assert.That(WaitUntil(Function() Editor.Visible), [Is].True)
        Pump()
    End Sub

    <TearDown>
    Public Sub CloseEditor()
        If Not Editor.IsDisposed Then Editor.Close()
        NetPrintDX.My.MyProject.Forms.s_004_Order600.Close()
        MJ_Pram.ShopInfo = SavedShop : MJ_Pram.SelImg = SavedSel
        MJ_Pram.IntBicPath = SavedBicPath : MJ_Pram.InputSize = SavedInput : MJ_Pram.Page = SavedPage
        MJ_Pram.BigImg = SavedBig
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        ' The editor writes under the start-up folder, in TempKako and (for its passing copies)
        ' TempKako<size name>.
        For Each kako As String In Directory.GetDirectories(Application.StartupPath, "TempKako*")
            Directory.Delete(kako, True)
        Next
    End Sub

    Private Shared Function Size(ByVal name As String, ByVal w As Single, ByVal h As Single, ByVal order As Integer) As MJ_Pram.STC_PrintSize
        Return New MJ_Pram.STC_PrintSize With {.PrintName = name, .PrintSizeW = w, .PrintSizeH = h, .PrintHiritu = w / h, .Order = order}
    End Function

    Private Shared Sub Mouse(ByVal c As Control, ByVal what As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouse" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        Return CType(Editor.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>The written file and the size entry: path, flag, pixel size and thumbnail.</summary>
    Private Function Written(ByVal folder As String, ByVal prefix As String, ByVal h As Integer) As Bitmap
        Assert.That(WaitUntil(Function() Editor.IsDisposed, 10), [Is].True, String.Join("|", Messages))
        Dim s As MJ_Pram.STC_Size = MJ_Pram.SelImg(0).Size(0)
        Assert.That(s.path.Replace("\", "/"), [Does].EndWith("/TempKako/" & folder & "/L/" & prefix & "_001P1.jpg"))
        Assert.That(s.KakoFlg, [Is].True)
        Assert.That(s.H, [Is].EqualTo(h))
        Assert.That(s.W, [Is].EqualTo(CInt(h * 1.5)).Within(1))
        Assert.That(s.thumb.Width, [Is].EqualTo(175))
        Assert.That(MJ_Pram.SelImg(0).Size(1).KakoFlg, [Is].False)
        Assert.That(MJ_Pram.SelImg(0).Size(0).order, [Is].EqualTo(3))
        Dim bmp As New Bitmap(s.path)
        Assert.That(bmp.Size, [Is].EqualTo(New Size(s.W, s.H)))
        Return bmp
    End Function

    ''' <summary>Trim: moved right, checked and confirmed, the print has a white strip on the left.</summary>
    <Test>
    Public Sub TrimMovesThePhotoInTheFrame()
        Click(Ctl(Of Button)("Button11"))
        Click(Ctl(Of Button)("Button16"))
        Click(Ctl(Of Button)("Button17"))
        Using bmp As Bitmap = Written("Trim", "T", 1121)
            Assert.That(bmp.GetPixel(3, 560).GetBrightness, [Is].GreaterThan(0.95))
            Assert.That(bmp.GetPixel(40, 560).B, [Is].GreaterThan(150))
        End Using
    End Sub

    ''' <summary>Colour: the number boxes, confirmed, give a redder print.</summary>
    <Test>
    Public Sub ColourByNumberBoxes()
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 1
        ' Each box at both ends of its range: ManuChenge and SoftSharp must take them all.
        For n As Integer = 1 To 6
            Dim box As NumericUpDown = Ctl(Of NumericUpDown)("NumericUpDown" & n)
            box.Value = box.Maximum
            box.Value = box.Minimum
            box.Value = 0
        Next
        Ctl(Of NumericUpDown)("NumericUpDown1").Value = 10
        Click(Ctl(Of Button)("Button23"))
        Using bmp As Bitmap = Written("Clr", "C", 1051)
            Dim c As Color = bmp.GetPixel(20, 20)
            Assert.That(c.R, [Is].GreaterThan(120))
        End Using
    End Sub

    ''' <summary>Leaving a tab with work not confirmed: Cancel stays, Yes confirms and closes.</summary>
    <Test>
    Public Sub LeavingATabAsksFirst()
        Click(Ctl(Of Button)("Button11"))
        Dim tabs As TabControl = Ctl(Of TabControl)("TabControl1")
        Answers.Enqueue("Cancel")
        tabs.SelectedIndex = 1
        Assert.That(tabs.SelectedIndex, [Is].EqualTo(0))
        Answers.Enqueue("Yes")
        tabs.SelectedIndex = 2
        Written("Trim", "T", 1121).Dispose()
        Assert.That(Messages.Count, [Is].EqualTo(2))
    End Sub

    ''' <summary>Text: typed, enlarged and confirmed, it is in the middle of the print.</summary>
    <Test>
    Public Sub TextIsWritten()
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 2
        Ctl(Of TextBox)("TextBox2").Text = "ABC"
        For i As Integer = 1 To 20
            Click(Ctl(Of Button)("Button28"))
        Next
        Click(Ctl(Of Button)("Button32"))
        Using bmp As Bitmap = Written("Moji", "M", 1051)
            Dim dark As Integer = 0
            For x As Integer = 600 To 1000 Step 2
                If bmp.GetPixel(x, 525).GetBrightness < 0.2 Then dark += 1
            Next
            Assert.That(dark, [Is].GreaterThan(5))
        End Using
    End Sub

    ''' <summary>Drawing: a freehand stroke and a straight line, confirmed, are both on the print.</summary>
    <Test>
    Public Sub DrawingFreehandAndStraight()
        Dim tabs As TabControl = Ctl(Of TabControl)("TabControl1")
        tabs.SelectedIndex = 3
        Dim pb As PictureBox = Ctl(Of PictureBox)("PictureBox1")
        Mouse(pb, "Down", 100, 100)
        For x As Integer = 110 To 300 Step 10
            Mouse(pb, "Move", x, 100)
        Next
        Mouse(pb, "Up", 300, 100)
        Click(Ctl(Of RadioButton)("RadioButton17"))
        Mouse(pb, "Down", 100, 300)
        Mouse(pb, "Move", 200, 300)
        Mouse(pb, "Move", 300, 300)
        Mouse(pb, "Up", 300, 300)
        Click(Ctl(Of Button)("Button36"))
        Dim r As Double = 1577 / pb.Width
        Using bmp As Bitmap = Written("Rak", "R", 1051)
            For Each y As Integer In {100, 300}
                Dim c As Color = bmp.GetPixel(CInt(200 * r), CInt(y * r))
                Assert.That(c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80, [Is].True, c.ToString)
            Next
        End Using
    End Sub

    ''' <summary>Count and date: plus, plus, minus and date on for the first size only.</summary>
    <Test>
    Public Sub CountAndDate()
        Dim plus As Button = Ctl(Of Button)("Button5")
        Mouse(plus, "Down", 5, 5) : Mouse(plus, "Up", 5, 5)
        Mouse(plus, "Down", 5, 5) : Mouse(plus, "Up", 5, 5)
        Dim minus As Button = Ctl(Of Button)("Button4")
        Mouse(minus, "Down", 5, 5) : Mouse(minus, "Up", 5, 5)
        Click(Ctl(Of RadioButton)("RadioButton2"))
        Assert.That(Ctl(Of TextBox)("TextBox1").Text, [Is].EqualTo("4"))
        Click(Ctl(Of Button)("Button3"))
        Assert.That(Ctl(Of RadioButton)("RadioButton1").Checked, [Is].True)
        Click(Ctl(Of Button)("Button1"))
        Assert.That(WaitUntil(Function() Editor.IsDisposed, 10), [Is].True)
        Assert.That(MJ_Pram.SelImg(0).Size(0).order, [Is].EqualTo(4))
        Assert.That(MJ_Pram.ShopInfo.ShopPrintSize(0).Order, [Is].EqualTo(4))
        Assert.That(MJ_Pram.SelImg(0).Size(0).PrintDate, [Is].True)
        Assert.That(MJ_Pram.SelImg(0).Size(1).PrintDate, [Is].False)
        Assert.That(NetPrintDX.My.MyProject.Forms.s_004_Order600.Enabled, [Is].True)
    End Sub

End Class
