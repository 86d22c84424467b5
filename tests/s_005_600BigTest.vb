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
    Private Order As NetPrintDX.s_004_Order600
    ''' <summary>The photo opened: the second on the order screen's first page.</summary>
    Private Const Photo As Integer = 1

    <SetUp>
    Public Sub OpenEditor()
        SavedShop = MJ_Pram.ShopInfo : SavedSel = MJ_Pram.SelImg
        SavedBicPath = MJ_Pram.IntBicPath : SavedInput = MJ_Pram.InputSize : SavedPage = MJ_Pram.Page
        SavedBig = MJ_Pram.BigImg
        WatchMessages()
        ' Two photos read as s_003_Read reads them; the second is ordered three times in L and
        ' opened from the order screen, which is disabled while the editor is open.
        MJ_Pram.Dragfilelist.Add(MakePhoto(Path.Combine(Dir, "P1.jpg"), 600, 400))
        MJ_Pram.Dragfilelist.Add(MakePhoto(Path.Combine(Dir, "P2.jpg"), 600, 400))
        MJ_Pram.ReadDrive = ""
        MJ_Pram.ShopInfo.ShopPrintSize = {Size("L", 127, 89), Size("2L", 178, 127)}
        MJ_Pram.SelImg = Nothing
        MJ_Pram.Page = 0
        MJ_Pram.InputSize = 0
        NetPrintDX.My.MyProject.Forms.s_003_Read.Show()
        Assert.That(WaitUntil(Function() Application.OpenForms.OfType(Of s_004_Order600).Any AndAlso Not Application.OpenForms.OfType(Of s_003_Read).Any), [Is].True)
        Order = NetPrintDX.My.MyProject.Forms.s_004_Order600
        For i As Integer = 1 To 3
            Click(Order.PlusBtn(Photo))
        Next
        Click(Order.PicBox(Photo))
        Editor = NetPrintDX.My.MyProject.Forms.s_005_600Big
        Assert.That(MJ_Pram.IntBicPath, [Is].EqualTo(Photo))
        Assert.That(Editor.Text, [Is].EqualTo("P2.jpg"))
        Assert.That(Order.Enabled, [Is].False)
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
        ' The editor writes under the start-up folder, in TempKako.
        For Each kako As String In Directory.GetDirectories(Application.StartupPath, "TempKako*")
            Directory.Delete(kako, True)
        Next
    End Sub

    Private Shared Function Size(ByVal name As String, ByVal w As Single, ByVal h As Single) As MJ_Pram.STC_PrintSize
        Return New MJ_Pram.STC_PrintSize With {.PrintName = name, .PrintSizeW = w, .PrintSizeH = h, .PrintHiritu = w / h}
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
        Dim s As MJ_Pram.STC_Size = MJ_Pram.SelImg(Photo).Size(0)
        Assert.That(s.path.Replace("\", "/"), [Does].EndWith("/TempKako/" & folder & "/L/" & prefix & "_0001P2.jpg"))
        Assert.That(s.KakoFlg, [Is].True)
        Assert.That(s.H, [Is].EqualTo(h))
        Assert.That(s.W, [Is].EqualTo(CInt(h * 1.5)).Within(1))
        Assert.That(s.thumb.Width, [Is].EqualTo(175))
        Assert.That(MJ_Pram.SelImg(Photo).Size(1).KakoFlg, [Is].False)
        Assert.That(MJ_Pram.SelImg(Photo).Size(0).order, [Is].EqualTo(3))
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

    ''' <summary>A second edit of the same photo and size: the order screen stays and shows its thumbnail.</summary>
    <Test>
    Public Sub SecondEditKeepsTheOrderScreen()
        Click(Ctl(Of Button)("Button11"))
        Click(Ctl(Of Button)("Button16"))
        Click(Ctl(Of Button)("Button17"))
        Written("Trim", "T", 1121).Dispose()
        Click(Order.PicBox(Photo))
        Editor = NetPrintDX.My.MyProject.Forms.s_005_600Big
        Assert.That(WaitUntil(Function() Editor.Visible), [Is].True)
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 1
        Ctl(Of NumericUpDown)("NumericUpDown1").Value = 10
        Click(Ctl(Of Button)("Button23"))
        Written("Clr", "C", 1051).Dispose()
        Assert.That(Order.IsDisposed, [Is].False)
        Assert.That(Order.PicBox(Photo).Image, [Is].SameAs(MJ_Pram.SelImg(Photo).Size(0).thumb))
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

    ''' <summary>Colour, where the copy into its folder fails: the passing copy is kept as the print.</summary>
    <Test>
    Public Sub ColourKeptWhereItsCopyFails()
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "TempKako/Clr/L/C_0001P2.jpg"))
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 1
        Ctl(Of NumericUpDown)("NumericUpDown1").Value = 10
        Click(Ctl(Of Button)("Button23"))
        Assert.That(WaitUntil(Function() Editor.IsDisposed, 10), [Is].True)
        Dim s As MJ_Pram.STC_Size = MJ_Pram.SelImg(Photo).Size(0)
        Assert.That(s.path.Replace("\", "/"), [Does].EndWith("/TempKako/L/C_0001P2.jpg"))
        Assert.That(File.Exists(s.path), [Is].True)
        Assert.That(Messages.Last, [Does].StartWith("CPの不具合"))
    End Sub

    ''' <summary>Leaving a tab with work not confirmed, or the editor: Cancel stays, Yes confirms and closes.</summary>
    <Test>
    Public Sub LeavingATabAsksFirst()
        Click(Ctl(Of Button)("Button11"))
        Dim tabs As TabControl = Ctl(Of TabControl)("TabControl1")
        Answers.Enqueue("Cancel")
        tabs.SelectedIndex = 1
        Assert.That(tabs.SelectedIndex, [Is].EqualTo(0))
        Answers.Enqueue("Cancel")
        Click(Ctl(Of Button)("Button1"))
        Assert.That(Editor.IsDisposed, [Is].False)
        Answers.Enqueue("Yes")
        tabs.SelectedIndex = 2
        Written("Trim", "T", 1121).Dispose()
        Assert.That(Messages.Count, [Is].EqualTo(3))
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
        ' The straight line, chosen after the silver style, is drawn in the chosen colour again.
        Click(Ctl(Of RadioButton)("RadioButton12"))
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
        Assert.That(MJ_Pram.SelImg(Photo).Size(0).order, [Is].EqualTo(4))
        Assert.That(MJ_Pram.ShopInfo.ShopPrintSize(0).Order, [Is].EqualTo(4))
        Assert.That(MJ_Pram.SelImg(Photo).Size(0).PrintDate, [Is].True)
        Assert.That(MJ_Pram.SelImg(Photo).Size(1).PrintDate, [Is].False)
        Assert.That(Order.Enabled, [Is].True)
    End Sub

End Class
