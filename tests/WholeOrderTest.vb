''' <summary>
''' A whole order from the confirmed address to the end (s_006_Kakunin, s_0061_ReCheck,
''' s_007_UpLoad, s_008_Thanks), signed in and sent against the stand-ins in Servers.
''' </summary>
<TestFixture>
Public Class WholeOrderTest

    ''' <summary>
    ''' A fresh folder for each test. FldRoot points here, so the order is built under work/Order,
    ''' and TearDown deletes it.
    ''' </summary>
    Private work As String
    Private savedRoot As String
    ''' <summary>
    ''' FldRoot and OkuriSaki are shared globals that the program changes, so TearDown puts back the
    ''' values saved here.
    ''' </summary>
    Private savedOkuri As MJ_Pram.STC_OkuriSaki

    <SetUp>
    Public Sub SetUp()
        Servers.Start()
        Servers.Clear()
        ' The answer queue is left empty, so every OK box is answered Ok and every Yes/No question
        ' Yes while an order goes through.
        WatchMessages()
        ' Clears any saved settings an earlier test left, such as okuridata, which the second test
        ' reads back after a failed upload.
        NetPrintDX.My.MySettings.Default.Reset()
        ' The "N" format gives 32 hex digits with no hyphens, so parallel or repeated runs never
        ' share a folder.
        work = Path.Combine(Path.GetTempPath, "netprintdx-order-" & Guid.NewGuid.ToString("N"))
        savedRoot = MJ_Pram.FldRoot
        savedOkuri = MJ_Pram.OkuriSaki
        MJ_Pram.FldRoot = work & "/"
        ' With no earlier SelImg, s_003_Read starts a new list and does not add to photos from
        ' another test.
        MJ_Pram.SelImg = Nothing
        MJ_Pram.InputSize = 0
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseForms()
        ' Pumping after closing lets the forms' closing handlers run before the globals they may
        ' read are restored.
        Pump()
        MJ_Pram.SelImg = Nothing
        MJ_Pram.FldRoot = savedRoot
        MJ_Pram.OkuriSaki = savedOkuri
        NetPrintDX.My.MySettings.Default.Reset()
        If Directory.Exists(work) Then Directory.Delete(work, True)
        ' Started again, as the second test does before its resume, so a server made unreachable
        ' does not stay so for the next test.
        Servers.Start()
    End Sub

    ''' <summary>
    ''' Signs in, reads two photos, orders a.jpg twice and b.jpg once in L判 and b.jpg once in 2L判,
    ''' confirms the address and sends the order from the label check.
    ''' </summary>
    Private Function SendOrder() As Start
        ' My.MyProject.Forms gives the program's default instances, so the test drives the same
        ' forms the program opens from each other.
        Dim start As Start = NetPrintDX.My.MyProject.Forms.Start
        start.Show()
        MJ_Pram.Dragfilelist.Add(MakePhoto(Path.Combine(work, "photos/a.jpg"), 1600, 1200, "2024:05:06 07:08:09"))
        MJ_Pram.Dragfilelist.Add(MakePhoto(Path.Combine(work, "photos/b.jpg"), 800, 600))
        ' An empty ReadDrive sends s_003_Read to the two paths in Dragfilelist rather than to a
        ' card.
        MJ_Pram.ReadDrive = ""
        NetPrintDX.My.MyProject.Forms.s_003_Read.Show()
        Assert.That(WaitUntil(Function() Application.OpenForms.OfType(Of s_004_Order600).Any AndAlso Not Application.OpenForms.OfType(Of s_003_Read).Any), [Is].True)

        Dim order As s_004_Order600 = NetPrintDX.My.MyProject.Forms.s_004_Order600
        ' Size 0 is L判: a.jpg (box 0) gets 2 and b.jpg (box 1) gets 1. Size 1 is 2L判, chosen
        ' through the list's Click, and b.jpg gets 1 there. That makes 4 prints in all, the
        ' printcount asserted later.
        Click(order.PlusBtn(0))
        Click(order.PlusBtn(0))
        Click(order.PlusBtn(1))
        order.ListBox1.SelectedIndex = 1
        Click(order.ListBox1)
        Click(order.PlusBtn(1))
        Click(order.Button5)

        Dim kakunin As s_006_Kakunin = NetPrintDX.My.MyProject.Forms.s_006_Kakunin
        ' The fields come back in the registration: TextBox5 as cname, TextBox3 and TextBox4
        ' joined as add2, and TextBox7 inside FldName.
        kakunin.TextBox1.Text = "105-0023"
        kakunin.TextBox2.Text = "東京都港区芝浦"
        kakunin.TextBox3.Text = "1-2-3"
        kakunin.TextBox4.Text = "港ビル101"
        kakunin.TextBox5.Text = "山田太郎"
        kakunin.TextBox6.Text = "03-0000-1111"
        kakunin.TextBox7.Text = "taro@example.jp"
        Click(kakunin.Button1)

        Dim recheck As s_0061_ReCheck = NetPrintDX.My.MyProject.Forms.s_0061_ReCheck
        Assert.That(WaitUntil(Function() recheck.Visible), [Is].True)
        Click(recheck.Button1)
        ' The upload gets 300 seconds instead of the default 60 before the test fails.
        Assert.That(WaitUntil(Function() Not Application.OpenForms.OfType(Of s_007_UpLoad).Any, 300), [Is].True)
        Return start
    End Function

    <Test>
    Public Sub OrderIsBuiltPackedSentAndRegistered()
        Dim start As Start = SendOrder()
        Dim thanks As s_008_Thanks = NetPrintDX.My.MyProject.Forms.s_008_Thanks
        Assert.That(thanks.Visible, [Is].True)
        Assert.That(thanks.Label3.Text, [Is].EqualTo(MJ_Pram.FldName))
        StringAssert.Contains("_taro@example.jp_", MJ_Pram.FldName)

        Dim root As String = Path.Combine(work, "Order", MJ_Pram.FldName)
        ' The address label is drawn as an image and printed like a photo, with its own
        ' AUTPRINT.MRK.
        Using label As Image = Image.FromFile(Path.Combine(root, "Adress/DCIM/Adress.jpg"))
            Assert.That(label.Width, [Is].GreaterThan(100))
        End Using
        StringAssert.Contains("<IMG SRC = ""../DCIM/Adress.jpg"">", File.ReadAllText(Path.Combine(root, "Adress/MISC/AUTPRINT.MRK")))

        ' L判 (89 mm, 880 px): a.jpg is scaled down with its Exif, b.jpg is copied as it is.
        Using a As New Bitmap(Path.Combine(root, "L判/DCIM/001_a.jpg")), b As Image = Image.FromFile(Path.Combine(root, "L判/DCIM/002_b.jpg"))
            ' a.jpg is 1600x1200 and is scaled to 880 px high: 880 × 1600 / 1200 = 1173.3, kept as
            ' 1173.
            Assert.That(a.Size, [Is].EqualTo(New Size(1173, 880)))
            ' 0x9004 is the Exif DateTimeDigitized tag that MakePhoto wrote, so the scaled copy
            ' kept the Exif data.
            Assert.That(Text.Encoding.ASCII.GetString(a.GetPropertyItem(&H9004).Value), Does.StartWith("2024:05:06"))
            Assert.That(b.Size, [Is].EqualTo(New Size(800, 600)))
        End Using
        Dim mrk As String = File.ReadAllText(Path.Combine(root, "L判/MISC/AUTPRINT.MRK"))
        StringAssert.Contains("PRT PCH = 001", mrk)
        ' a.jpg, ordered twice, is one print job with quantity 2 rather than two entries.
        StringAssert.Contains("PRT PID = 001" & vbNewLine & "PRT TYP = STD" & vbNewLine & "PRT QTY = 002", mrk)
        StringAssert.Contains("<IMG SRC = ""../DCIM/002_b.jpg"">", mrk)
        ' Numbering starts again in each size, so b.jpg is 001 in 2L判 though it is 002 in L判.
        Assert.That(File.Exists(Path.Combine(root, "2L判/DCIM/001_b.jpg")), [Is].True)
        ' A size with nothing ordered gets no folder.
        Assert.That(Directory.Exists(Path.Combine(root, "A4")), [Is].False)
        StringAssert.Contains("===== L判 サイズ　　3 枚 =====", File.ReadAllText(Path.Combine(root, "注文書.txt")))

        ' The packed file: a True byte, then each file as path length, path, size and content.
        Dim cri As Byte() = File.ReadAllBytes(Path.Combine(Servers.FtpFolder(1), MJ_Pram.FldName))
        Assert.That(cri(0), [Is].EqualTo(1))
        ' The path length is a little-endian Int32 at offset 1, so the UTF-8 path starts at offset
        ' 5. Paths begin with the order folder's name.
        Dim pathLen As Integer = BitConverter.ToInt32(cri, 1)
        StringAssert.StartsWith(MJ_Pram.FldName & "/", Text.Encoding.UTF8.GetString(cri, 5, pathLen))
        Assert.That(File.Exists(Path.Combine(work, "Order", MJ_Pram.FldName & ".cri")), [Is].False)

        ' Single also checks that exactly one registration was sent.
        Dim reg As Dictionary(Of String, String) = Servers.Registrations.Single
        Assert.That(reg("failname"), [Is].EqualTo(MJ_Pram.FldName))
        Assert.That(reg("cname"), [Is].EqualTo("山田太郎"))
        Assert.That(reg("add2"), [Is].EqualTo("1-2-3港ビル101"))
        Assert.That(reg("printcount"), [Is].EqualTo("4"))
        Assert.That(reg("cus_id"), [Is].EqualTo("1001"))

        Click(thanks.Button1)
        ' Button1 on the thanks screen ends the program's forms, down to Start.
        Assert.That(start.IsDisposed, [Is].True)
    End Sub

    <Test>
    Public Sub UnreachableUploadIsFinishedOnTheNextStart()
        Servers.Unreachable("ftp1")
        Servers.Unreachable("ftp2")
        Dim start As Start = SendOrder()
        ' When neither FTP server can be reached, the order folder is renamed with ".ft" and kept
        ' for a later start.
        Dim folder As String = MJ_Pram.FldName & ".ft"
        Assert.That(Application.OpenForms.OfType(Of s_008_Thanks).Any, [Is].False)
        Assert.That(start.IsDisposed, [Is].True)
        Assert.That(Directory.Exists(Path.Combine(work, "Order", folder)), [Is].True)
        Assert.That(Directory.Exists(Path.Combine(work, "Order", MJ_Pram.FldName)), [Is].False)
        Assert.That(Servers.Registrations, [Is].Empty)

        ' The next start reads the settings from the file.
        NetPrintDX.My.MySettings.Default.Reload()
        Assert.That(NetPrintDX.My.MySettings.Default.okuridata, [Is].EqualTo(folder))
        Assert.That(NetPrintDX.My.MySettings.Default.okurizumi, [Is].EqualTo(0))
        Assert.That(NetPrintDX.My.MySettings.Default.okurisakiName, [Is].EqualTo("山田太郎"))
        Assert.That(NetPrintDX.My.MySettings.Default.okurisakinaiyo, Does.StartWith("L判 3枚,2L判 1枚,"))
        Servers.Start()
        ' Setting a My.Forms property to Nothing disposes that instance, so the next start builds
        ' a fresh background-upload form.
        NetPrintDX.My.MyProject.Forms.s_031_backLoad = Nothing
        start = NetPrintDX.My.MyProject.Forms.Start
        start.Show()
        ' Start resumes the upload itself and closes when done; no screen is clicked.
        Assert.That(WaitUntil(Function() start.IsDisposed, 60), [Is].True)
        Assert.That(File.Exists(Path.Combine(Servers.FtpFolder(2), folder, "L判/DCIM/001_a.jpg")), [Is].True)
        Dim reg As Dictionary(Of String, String) = Servers.Registrations.Single
        ' url holds lines split by LF. The resumed order went to the second server (port 2122).
        Assert.That(reg("url").Split(ChrW(10)), Has.Member("ftp://localhost:2122").And.Member("/" & folder & "/注文書.txt"))
        ' The registration's failname carries the suffix in capitals, ".FT".
        Assert.That({reg("failname"), reg("cus_id"), reg("cname"), reg("printcount")}, [Is].EqualTo({folder & ".FT", "1001", "山田太郎", "4"}))

        ' The program saves its settings as it ends; the start after that has nothing to resume.
        GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnShutdown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(NetPrintDX.My.MyProject.Application, Nothing)
        ' OnShutdown is protected and is called by reflection, so the program's end-of-run saving
        ' happens without ending the test process.
        NetPrintDX.My.MySettings.Default.Reload()
        With NetPrintDX.My.MySettings.Default
            Assert.That(.okuridata, [Is].Empty)
            Assert.That({ .ftp, .ftpusr, .ftppas, .secftp, .secftpusr, .secftppas},
                        [Is].EqualTo({"ftp://localhost:2121", "netprint", "netprint", "ftp://localhost:2122", "netprint2", "netprint2"}))
        End With
    End Sub

End Class
