' Builds a photo print order on disk, packs it into one archive and sends it by FTP, all driven
' from the form's Shown event on the UI thread. Load prepares a shared header text. Shown then
' writes an address-sheet folder, calls MakeDpof for each ordered size to place images in DCIM and
' a job list in MISC\AUTPRINT.MRK, writes a summary text, streams every file into a .cri archive
' and hands it to ftp_upload. ftp_upload calls FTP_File_Upload, then either saves the order in
' settings for a later resend or reports it to the shop's web page. The GoFlg field, polled
' between steps after DoEvents, lets the cancel button or a failed upload stop the run.
Imports System.Net
Imports System.IO


Public Class s_007_UpLoad


    ''' <summary>
    ''' The per-order folder, built from FldRoot, "Order/" and FldName. It is the folder that gets
    ''' archived, renamed with ".ft" when the upload fails, or deleted on cancel.
    ''' </summary>
    Private RootPath As String
    ''' <summary>
    ''' The current output folder. Shown reassigns it for each print size before calling MakeDpof,
    ''' and MakeDpof writes into whatever it holds, so those two steps must stay in that order.
    ''' </summary>
    Private SizePath As String

    Private Const DCIM As String = "/DCIM"
    Private Const MISC As String = "/MISC"

    ''' <summary>
    ''' Starts True in Load. The cancel button or a failed upload sets it False, and the long loops
    ''' check it after DoEvents, so a click handled mid-run stops the work at the next check.
    ''' </summary>
    Private GoFlg As Boolean

    ''' <summary>
    ''' Human-readable order summary. Shown and MakeDpof both append to it, and it is later written
    ''' to 注文書.txt inside the order folder.
    ''' </summary>
    Private OrderList As System.Text.StringBuilder
    ''' <summary>
    ''' Header shared by every AUTPRINT.MRK of the order. The timestamp is taken once here, so all
    ''' files of one order carry the same time.
    ''' </summary>
    Private strHDR As String


#Region "初期化処理"
    Private Sub s_007_UpLoad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label1.Text = "送信するデータを編集(作成)しています"

        ' The header ends with an empty line so that [JOB] blocks appended after it start cleanly.
        ' MakeDpof searches for the exact text "PRT PCH = 000" to put in a per-size value, so that
        ' line must keep this spelling.
        strHDR = "[HDR]" & vbNewLine & _
                 "GEN REV = 01.00" & vbNewLine & _
                 "GEN CRT = ""インターネット写真注文""" & vbNewLine & _
                 "GEN DTM = " & Format(dt, "yyyy:MM:dd:") & Format(dt, "HH:mm:ss") & vbNewLine & _
                 "VUQ RGN = BGN" & vbNewLine & _
                 "VUQ VNM = ""NORITSU KOKI"" -ATR ""QSSPrint""" & vbNewLine & _
                 "VUQ VER = 01.00" & vbNewLine & _
                 "PRT PCH = 000" & vbNewLine & _
                 "VUQ RGN = END" & vbNewLine & _
                 vbNewLine

        GoFlg = True
    End Sub
#End Region

