''' <summary>
''' Tests the order screen with generated shop sizes and blank 16x12 thumbnails instead of read
''' photos. Open fills the global MJ_Pram.ShopInfo and SelImg the way reading would, then shows the
''' default s_004_Order600 instance. The tests press its buttons through Click and check both the
''' per-photo counts and size totals in MJ_Pram and the labels on the form. Keep and Restore save
''' and put back the globals each test overwrites, and Restore disposes the thumbnails after the
''' order screens close.
''' </summary>
<TestFixture>
Public Class s_004_Order600Test

    Private SaveShop As MJ_Pram.STC_ShopInfo
    Private SaveImg() As MJ_Pram.STC_SelImg
    Private SavePage As Integer
    Private SaveSize As Integer
    ''' <summary>
    ''' Every thumbnail made by Thumb, disposed in Restore only after the forms that show it are
    ''' closed.
    ''' </summary>
    Private Thumbs As New List(Of Image)

    <SetUp>
    Public Sub Keep()
        SaveShop = MJ_Pram.ShopInfo
        SaveImg = MJ_Pram.SelImg
        SavePage = MJ_Pram.Page
        SaveSize = MJ_Pram.InputSize
        WatchMessages()
    End Sub

    <TearDown>
    Public Sub Restore()
        For Each f As Form In Application.OpenForms.OfType(Of s_004_Order600).ToList
            f.Close()
        Next
        For Each th As Image In Thumbs
            th.Dispose()
        Next
        Thumbs.Clear()
        MJ_Pram.ShopInfo = SaveShop
        MJ_Pram.SelImg = SaveImg
        MJ_Pram.Page = SavePage
        MJ_Pram.InputSize = SaveSize
    End Sub

    Private Function Thumb() As Image
        ' The function's name is its return variable, so the new bitmap is returned and also
        ' recorded for disposal.
        Thumb = New Bitmap(16, 12)
        Thumbs.Add(Thumb)
    End Function

    ''' <summary>Fills the shop with print sizes and SelImg with photos, then opens the order
    ''' screen as Choise_Drop does, with nothing chosen yet (page 0, the first size).</summary>
    Private Function Open(ByVal photos As Integer, ByVal sizes As Integer) As s_004_Order600
        MJ_Pram.ShopInfo = New MJ_Pram.STC_ShopInfo
        ReDim MJ_Pram.ShopInfo.ShopPrintSize(sizes - 1)
        For s As Integer = 0 To sizes - 1
            MJ_Pram.ShopInfo.ShopPrintSize(s).PrintName = "SIZE" & s
        Next
        ' Each photo gets one Size entry per shop size, with every count starting at 0.
        ReDim MJ_Pram.SelImg(photos - 1)
        For i As Integer = 0 To photos - 1
            MJ_Pram.SelImg(i).Kihon.ObjThumb = Thumb()
            ReDim MJ_Pram.SelImg(i).Size(sizes - 1)
        Next
        MJ_Pram.Page = 0
        MJ_Pram.InputSize = 0
        Dim f As s_004_Order600 = NetPrintDX.My.MyProject.Forms.s_004_Order600
        f.Show()
        ' Pumping lets the form's load and show handlers run, which move Page from 0 to 1.
        Pump()
        Return f
    End Function

    Private Sub ChooseSize(ByVal f As s_004_Order600, ByVal size As Integer)
        ' Setting SelectedIndex alone does not switch sizes; the switch happens in the list's
        ' Click.
        f.ListBox1.SelectedIndex = size
        Click(f.ListBox1)
    End Sub

    <Test>
    Public Sub CountsKeptInStepWithSizeTotals()
        Dim f As s_004_Order600 = Open(2, 2)
        ' Size 0: photo 0 goes +2 then -1 and photo 1 +1, a total of 2. Size 1: photo 1 +2, a
        ' total of 2. The labels show the chosen size, so photo 0 reads 0.
        Click(f.PlusBtn(0))
        Click(f.PlusBtn(0))
        Click(f.PlusBtn(1))
        Click(f.MinusBtn(0))
        ChooseSize(f, 1)
        Click(f.PlusBtn(1))
        Click(f.PlusBtn(1))

        Assert.That(MJ_Pram.InputSize, [Is].EqualTo(1))
        Assert.That(MJ_Pram.SelImg(0).Size(0).order, [Is].EqualTo(1))
        Assert.That(MJ_Pram.SelImg(1).Size(0).order, [Is].EqualTo(1))
        Assert.That(MJ_Pram.SelImg(0).Size(1).order, [Is].EqualTo(0))
        Assert.That(MJ_Pram.SelImg(1).Size(1).order, [Is].EqualTo(2))
        Assert.That(MJ_Pram.ShopInfo.ShopPrintSize(0).Order, [Is].EqualTo(2))
        Assert.That(MJ_Pram.ShopInfo.ShopPrintSize(1).Order, [Is].EqualTo(2))
        Assert.That(f.CountLbl(0).Text, [Is].EqualTo("0 枚"))
        Assert.That(f.CountLbl(1).Text, [Is].EqualTo("2 枚"))
    End Sub

    <Test>
    Public Sub CountWillNotGoBelowZero()
        Dim f As s_004_Order600 = Open(2, 1)
        ' Photo 1 gets 1, then photo 0 is lowered twice from 0. It stays at 0, and the size total
        ' stays at 1.
        Click(f.PlusBtn(1))
        Click(f.MinusBtn(0))
        Click(f.MinusBtn(0))

        Assert.That(MJ_Pram.SelImg(0).Size(0).order, [Is].EqualTo(0))
        Assert.That(MJ_Pram.ShopInfo.ShopPrintSize(0).Order, [Is].EqualTo(1))
        Assert.That(f.CountLbl(0).Text, [Is].EqualTo("0 枚"))
    End Sub

    <Test>
    Public Sub PagesOfMorePhotosThanOnePageHolds()
        ' Pages hold 10 photos: 20 photos make 2 pages and 5 make 1. So 25 photos make 3 pages,
        ' with 5 on the last.
        Assert.That({Info_Page(20, 10), Info_Page(5, 10)}, [Is].EqualTo({2, 1}))
        Dim f As s_004_Order600 = Open(25, 1)
        Assert.That(MJ_Pram.Page, [Is].EqualTo(1))
        Assert.That(f.Label3.Text, [Is].EqualTo("1 / 3 ページ"))
        Assert.That(f.PicBox(9).Visible, [Is].True)

        ' Three "next" clicks from page 1 stop at the last page, 3.
        Click(f.Button2)
        Click(f.Button2)
        Click(f.Button2)
        Assert.That(MJ_Pram.Page, [Is].EqualTo(3))
        ' Page 3 starts at photo (3 - 1) × 10 = 20.
        Assert.That(f.PicBox(0).Image, [Is].SameAs(MJ_Pram.SelImg(20).Kihon.ObjThumb))
        Assert.That(f.PicBox(4).Visible, [Is].True)
        Assert.That(f.PicBox(5).Visible, [Is].False)
        Assert.That(f.PlusBtn(5).Visible, [Is].False)
        ' Box 4 on page 3 is photo 20 + 4 = 24.
        Click(f.PlusBtn(4))
        Assert.That(MJ_Pram.SelImg(24).Size(0).order, [Is].EqualTo(1))

        Click(f.Button1)
        Assert.That(MJ_Pram.Page, [Is].EqualTo(2))
        Assert.That(f.PicBox(0).Image, [Is].SameAs(MJ_Pram.SelImg(10).Kihon.ObjThumb))
    End Sub

    <Test>
    Public Sub EditedThumbnailOnlyInItsSize()
        Dim f As s_004_Order600 = Open(1, 2)
        ' An edit is marked by hand, and Hyouji redraws the page without it being chosen.
        MJ_Pram.SelImg(0).Size(1).KakoFlg = True
        MJ_Pram.SelImg(0).Size(1).thumb = Thumb()
        f.Hyouji(MJ_Pram.Page)
        Assert.That(f.PicBox(0).Image, [Is].SameAs(MJ_Pram.SelImg(0).Kihon.ObjThumb))

        ChooseSize(f, 1)
        ' The edited thumbnail shows only while its own size is chosen.
        Assert.That(f.PicBox(0).Image, [Is].SameAs(MJ_Pram.SelImg(0).Size(1).thumb))
        ChooseSize(f, 0)
        Assert.That(f.PicBox(0).Image, [Is].SameAs(MJ_Pram.SelImg(0).Kihon.ObjThumb))
    End Sub

    <Test>
    Public Sub StopEndsTheOrderOnlyOnYes()
        Dim f As s_004_Order600 = Open(1, 1)
        Click(f.PlusBtn(0))
        ' "No" leaves the screen and its counts as they were. "Yes" then closes the screen and
        ' sets the count back to 0.
        Answers.Enqueue("No")
        Click(f.Button4)
        Assert.That(Messages, [Is].EqualTo({"注文作業を中止しますか？"}))
        Assert.That(f.Visible, [Is].True)
        Assert.That(MJ_Pram.SelImg(0).Size(0).order, [Is].EqualTo(1))

        Answers.Enqueue("Yes")
        Click(f.Button4)
        Assert.That(f.IsDisposed, [Is].True)
        Assert.That(MJ_Pram.SelImg(0).Size(0).order, [Is].EqualTo(0))
    End Sub

End Class
