''' <summary>
''' Reading the chosen photos (s_003_Read), reached as the customer reaches it: from Choise_Drop's
''' list or from a card Choise_Media finds.
''' </summary>
<TestFixture>
Public Class s_003_ReadTest

    ''' <summary>
    ''' A fresh temp folder for each test, holding the photos and the card image.
    ''' </summary>
    Private Dir As String
    Private SavedSelImg() As MJ_Pram.STC_SelImg
    Private SavedShop As MJ_Pram.STC_ShopInfo
    Private SavedDrop As List(Of String)
    Private SavedDrive As String
    ''' <summary>
    ''' An absolute mount point for the card, so creating and removing it needs rights on /media.
    ''' </summary>
    Private Const Card As String = "/media/np6card"

    <SetUp>
    Public Sub SetUp()
        SavedSelImg = MJ_Pram.SelImg
        SavedShop = MJ_Pram.ShopInfo
        SavedDrop = MJ_Pram.Dragfilelist.ToList
        SavedDrive = MJ_Pram.ReadDrive
        MJ_Pram.SelImg = Nothing
        ' Two print sizes, so every photo read gets a Size array of two entries.
        MJ_Pram.ShopInfo.ShopPrintSize = {New MJ_Pram.STC_PrintSize With {.PrintName = "L"}, New MJ_Pram.STC_PrintSize With {.PrintName = "2L"}}
        Dir = Path.Combine(Path.GetTempPath, "s003test-" & Guid.NewGuid.ToString("N"))
        WatchMessages()
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseForms()
        ' The card may have been mounted by mount or by fusefat, so both unmount commands are
        ' tried. Errors are hidden, and the trailing true lets the command end the same way when
        ' no card was made.
        Sh("(umount " & Card & " || fusermount -u " & Card & ") 2>/dev/null; rmdir " & Card & " 2>/dev/null; true")
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        MJ_Pram.SelImg = SavedSelImg
        MJ_Pram.ShopInfo = SavedShop
        MJ_Pram.Dragfilelist.Clear()
        MJ_Pram.Dragfilelist.AddRange(SavedDrop)
        MJ_Pram.ReadDrive = SavedDrive
    End Sub

    Private Shared Sub Sh(ByVal command As String)
        ' The command is passed to bash inside double quotes. WaitForExit makes each step finish
        ' before the next one uses the mount.
        Using p As Process = Process.Start(New ProcessStartInfo("bash", "-c """ & command & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>Waits until s_003_Read has shown the order screen and closed.</summary>
    Private Shared Function OrderScreenShown() As Boolean
        Return WaitUntil(Function() Application.OpenForms.OfType(Of s_004_Order600).Any AndAlso Not Application.OpenForms.OfType(Of s_003_Read).Any)
    End Function

    Private Shared Sub DropAndOrder(ByVal ParamArray paths() As String)
        Dim drop As Choise_Drop = NetPrintDX.My.MyProject.Forms.Choise_Drop
        drop.Show()
        ' Button3 reads the listed paths, a file or a folder; for a folder, the photos inside it
        ' are read.
        drop.ListBox1.Items.AddRange(paths)
        Click(drop.Button3)
        Assert.That(OrderScreenShown, [Is].True)
    End Sub

    Private Shared Function Entry(ByVal name As String) As MJ_Pram.STC_SelImg
        ' Single throws if the name is missing or appears twice, so it also checks that each name
        ' was read once.
        Return MJ_Pram.SelImg.Single(Function(s) s.Kihon.ObjOnly_Filename = name)
    End Function

    <Test>
    Public Sub DroppedFilesAndFolderAreRead()
        Dim a As String = MakePhoto(Path.Combine(Dir, "a.jpg"), 640, 480, "2023:01:02 03:04:05")
        Dim folder As String = Path.Combine(Dir, "folder")
        ' Upper-case .JPG and the .jpeg extension are both read as photos.
        MakePhoto(Path.Combine(folder, "b.JPG"), 300, 400)
        MakePhoto(Path.Combine(folder, "c.jpeg"), 200, 100)

        DropAndOrder(a, folder)

        ' EquivalentTo ignores order, since the order of a folder's listing is not fixed.
        Assert.That(MJ_Pram.SelImg.Select(Function(s) s.Kihon.ObjOnly_Filename), [Is].EquivalentTo({"a.jpg", "b.JPG", "c.jpeg"}))
        With Entry("a.jpg")
            Assert.That(.Kihon.ObjFilePath, [Is].EqualTo(a))
            ' The Exif "2023:01:02 03:04:05" is kept as its date only, with dots: "2023.01.02".
            Assert.That(.Kihon.ObjExif.ExifDate, [Is].EqualTo("2023.01.02"))
            Assert.That({.Kihon.ObjExif.ObjWidth, .Kihon.ObjExif.ObjHigth}, [Is].EqualTo({640, 480}))
            ' objHiritsu is the long side over the short side: 640/480 here, and 400/300 for the
            ' portrait b.JPG below.
            Assert.That(.Kihon.ObjExif.objHiritsu, [Is].EqualTo(640 / 480).Within(0.0001))
            Assert.That(.Kihon.ObjThumb.Width, [Is].EqualTo(157))
            Assert.That(.Size.Length, [Is].EqualTo(2))
            ' A fresh photo has no count and no edit in any size.
            Assert.That(.Size.All(Function(z) z.order = 0 AndAlso Not z.KakoFlg), [Is].True)
        End With
        With Entry("b.JPG")
            ' b.JPG has MakePhoto's default date, "2024:05:06 07:08:09".
            Assert.That(.Kihon.ObjExif.ExifDate, [Is].EqualTo("2024.05.06"))
            Assert.That(.Kihon.ObjExif.objHiritsu, [Is].EqualTo(400 / 300).Within(0.0001))
            Assert.That(.Kihon.ObjThumb, [Is].Not.Null)
        End With
    End Sub

    <Test>
    Public Sub CardPhotosUnderDcimAreRead()
        Dim img As String = Path.Combine(Dir, "card.img")
        Directory.CreateDirectory(Dir)
        ' The kernel may lack vfat; FUSE mounts the same image then.
        Sh("truncate -s 8M " & img & " && mkfs.vfat " & img & " >/dev/null && mkdir -p " & Card & " && (mount -o loop " & img & " " & Card & " 2>/dev/null || fusefat -o rw+ " & img & " " & Card & " >/dev/null 2>&1)")
        ' Both folders hold an IMG_0001.JPG, and NOTE.TXT is not a photo, so only three files are
        ' expected.
        MakePhoto(Card & "/DCIM/100TEST/IMG_0001.JPG", 320, 240, "2022:03:04 05:06:07")
        MakePhoto(Card & "/DCIM/101TEST/IMG_0001.JPG", 240, 320)
        MakePhoto(Card & "/DCIM/101TEST/IMG_0002.jpeg", 100, 100)
        File.WriteAllText(Card & "/DCIM/101TEST/NOTE.TXT", "x")

        Dim media As Choise_Media = NetPrintDX.My.MyProject.Forms.Choise_Media
        media.Show()
        Click(media.Button1)
        Assert.That(OrderScreenShown, [Is].True)

        ' TrimEnd allows the stored drive to end in a slash.
        Assert.That(MJ_Pram.ReadDrive.TrimEnd("/"c), [Is].EqualTo(Card))
        Assert.That(MJ_Pram.SelImg.Select(Function(s) s.Kihon.ObjFilePath), [Is].EquivalentTo({
            Card & "/DCIM/100TEST/IMG_0001.JPG", Card & "/DCIM/101TEST/IMG_0001.JPG", Card & "/DCIM/101TEST/IMG_0002.jpeg"}))
        ' Two photos of one name must still give the edited files different names.
        Assert.That(MJ_Pram.SelImg.Select(Function(s) s.Kihon.ObjRead_No).Distinct.Count, [Is].EqualTo(3))
        Dim first As MJ_Pram.STC_SelImg = MJ_Pram.SelImg.Single(Function(s) s.Kihon.ObjFilePath.Contains("100TEST"))
        Assert.That(first.Kihon.ObjExif.ExifDate, [Is].EqualTo("2022.03.04"))
        Assert.That(first.Kihon.ObjThumb, [Is].Not.Null)
        ' Finding and reading the card raises no message box.
        Assert.That(Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub WithoutCardMediaScreenStaysWithItsMessage()
        Dim media As Choise_Media = NetPrintDX.My.MyProject.Forms.Choise_Media
        media.Show()
        Click(media.Button1)
        Pump()
        ' Without a card, the one message is shown and reading never starts, so SelImg stays
        ' Nothing.
        Assert.That(Messages, [Is].EqualTo({"読込めるメディアがありません。メディアをセットしてもう一度ボタンを押してください"}))
        Assert.That(media.Visible, [Is].True)
        Assert.That(Application.OpenForms.OfType(Of s_003_Read).Any, [Is].False)
        Assert.That(MJ_Pram.SelImg, [Is].Null)
    End Sub

    <Test>
    Public Sub ComingBackKeepsTheOrderAndAddsOnlyTheNewPhotos()
        MakePhoto(Path.Combine(Dir, "1.jpg"), 120, 80)
        MakePhoto(Path.Combine(Dir, "12.jpg"), 80, 120)
        DropAndOrder(Path.Combine(Dir, "1.jpg"))
        Dim kept As MJ_Pram.STC_SelImg = MJ_Pram.SelImg(0)
        ' A count set by hand in the second size must survive the second pass.
        MJ_Pram.SelImg(0).Size(1).order = 3
        ' A list left over from an earlier pass is not read again.
        MJ_Pram.Dragfilelist.Add(Path.Combine(Dir, "1.jpg"))

        DropAndOrder(Path.Combine(Dir, "12.jpg"))

        ' EqualTo is ordered here: the kept photo stays first and the new one is added after it.
        Assert.That(MJ_Pram.SelImg.Select(Function(s) s.Kihon.ObjOnly_Filename), [Is].EqualTo({"1.jpg", "12.jpg"}))
        ' The same thumbnail object shows the first photo was not read again.
        Assert.That(MJ_Pram.SelImg(0).Kihon.ObjThumb, [Is].SameAs(kept.Kihon.ObjThumb))
        Assert.That(MJ_Pram.SelImg(0).Size(1).order, [Is].EqualTo(3))
        Assert.That(MJ_Pram.SelImg(0).Kihon.ObjRead_No, [Is].Not.EqualTo(MJ_Pram.SelImg(1).Kihon.ObjRead_No))
    End Sub

End Class