#Region "リトライ画面出現後処理"
    Private Sub s_007_UpLoad_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Lets the form paint before the long synchronous work below, all of which runs on the UI
        ' thread.
        System.Windows.Forms.Application.DoEvents()

        Dim Max As Integer = 0

        ' Totals the ordered prints across all sizes. For example, sizes with 3 and 5 prints give
        ' Max 8: ProgressBar1 then runs 0..9, the extra step being the address sheet, and
        ' ProgressBar3 runs 0..18.
        For i As Integer = 0 To ShopInfo.ShopPrintSize.Length - 1
            Max += ShopInfo.ShopPrintSize(i).Order
        Next

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Max + 1

        ProgressBar2.Minimum = 0
        ' Upload percentage bar. FTP_File_Upload sets it to 101 on completion, so the maximum is
        ' 101.
        ProgressBar2.Maximum = 101

        ProgressBar3.Minimum = 0
        ProgressBar3.Maximum = ProgressBar1.Maximum * 2

        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        ProgressBar3.Value = 0


        Dim PgmPath As String = System.Windows.Forms.Application.ExecutablePath
        'PgmPathにはファイルまでのフルパスが入っている
        PgmPath = System.IO.Directory.GetParent(PgmPath).ToString
        ' Setting the current directory to the program folder makes relative paths, including the
        ' folders created below, resolve there rather than wherever the program was started.
        System.IO.Directory.SetCurrentDirectory(PgmPath)

        RootPath = FldRoot & "Order/" & FldName
        My.Computer.FileSystem.CreateDirectory(RootPath)

        SizePath = RootPath & "/Adress"
        My.Computer.FileSystem.CreateDirectory(SizePath)
        ' Every print folder, this address one included, gets DCIM for images and MISC for
        ' AUTPRINT.MRK, which refers to images as ../DCIM/name.
        My.Computer.FileSystem.CreateDirectory(SizePath & DCIM)
        My.Computer.FileSystem.CreateDirectory(SizePath & MISC)

        TH_hozon_ImageNonDespose(CType(OkuriSaki.AddImg, Bitmap), SizePath & DCIM & "/Adress.jpg")

        Dim txt As String = (strHDR & _
                            "[JOB]" & vbNewLine & _
                            "PRT PID = 001" & vbNewLine & _
                            "PRT TYP = STD" & vbNewLine & _
                            "PRT QTY = 001" & vbNewLine & _
                            "IMG FMT = EXIF2 -J" & vbNewLine & _
                            "<IMG SRC = ""../DCIM/Adress.jpg"">" & vbNewLine)

        ' The address sheet is a single job of quantity 1 under the unchanged shared header.
        My.Computer.FileSystem.WriteAllText(SizePath & MISC & "/AUTPRINT.MRK", txt, False, System.Text.Encoding.Default)

        ' AddImg is disposed only after the save above has used it, and cleared so no later code
        ' reaches the disposed bitmap.
        If OkuriSaki.AddImg IsNot Nothing Then
            OkuriSaki.AddImg.Dispose()
            OkuriSaki.AddImg = Nothing
        End If

        ProgressBar1.Value = 1
        ProgressBar3.Value = 1

        OrderList = New System.Text.StringBuilder

        'ファイルの注文内容を作る-------------------------
        OrderList.Append("SoftVer_1.08  注文先 : " & _
                                   ShopInfo.ShopName & _
                                   vbNewLine & "問合せ先　Tel:" & _
                                   ShopInfo.ShopTel & _
                                   "  Mail:" & ShopInfo.ShopMail & _
                                   vbNewLine & "御注文番号：" & FldName & _
                                   vbNewLine & "支払方法 :" & OkuriSaki.Siharai & _
                                   "  ご利用料金：" & OkuriSaki.TotalPrice & _
                                   vbNewLine & _
                                   OkuriSaki.comment & _
                                   vbNewLine & vbNewLine)

        For i As Integer = 0 To ShopInfo.ShopPrintSize.Length - 1
            ' Sizes with no prints get no folder and no heading in the summary.
            If ShopInfo.ShopPrintSize(i).Order <= 0 Then
                Continue For
            End If
            ' Cancel check between sizes. On cancel, this form and the Start form are closed and
            ' nothing is archived or uploaded.
            If GoFlg = False Then   '中止された時は処理を中止する
                Me.Close()
                Me.Finalize()
                Start.Close()
                Return
            End If

            SizePath = RootPath & "/" & ShopInfo.ShopPrintSize(i).PrintName
            My.Computer.FileSystem.CreateDirectory(SizePath)
            My.Computer.FileSystem.CreateDirectory(SizePath & DCIM)
            My.Computer.FileSystem.CreateDirectory(SizePath & MISC)

            OrderList.Append("===== " & ShopInfo.ShopPrintSize(i).PrintName & _
                       " サイズ　　" & CStr(ShopInfo.ShopPrintSize(i).Order) & _
                       " 枚 =====" & vbNewLine)

            ' MakeDpof writes into the SizePath set just above, and its per-image lines follow the
            ' size heading appended here.
            MakeDpof(i, ShopInfo.ShopPrintSize(i).PrintName, ShopInfo.ShopPrintSize(i).Order)
        Next

        Label6.Text = "送信データ編集完了　サーバーに接続しています"
        System.Windows.Forms.Application.DoEvents()

        ' The summary is written inside RootPath before the archive step, so it is packed along
        ' with the images.
        Using writer As New System.IO.StreamWriter(RootPath & "/" & "注文書.txt", False, System.Text.Encoding.Default)
            writer.Write(OrderList.ToString)
            writer.Close()
        End Using

        '送信するファイルフォルダを集める--------------------------------------
        'リストを作る
        Dim Folder As String = RootPath
        Dim Files As New System.Collections.ArrayList

        '圧縮後のファイル-----------------------------------------------------------
        Dim fn As String = RootPath & ".cri"
        Dim pn As String

        'XCに転送するために極端にファイル名を短くする
        pn = System.IO.Directory.GetParent(RootPath).ToString
        pn &= "\"
        ' substrbase is the length of the parent path plus separator. Cutting it from each file
        ' path leaves a path that starts with the order folder name, for example
        ' FldName\Adress\DCIM\Adress.jpg.
        Dim substrbase As Integer = pn.Length

        Using fs As New FileStream(fn, FileMode.Create, FileAccess.Write)
            Using w As New BinaryWriter(fs)
                'システムがリトル・エンディアンかどうか調べる
                If BitConverter.IsLittleEndian Then
                    'リトル・エンディアンならtrue
                    '通常は単に"true"と書き込む
                    w.Write(True)
                End If

                ' Each file becomes one record: an Int32 byte length of the UTF-8 relative path,
                ' the path bytes, an Int64 file length, then the raw contents. BitConverter uses
                ' machine byte order. The empty wildcard array matches every file, including those
                ' in subfolders.
                For Each itm As String In My.Computer.FileSystem.GetFiles(Folder, FileIO.SearchOption.SearchAllSubDirectories, New String() {})
                    Dim strpath As String
                    Dim pathbytelen As Integer
                    pathbytelen = itm.Length - substrbase
                    strpath = itm.Substring(itm.Length - pathbytelen, pathbytelen)
                    Dim bytes As Byte()
                    bytes = System.Text.Encoding.UTF8.GetBytes(strpath)
                    Dim pathlen As Integer
                    pathlen = bytes.Length
                    Dim pathlenbytes As Byte()
                    pathlenbytes = BitConverter.GetBytes(pathlen)

                    Dim MaxBufferSize As Integer = 1024 * 2
                    Dim ReadLen(MaxBufferSize) As Byte
                    Dim WriteLen(MaxBufferSize) As Byte
                    Dim filelen As Long
                    Dim DataSize As Integer

                    'ファイルの書込み位置を探している。書き込み位置に移動する。
                    filelen = fs.Seek(0, SeekOrigin.End)
                    'ファイルの書込み位置をその位置に合わせる
                    filelen = fs.Seek(filelen, SeekOrigin.Begin)

                    'パスの長さを書き込む
                    w.Write(pathlenbytes)

                    'パスを書き込む
                    w.Write(bytes)

                    'コピー元のファイルを開く
                    Using fsIn As New System.IO.FileStream( _
                        itm, System.IO.FileMode.Open, System.IO.FileAccess.Read)

                        'コピー元のファイルサイズを取得する
                        Dim fileSize As Long = fsIn.Length
                        ' The size is an 8-byte Long, unlike the 4-byte path length, so a reader
                        ' must take 4 bytes, the path, then 8 bytes.
                        pathlenbytes = BitConverter.GetBytes(fileSize)
                        'ファイルサイズを書き込む
                        w.Write(pathlenbytes)

                        '内容を読み込む
                        While True
                            Try
                                DataSize = fsIn.Read(ReadLen, 0, MaxBufferSize)
                            Catch ex As Exception
                                ' If a read throws, the chunk it would have covered is written as
                                ' zero bytes from WriteLen and the source is moved past it. The
                                ' record then still holds exactly fileSize bytes and later records
                                ' stay aligned; with 1500 bytes left, 1500 zeros are written.
                                If (fsIn.Length - fsIn.Position) < MaxBufferSize Then
                                    DataSize = CInt(fsIn.Length - fsIn.Position)
                                Else
                                    DataSize = MaxBufferSize
                                End If
                                'シークでファイルポインタを移動する。
                                fsIn.Seek(DataSize, SeekOrigin.Current)
                                fs.Write(WriteLen, 0, DataSize)
                                Continue While
                            End Try
                            ' Read returning 0 marks the end of the source file, which ends this
                            ' record.
                            If DataSize = 0 Then
                                Exit While
                            End If
                            fs.Write(ReadLen, 0, DataSize)
                        End While
                    End Using
                Next
            End Using
        End Using

        ' ｆｔｐ送信
        ftp_upload(fn)
        ' The archive is deleted whether or not the upload succeeded, and a failed delete is
        ' ignored. After a failed upload, ftp_upload has already closed the form and shown the
        ' resend screen.
        Try
            My.Computer.FileSystem.DeleteFile(fn)
        Catch ex As Exception

        End Try

        ' GoFlg is False here after a failed or cancelled upload; otherwise the thanks screen
        ' follows.
        If GoFlg = False Then   '中止された時は処理を中止する
            Me.Close()
            Me.Finalize()
            Start.Close()
            Return
        End If

        Me.Close()
        Me.Finalize()
        s_008_Thanks.Show()

    End Sub
