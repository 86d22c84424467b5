''' <summary>
''' Start (sign-in, shop data, resuming an unfinished upload) and s_002_FldChoice, against the
''' stand-ins in Servers.
''' </summary>
<TestFixture>
Public Class StartTest

    ''' <summary>
    ''' Shared MJ_Pram state that Start changes, copied here and restored in TearDown so tests do
    ''' not leak into each other.
    ''' </summary>
    Private savedShop As MJ_Pram.STC_ShopInfo
    Private savedCus As MJ_Pram.STC_CusInfo
    Private savedOkuri As MJ_Pram.STC_OkuriSaki
    Private savedText As String()
    Private work As String

    <SetUp>
    Public Sub SetUp()
        Servers.Start()
        ' Registrations and the FTP folders then hold only what this test sends.
        Servers.Clear()
        WatchMessages()
        savedShop = MJ_Pram.ShopInfo
        savedCus = MJ_Pram.cus_info
        savedOkuri = MJ_Pram.OkuriSaki
        savedText = {MJ_Pram.FldRoot, MJ_Pram.URL, MJ_Pram.now_URL, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, MJ_Pram.non_ftpURL0,
                     MJ_Pram.non_ftpUSER0, MJ_Pram.non_ftpPASS0, MJ_Pram.non_ftpURL2, MJ_Pram.non_ftpUSER2, MJ_Pram.non_ftpPASS2}
        ' The "N" format gives 32 hex digits with no dashes, so each test gets its own folder,
        ' deleted in TearDown.
        work = Path.Combine(Path.GetTempPath, "netprintdx-start-" & Guid.NewGuid.ToString("N"))
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseForms()
        Pump()
        ' A form shown with ShowDialog is hidden, not disposed, by Close; the next start needs a new one.
        NetPrintDX.My.MyProject.Forms.s_031_backLoad = Nothing
        MJ_Pram.ShopInfo = savedShop
        MJ_Pram.cus_info = savedCus
        MJ_Pram.OkuriSaki = savedOkuri
        MJ_Pram.FldRoot = savedText(0) : MJ_Pram.URL = savedText(1) : MJ_Pram.now_URL = savedText(2)
        MJ_Pram.non_ftpUSER = savedText(3) : MJ_Pram.non_ftpPASS = savedText(4) : MJ_Pram.non_ftpURL0 = savedText(5)
        MJ_Pram.non_ftpUSER0 = savedText(6) : MJ_Pram.non_ftpPASS0 = savedText(7) : MJ_Pram.non_ftpURL2 = savedText(8)
        MJ_Pram.non_ftpUSER2 = savedText(9) : MJ_Pram.non_ftpPASS2 = savedText(10)
        ' SaveUnfinishedOrder writes okuridata and the other upload settings; resetting them keeps
        ' the next Start from resuming this test's order.
        NetPrintDX.My.MySettings.Default.Reset()
        If Directory.Exists(work) Then Directory.Delete(work, True)
        Servers.Start()
    End Sub

    <Test>
    Public Sub SignInFillsShopDataAndBeginsAnOrder()
        Dim start As Start = NetPrintDX.My.MyProject.Forms.Start
        start.Show()
        ' These values come from the shop data file that the order server sends back for
        ' mode=start.
        Assert.That(MJ_Pram.ShopInfo.ShopName, [Is].EqualTo("フォトラボ港"))
        Assert.That(MJ_Pram.ShopInfo.ShopAdd, [Is].EqualTo("東京都港区芝浦1-2-3"))
        Assert.That(MJ_Pram.ShopInfo.ShopTel, [Is].EqualTo("03-1234-5678"))
        Assert.That(MJ_Pram.ShopInfo.ShopMail, [Is].EqualTo("lab@orders.example"))
        Assert.That(MJ_Pram.ShopInfo.ShopUrl, [Is].EqualTo("http://orders.example/"))
        Assert.That(MJ_Pram.cus_info.ID, [Is].EqualTo("1001"))
        Assert.That(MJ_Pram.ShopInfo.ShopPrintSize.Select(Function(s) s.PrintName), [Is].EqualTo({"L判", "2L判", "A4"}))
        Dim l2 As MJ_Pram.STC_PrintSize = MJ_Pram.ShopInfo.ShopPrintSize(1)
        Assert.That({l2.PrintSizeW, l2.PrintSizeH}, [Is].EqualTo({178.0F, 127.0F}))
        ' PrintHiritu is width over height: 178 / 127 ≈ 1.4016.
        Assert.That(l2.PrintHiritu, [Is].EqualTo(178.0 / 127.0).Within(0.001))
        Assert.That(l2.PrintQssCh, [Is].EqualTo("002"))
        ' The first account and the second account match the ports and users that Servers starts
        ' pyftpdlib with.
        Assert.That({MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS},
                    [Is].EqualTo({"ftp://localhost:2121", "netprint", "netprint"}))
        Assert.That({MJ_Pram.non_ftpURL0, MJ_Pram.non_ftpUSER0, MJ_Pram.non_ftpPASS0}, [Is].EqualTo({"ftp://localhost:2121", "netprint", "netprint"}))
        Assert.That({MJ_Pram.non_ftpURL2, MJ_Pram.non_ftpUSER2, MJ_Pram.non_ftpPASS2}, [Is].EqualTo({"ftp://localhost:2122", "netprint2", "netprint2"}))

        ' Signing in hides Start and opens the folder choice screen.
        Click(start.Button1)
        Assert.That(NetPrintDX.My.MyProject.Forms.s_002_FldChoice.Visible, [Is].True)
        Assert.That(start.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub WithoutTheServerTheProgramEnds()
        ' With the order server stopped, connections to it are refused, so sign-in fails; Start
        ' must close itself within 20 s and show webErr1.
        Servers.Unreachable("order")
        Dim start As Start = NetPrintDX.My.MyProject.Forms.Start
        start.Show()
        Assert.That(WaitUntil(Function() start.IsDisposed, 20), [Is].True)
        Assert.That(Messages, Has.Member(MJ_Net.webErr1))
    End Sub

    <Test>
    Public Sub WhereTheSecondFtpFailsTheFirstTakesTheOrder()
        ' Only the second FTP server is down, so the unfinished order saved below is expected to
        ' arrive whole on the first.
        Servers.Unreachable("ftp2")
        SaveUnfinishedOrder("T0002")
        Dim start As Start = NetPrintDX.My.MyProject.Forms.Start
        start.Show()
        Assert.That(WaitUntil(Function() start.IsDisposed, 90), [Is].True)
        Assert.That(File.ReadAllText(Path.Combine(Servers.FtpFolder(1), "T0002/L/DCIM/001_a.jpg")), [Is].EqualTo("photo"))
        Assert.That(File.ReadAllText(Path.Combine(Servers.FtpFolder(1), "T0002/order.txt")), [Is].EqualTo("order"))
        Dim reg As Dictionary(Of String, String) = Servers.Registrations.Single
        ' The url field spans several lines, which Registrations joins with vbLf; it holds the
        ' server address and each uploaded path.
        Assert.That(reg("url").Split(ChrW(10)), Has.Member("ftp://localhost:2121").And.Member("/T0002/L/DCIM/001_a.jpg"))
        Assert.That(reg("failname"), [Is].EqualTo("T0002.FT"))
    End Sub

    <Test>
    Public Sub AMissingOrderFolderIsGivenUpNotRegistered()
        SaveUnfinishedOrder("T0003")
        ' The settings still name T0003, but its folder is gone: one message, no registration, and
        ' okuridata cleared.
        Directory.Delete(Path.Combine(work, "Order", "T0003"), True)
        Dim start As Start = NetPrintDX.My.MyProject.Forms.Start
        start.Show()
        Assert.That(WaitUntil(Function() start.IsDisposed, 30), [Is].True)
        Assert.That(Messages, [Is].EqualTo({"前回作成した注文データが見つかりませんでした。" & vbCrLf & "大変申し訳ございませんが、最初からオーダーしてください"}))
        Assert.That(Servers.Registrations, [Is].Empty)
        Assert.That(NetPrintDX.My.MySettings.Default.okuridata, [Is].Empty)
    End Sub

    <Test>
    Public Sub AFailedRegistrationIsKeptForTheNextStart()
        SaveUnfinishedOrder("T0004")
        ' The order server goes away once the sign-in is done and the upload has begun.
        Dim cut As New Timer With {.Interval = 20}
        AddHandler cut.Tick, Sub() If Application.OpenForms.OfType(Of s_031_backLoad).Any Then Servers.Unreachable("order")
        cut.Start()
        Dim start As Start = NetPrintDX.My.MyProject.Forms.Start
        start.Show()
        Assert.That(WaitUntil(Function() start.IsDisposed, 90), [Is].True)
        ' Disposed only after Start has closed, so it cannot stop the server during a later test.
        cut.Dispose()
        Assert.That(File.ReadAllText(Path.Combine(Servers.FtpFolder(2), "T0004/order.txt")), [Is].EqualTo("order"))
        Assert.That(Messages, [Is].EqualTo({"データ送信は完了しましたが、注文登録の最終処理に失敗しました"}))
        ' okuridata still names the order, so the next start tries it again.
        Assert.That(NetPrintDX.My.MySettings.Default.okuridata, [Is].EqualTo("T0004"))
    End Sub

    <Test>
    Public Sub OrderStopRemovesTempKako()
        ' TempKako is relative to the working directory, not to work, so the test creates it
        ' there.
        Directory.CreateDirectory("TempKako/Trim")
        File.WriteAllText("TempKako/Trim/a.jpg", "x")
        Dim f As s_002_FldChoice = NetPrintDX.My.MyProject.Forms.s_002_FldChoice
        f.Show()
        ' The first confirmation is answered No: TempKako stays and the form stays open.
        Answers.Enqueue("No")
        Click(f.Button3)
        Assert.That(Directory.Exists("TempKako"), [Is].True)
        Assert.That(f.Visible, [Is].True)
        ' The second click goes on with the stop: TempKako is deleted and the form disposed, after
        ' the same question was asked twice.
        Click(f.Button3)
        Assert.That(Directory.Exists("TempKako"), [Is].False)
        Assert.That(f.IsDisposed, [Is].True)
        Assert.That(Messages, [Is].EqualTo({"注文作業を中止しますか？", "注文作業を中止しますか？"}))
    End Sub

    ''' <summary>An order folder under a new FldRoot, saved in the settings as an upload left
    ''' unfinished, as s_007_UpLoad leaves it.</summary>
    Private Sub SaveUnfinishedOrder(ByVal folder As String)
        ' FldRoot ends in a slash; the order sits at work/Order/folder with one photo under L/DCIM
        ' and an order.txt.
        MJ_Pram.FldRoot = work & "/"
        Directory.CreateDirectory(Path.Combine(work, "Order", folder, "L/DCIM"))
        File.WriteAllText(Path.Combine(work, "Order", folder, "L/DCIM/001_a.jpg"), "photo")
        File.WriteAllText(Path.Combine(work, "Order", folder, "order.txt"), "order")
        ' okurizumi 0 with okuridata set marks the upload as begun but not finished, which Start
        ' resumes at sign-in.
        With NetPrintDX.My.MySettings.Default
            .okuridata = folder
            .okurizumi = 0
            .okurisakinaiyo = "L判 1枚"
            .okurisakiName = "山田 太郎"
            .okurisakiPrintcount = "1"
        End With
    End Sub

End Class