#End Region


#Region "Dpof,一覧を作る"
    ''' <summary>
    ''' For size index val, places every selected image ordered in that size into SizePath/DCIM,
    ''' writes AUTPRINT.MRK with one [JOB] per image, appends summary lines and advances the bars.
    ''' sizename and sizettlPrint only feed the status text.
    ''' </summary>
    Private Sub MakeDpof(ByVal val As Integer, ByRef sizename As String, ByVal sizettlPrint As Integer)

        Dim strtyumon As New System.Text.StringBuilder
        Dim ch As String = Nothing

        ' In VB, comparing a string with Nothing treats Nothing as an empty string, so the header
        ' is changed only when the size has a non-empty channel value.
        If ShopInfo.ShopPrintSize(val).PrintQssCh <> Nothing OrElse _
           ShopInfo.ShopPrintSize(val).PrintQssCh <> "" Then

            ch = strHDR.Replace("PRT PCH = 000", "PRT PCH = " & ShopInfo.ShopPrintSize(val).PrintQssCh)
            strtyumon.Append(ch)

        Else
            strtyumon.Append(strHDR)

        End If

        '-------
        Dim DPI As Integer
        ' The DPI is chosen from the shorter side: below 90 gives 250, below 120 gives 275, below
        ' 203 gives 300, and anything larger gives 320.
        Dim FromH As Single = Math.Min(ShopInfo.ShopPrintSize(val).PrintSizeH, ShopInfo.ShopPrintSize(val).PrintSizeW)
        Select Case FromH
            Case Is < 90
                DPI = 250
            Case Is < 120
                DPI = 275
            Case Is < 203
                DPI = 300
            Case Else
                DPI = 320
        End Select

        ' px is the target pixel count for the shorter side; dividing by 25.4 converts the size to
        ' inches, and *0.1 then *10 rounds to a multiple of ten. For example, 89 at 250 DPI:
        ' 89/25.4*250*0.1 = 87.6, CInt gives 88, so px is 880.
        Dim px As Int32 = CType(((Math.Min(ShopInfo.ShopPrintSize(val).PrintSizeH, ShopInfo.ShopPrintSize(val).PrintSizeW) / 25.4) * DPI * 0.1), Int32)
        px = px * 10

        '------
        Dim path As String = ""
        Dim stream As StreamWriter
        Dim ttlprint As Integer = 0
        ' sel numbers only the images actually included, starting at 1 for each size. It feeds
        ' both the file names and PRT PID.
        Dim sel As Integer = 1

        Dim filename As String
        Dim ImgHeigth As Integer
        Dim ImgScale As Double
        Dim newimg As Image

        Dim i As Integer
        For i = 0 To SelImg.Length - 1

            If GoFlg = False Then   '中止された時は処理を中止する
                Return
            End If

            ' Images not ordered in this size are skipped without using up a sel number.
            If SelImg(i).Size(val).order <= 0 Then
                Continue For
            End If

            ttlprint += SelImg(i).Size(val).order

            '------
            If SelImg(i).Size(val).path = "" OrElse SelImg(i).Size(val).path = Nothing Then
                path = SelImg(i).Kihon.ObjFilePath

            Else
                path = SelImg(i).Size(val).path

            End If

            ' For example, sel 7 and IMG_0001.JPG give /007_IMG_0001.JPG. The prefix keeps names
            ' distinct within a size folder even when two images share a file name.
            filename = "/" & Format(sel, "000") & "_" & SelImg(i).Kihon.ObjOnly_Filename
            ' ImgHeigth is the shorter side of the image that will print: the edited dimensions
            ' when edited, otherwise the original's EXIF dimensions.
            If SelImg(i).Size(val).KakoFlg = True Then  '加工されていたらその長さ
                ImgHeigth = Math.Min(SelImg(i).Size(val).H, SelImg(i).Size(val).W)
            Else    '加工されていないので元データの長さ
                ImgHeigth = Math.Min(SelImg(i).Kihon.ObjExif.ObjHigth, SelImg(i).Kihon.ObjExif.ObjWidth)
            End If

            ' Edited images are always re-rendered, while unedited ones are re-rendered only when
            ' larger than px, so small originals are copied as they are and never enlarged. For
            ' example, a shorter side of 3000 with px 880 gives a scale of 0.2933.
            If ImgHeigth > px OrElse SelImg(i).Size(val).KakoFlg = True Then  'pxより大きいか加工されている時は拡大縮小
                TH_ExifFileClear()
                ImgScale = px / ImgHeigth   '拡大率
                newimg = DoResize(i, val, ImgScale)
                If SelImg(i).Size(val).KakoFlg = True Then
                    ' When TH_ExifFile returns False, the resized bitmap is saved through TH_hozon
                    ' instead. Edited images pass their thumbnail; unedited ones pass Nothing.
                    If TH_ExifFile(SelImg(i).Kihon.ObjFilePath, newimg, SizePath & DCIM & filename, SelImg(i).Size(val).thumb, False) = False Then
                        TH_hozon(CType(newimg, Bitmap), SizePath & DCIM & filename)
                    End If


                Else
                    If TH_ExifFile(SelImg(i).Kihon.ObjFilePath, newimg, SizePath & DCIM & filename, Nothing, False) = False Then
                        TH_hozon(CType(newimg, Bitmap), SizePath & DCIM & filename)

                    End If


                End If

            Else    'px以下の時は何もしない

                FileCopy(path, SizePath & DCIM & filename)
            End If

            ' Each job's PID equals sel, and its quantity is the order count in three digits (12
            ' becomes 012). The image path is relative to the MISC folder.
            strtyumon.Append("[JOB]" & vbNewLine & _
                             "PRT PID = " & Format(sel, "000") & vbNewLine & _
                             "PRT TYP = STD" & vbNewLine & _
                             "PRT QTY = " & Format(SelImg(i).Size(val).order, "000") & vbNewLine & _
                             "IMG FMT = EXIF2 -J" & vbNewLine & _
                             "<IMG SRC = ""../DCIM" & filename & """>" & vbNewLine)
            'CFG DSC = "2007:03:12" -ATR DTM　日付入で印刷する時の構文。日付はExifの取得日

            OrderList.Append(filename & "　")

            ' With date printing on, a CFG DSC line carrying the EXIF date follows the job's image
            ' line, and the summary notes the date too.
            If SelImg(i).Size(val).PrintDate = True Then
                strtyumon.Append("CFG DSC = """ & SelImg(i).Kihon.ObjExif.ExifDate & """ -ATR DTM" & vbNewLine)
                OrderList.Append("日付(" & SelImg(i).Kihon.ObjExif.ExifDate & ")付　")
            End If


            OrderList.Append(CStr(SelImg(i).Size(val).order) & "　枚" & vbNewLine)

            sel += 1
            ' Both bars advance by print count rather than image count, matching the Max computed
            ' from order totals.
            ProgressBar1.Value = ProgressBar1.Value + SelImg(i).Size(val).order
            ProgressBar3.Value = ProgressBar3.Value + SelImg(i).Size(val).order

            Label6.Text = sizename & "サイズ　" & Format(sizettlPrint, "0000") & _
                                     "枚中 " & Format(ttlprint, "0000") & _
                                     " 枚の編集を完了"
            ' Keeps the UI responsive and lets a cancel click set GoFlg before the next image.
            System.Windows.Forms.Application.DoEvents()

        Next

        ' AUTPRINT.MRK is written only after all images, so a cancel that returns early leaves
        ' this size without one. Any existing file is overwritten.
        stream = New StreamWriter(SizePath & MISC & "/AUTPRINT.MRK", False, System.Text.Encoding.Default)

        stream.Write(strtyumon.ToString)

        stream.Close()

    End Sub

    Private Function ExifFileSave(ByVal OldImg As String, ByVal NewImg As Image, ByVal savePath As String, Optional ByVal Opt As Boolean = False) As Boolean

        Dim IMGCODE As System.Drawing.Imaging.ImageCodecInfo = MJ_Thumb.FncGetEncoderInfo("image/jpeg")
        Dim ENCODER As System.Drawing.Imaging.Encoder = Imaging.Encoder.Quality
        Dim PRAMLIST As System.Drawing.Imaging.EncoderParameters
        Dim PARAM As System.Drawing.Imaging.EncoderParameter

        PRAMLIST = New System.Drawing.Imaging.EncoderParameters(1)
        PARAM = New System.Drawing.Imaging.EncoderParameter(ENCODER, QR)
        PRAMLIST.Param(0) = PARAM


        Dim mstream As System.IO.MemoryStream = Nothing

        NewImg.Save(mstream, IMGCODE, PRAMLIST)

        Dim fstream As System.IO.FileStream = Nothing
        Dim br As System.IO.BinaryReader = Nothing
        Dim bw As System.IO.BinaryWriter = Nothing
        Dim Rstream As System.IO.FileStream = Nothing

        Rstream = System.IO.File.OpenRead(OldImg)
        fstream = System.IO.File.Open(savePath, System.IO.FileMode.Create)

        bw = New System.IO.BinaryWriter(fstream)
        br = New System.IO.BinaryReader(Rstream)

        Return False

    End Function
#End Region

#Region "イメージリサイズ"
    ''' <summary>
    ''' Loads the edited file when KakoFlg is set, otherwise the original, scales both sides by
    ''' scall with bicubic interpolation and returns a new Bitmap that the caller owns. The ByRef
    ''' parameters are only read.
    ''' </summary>
    Private Function DoResize(ByRef i As Integer, ByRef size As Integer, ByRef scall As Double) As Image

        Dim path As String

        If SelImg(i).Size(size).KakoFlg = True Then
            path = SelImg(i).Size(size).path

        Else
            path = SelImg(i).Kihon.ObjFilePath

        End If

        Dim MotoImg As Image = Nothing

        MotoImg = Image.FromFile(path)

        ' CType rounds to the nearest integer; for example, 4000x3000 at 0.2933 becomes 1173x880.
        Dim width As Integer = CType(MotoImg.Width * scall, Integer)
        Dim height As Integer = CType(MotoImg.Height * scall, Integer)

        '新しいBitmapオブジェクトと、Graphicsオブジェクトを生成する
        Dim bmp As New Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(bmp)

        '補間方法として高品質双三次補間を指定する
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        'オリジナルの画像を縮小して描画する
        g.DrawImage(MotoImg, 0, 0, width, height)
        'リソースを解放する
        g.Dispose()
        ' Disposing the source releases the file that Image.FromFile keeps open.
        MotoImg.Dispose()
        MotoImg = Nothing

        'Imageオブジェクトとして返す
        Return bmp

    End Function
#End Region

#Region "サーバーに送る為にリスト作る"
    ''' <summary>
    ''' Recursively collects paths: for each folder, its subfolders, then its files, then the
    ''' contents of each subfolder, all appended to the caller's list.
    ''' </summary>
    Private Sub Make_List(ByVal folder As String, ByRef files As ArrayList)
        'サブフォルダのリストを得る
        Dim subFolders As String() = _
            System.IO.Directory.GetDirectories(folder)
        '結果のリストに追加する
        files.AddRange(subFolders)

        'フォルダ内のファイルを得る
        Dim fs As String() = _
            System.IO.Directory.GetFiles(folder)
        '結果のリストに追加する
        files.AddRange(fs)

        'サブフォルダ内も調べる
        Dim subf As String
        For Each subf In subFolders
            Make_List(subf, files)
        Next subf
    End Sub
#End Region

#Region "サーバーに送る"
    ''' <summary>
    ''' Appends the archive size and order details to OkuriSaki.naiyo, clears the resend settings
    ''' and uploads. On failure it stores the order for a later resend; on success it reports the
    ''' order to the shop web page.
    ''' </summary>
    Private Sub ftp_upload(Optional ByRef ftp_file As String = Nothing)

        Dim f As New FileInfo(ftp_file)

        Dim file_len As Long = f.Length
        ' The fields are joined with "&": the prior content, archive byte length, nokoripoint,
        ' RiyoPoint, Name, kasanpoint and Hasso. The same string is sent to the server or saved on
        ' failure, so the field order matters.
        OkuriSaki.naiyo = OkuriSaki.naiyo & "&" & _
                          file_len.ToString & "&" & _
                          OkuriSaki.nokoripoint.ToString & "&" & _
                          OkuriSaki.RiyoPoint.ToString & "&" & _
                          OkuriSaki.Name & _
                          "&" & OkuriSaki.kasanpoint & "&" & OkuriSaki.Hasso

        Label2.BackColor = Color.White
        Label3.BackColor = Color.Pink
        Label1.Text = "データを送信しています"
        System.Windows.Forms.Application.DoEvents()

        ' The resend settings are cleared before the upload; okurizumi stays -1 unless the failure
        ' branch sets it to 0.
        My.Settings.okuridata = ""
        My.Settings.okurisakinaiyo = ""
        My.Settings.okurizumi = -1

        If FTP_File_Upload(ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, non_ftpUSER, non_ftpPASS, FldName, ftp_file) = False Then
            'なんらかの事情でUpload中止
            My.Settings.okurisakinaiyo = OkuriSaki.naiyo

            ' RenameDirectory takes only the new name, so the folder stays where it is with a
            ' ".ft" suffix. okuridata records that name for the resend screen.
            My.Computer.FileSystem.RenameDirectory(FldRoot & "Order/" & FldName, FldName & ".ft")
            My.Settings.okuridata = FldName & ".ft"
            System.Windows.Forms.Application.DoEvents()
            My.Settings.okurizumi = 0
            My.Settings.okurisakicmnt = OkuriSaki.comment
            My.Settings.okurisakimail = OkuriSaki.mail
            My.Settings.okurisakinokoriP = OkuriSaki.nokoripoint
            My.Settings.okurisakiriyoP = OkuriSaki.RiyoPoint
            My.Settings.okurisakiFILname = ""
            My.Settings.okurisakipostno = OkuriSaki.Post
            My.Settings.okurisakiadd1 = OkuriSaki.Add1
            My.Settings.okurisakiadd2 = OkuriSaki.Add2
            My.Settings.okurisakiadd3 = OkuriSaki.Add3
            My.Settings.okurisakiName = OkuriSaki.Name
            My.Settings.okurisakiTel = OkuriSaki.Tel
            My.Settings.okurisakiPrintcount = CStr(ShopInfo.PrintTotal)
            My.Settings.Save()

            Try
                My.Computer.FileSystem.DeleteFile(ftp_file)
            Catch ex As Exception

            End Try

            ' Setting GoFlg False makes Shown close the forms and skip the thanks screen after
            ' this returns. ShowDialog is modal, so Shown resumes only once the resend screen
            ' closes.
            GoFlg = False
            Me.Close()
            s_031_backLoad.ShowDialog()

            Return

        End If

        ' Covers a cancel handled after a successful upload, for example during the DoEvents in
        ' FTP_File_Upload, and skips the shop notification.
        If GoFlg = False Then   '中止された時は処理を中止する
            Return
        End If

        '-----------------送った事をshopにしらせる
        URL = now_URL & "/custamer/index.php?mode=gazoupin"

        ' Form fields for the notification. "add2" joins Add2 and Add3, "url" carries the FTP
        ' address and "failname" the uploaded name.
        Dim webpas As New Hashtable
        webpas.Clear()
        webpas.Add("cus_id", cus_info.ID)
        webpas.Add("id", "18")
        webpas.Add("url", ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1)
        webpas.Add("failname", FldName)
        webpas.Add("naiyo", OkuriSaki.naiyo)
        webpas.Add("comment", OkuriSaki.comment)
        webpas.Add("nokoripoint", OkuriSaki.nokoripoint)
        webpas.Add("riyopoint", OkuriSaki.RiyoPoint)
        webpas.Add("okurimail", OkuriSaki.mail)
        webpas.Add("postno", OkuriSaki.Post)
        webpas.Add("add1", OkuriSaki.Add1)
        webpas.Add("add2", OkuriSaki.Add2 & OkuriSaki.Add3)
        webpas.Add("cname", OkuriSaki.Name)
        webpas.Add("ctel", OkuriSaki.Tel)
        webpas.Add("printcount", ShopInfo.PrintTotal)

        Dim utfDataString As String = ""

        Dim Sendf As Boolean = False

        My.Application.DoEvents()

        Dim i As Integer
        ' Up to three attempts, with a 3-second pause after each failure. After the third failure
        ' only a message is shown, and the uploaded order stays on the server.
        For i = 0 To 2
            If WebReadUTF8(URL, webpas, utfDataString) = False Then
                System.Threading.Thread.Sleep(3000)
                If i = 2 Then
                    MsgBox("最終処理に失敗しました")
                    '自己責任で確認してもらう
                End If

            Else
                Sendf = True
                Exit For

            End If
        Next

        webpas.Clear()

    End Sub
#End Region
    ''' <summary>
    ''' Uploads LocalPath to strURL/NewFile in passive mode with no proxy, streaming it in chunks
    ''' while updating the progress bar and label. It returns True only after the server response
    ''' arrives. The ByRef parameters are only read.
    ''' </summary>
    Public Function FTP_File_Upload( _
             ByRef strURL As String, _
             ByRef StrID As String, _
             ByRef StrPass As String, _
             ByRef NewFile As String, _
             ByRef LocalPath As String) As Boolean
        ' 　戻り値　　：　True 正常終了
        '　　　　　　　　False 失敗
        '  strURL      　：　指定URL (ftp://?, ftp://?.?, ftp://?.?.?...)
        '  StrID　       ：　ログイン名
        '  StrPass     　：　パスワード
        '  NewFile    　 ：　サーバー側 ファイル名
        '　LocalPath 　：　ローカル側ファイル Frome
        '

        Dim strm As FileStream = Nothing
        Dim requestserver As System.Net.FtpWebRequest = Nothing
        Dim result As FtpWebResponse = Nothing
        Dim uri As String = strURL & "/" & NewFile

        '  フォールト
        FTP_File_Upload = False
        Try                             ' それぞれの接続処理時にエラーを止めるため
            requestserver = Nothing
            requestserver = CType(System.Net.WebRequest.Create(uri), FtpWebRequest)
            requestserver.Credentials = New Net.NetworkCredential(StrID, StrPass)       ' username/password
            requestserver.Method = WebRequestMethods.Ftp.UploadFile                     ' File upload
            requestserver.UsePassive = True                                             ' Passive enabled

            '''' Bypass Proxy       
            requestserver.Proxy = Nothing

            ' BypassPrxyに関しては　　<defaultProxy enabled="false"> か <proxy usesystemdefault="false"/> を　*.exe.configに記入が必要

            ' note:
            ' Passive enabled な場合　（受身的な行為）　FTPサーバー側に任せる

            ' ftpコマンド実行
            Using ftpStream As Stream = requestserver.GetRequestStream

                ' Files under 100000 bytes wait 2.5 seconds after the request stream opens and
                ' before any data is sent.
                Dim datalen As Long = My.Computer.FileSystem.GetFileInfo(LocalPath).Length
                '送信するデータのサイズを取得
                If datalen < 100000 Then
                    System.Threading.Thread.Sleep(2500)
                End If
                'データの送信
                strm = System.IO.File.Open(LocalPath, FileMode.Open)
                Dim bufferLength As Integer = 1024
                ' An array declared with upper bound 1024 has 1025 elements, and Read uses
                ' buffer.Length, so chunks are up to 1025 bytes.
                Dim buffer(bufferLength) As Byte ' buffer
                Dim readLength As Integer = 0
                Dim TtlWriThred As Long = 0
                Dim TtlWriSize As Double = 0

                If ProgressBar2.Value > 0 Then
                    ProgressBar2.Value = 0
                End If


                Do While True  'ぶつ切りになった時用に作る
                    '書込む長さの整理
                    readLength = strm.Read(buffer, 0, buffer.Length)
                    If readLength = 0 Then
                        Exit Do
                    End If
                    '合計させる
                    TtlWriThred = TtlWriThred + readLength
                    ftpStream.Write(buffer, 0, readLength)
                    ' For example, 512500 of 1025000 bytes gives 50. The Value assignment sits in
                    ' a Try so an out-of-range value cannot stop the upload.
                    TtlWriSize = TtlWriThred / datalen * 100

                    Try

                        ProgressBar2.Value = CType(TtlWriSize, Integer)

                    Catch ex As Exception

                    End Try

                    Label6.Text = Format(TtlWriSize, "##,##0.00") & " % 送信完了"
                    My.Application.DoEvents()

                    ' Returning here lets Using close the request stream and Finally close the
                    ' local file; the caller treats it as a failed upload.
                    If GoFlg = False Then   '中止された時は処理を中止する
                        Return False
                    End If
                Loop

                ProgressBar2.Value = 101

                ftpStream.Close()

                ' GetResponse waits for the server to finish receiving, and True is set only after
                ' it returns.
                result = requestserver.GetResponse

                System.Windows.Forms.Application.DoEvents()

                FTP_File_Upload = True
            End Using

        Catch ue As UriFormatException
            ' URI errors are shown in a message box, IO and web errors pause and then return
            ' False, and any other exception propagates to the caller.
            MsgBox(ue.ToString & vbCrLf & "4")
        Catch ee As IOException
            System.Threading.Thread.Sleep(2000)
            FTP_File_Upload = False
        Catch ee As WebException
            System.Threading.Thread.Sleep(3000)

            FTP_File_Upload = False
        Finally
            'result の破棄
            If result IsNot Nothing Then
                result.Close()
            End If
            '後処理'通信のクローズ
            If strm IsNot Nothing Then
                strm.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Asks twice. After two "Yes" answers it sets GoFlg False, deletes the order folder, closes
    ''' the form and calls OWARI. Because Shown runs through DoEvents calls, this can fire
    ''' mid-processing, and the loops stop at their next GoFlg check.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ret As DialogResult = _
        MessageBox.Show("注文作業を中止しますか？", _
                        "確認", _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Information)
        '何が選択されたか調べる
        If ret = DialogResult.No Then
            Return
        End If

        ret = _
        MessageBox.Show("注文作業を中止しますか？【はい】を押すと全ての作業は中止されます", _
                        "再確認", _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Warning)
        '何が選択されたか調べる
        If ret = DialogResult.No Then
            Return
        End If

        GoFlg = False

        TempFldDispose(RootPath)

        Me.Close()
        Me.Finalize()
        OWARI()

    End Sub

    Private Sub ProgressBar3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgressBar3.Click

    End Sub
End Class
