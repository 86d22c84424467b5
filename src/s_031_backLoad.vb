' Resumes sending a saved order folder from the local Order directory by FTP and, once every entry
' is sent, registers the order with the web server. When the form is shown, FTP_UP copies the
' recipient details from My.Settings into MJ_Pram. It lists the folder with Make_List, then makes
' each directory and uploads each file using the FTP values held in the non_ftpURL2 set. If that
' fails and non_ftpURL0 differs, the Shown handler repeats the pass with the URL0 set, starting
' from the saved index okurizumi. A failure saves the folder name, the index and the sent-path
' list to My.Settings so a later pass can resume; a success posts the order fields up to three
' times and clears those settings. Every loop polls the shared GoFlg flag, which the stop button
' clears; MakeDpof, DoResize and FTP_File_Upload build a DPOF print order with resized images and
' stream a single file with progress.
Option Strict Off


Imports System.Net
Imports System.Web
Imports Microsoft.VisualBasic.FileIO
Imports System.Text

''' <summary>
''' Form driving the resend; its fields carry state between FTP_UP, the Shown handler and MakeDpof
''' instead of being passed as arguments.
''' </summary>
Public Class s_031_backLoad

    'Temp_datに保存されたデータ名で低速送信します

    Dim Temp_okurisakiFIL_Name As String
    ''' <summary>
    ''' Order folder name, set by FTP_UP only when its loop ends without an error; it stays "" when
    ''' FTP_UP returns early.
    ''' </summary>
    Dim Temp_Data As String
    ''' <summary>
    ''' Local order folder, FldRoot &amp; "Order/" &amp; folder name; Button1 also hands this path
    ''' to TempFldDispose.
    ''' </summary>
    Dim RootPath As String
    ''' <summary>
    ''' Output folder for MakeDpof: images go under SizePath &amp; DCIM and the print-order file
    ''' under SizePath &amp; MISC.
    ''' </summary>
    Dim SizePath As String
    Const DCIM As String = "/DCIM"
    Const MISC As String = "/MISC"
    Dim GoFlg As Boolean
    ''' <summary>
    ''' Readable order summary that MakeDpof appends to: per image, its numbered file name, an
    ''' optional date note and the print count, ending in a line break.
    ''' </summary>
    Dim OrderList As StringBuilder
    ''' <summary>
    ''' Header text that starts the print-order file; its "PRT PCH = 000" is swapped for the size's
    ''' channel when one is set.
    ''' </summary>
    Dim strHDR As String


    ''' <summary>
    ''' Every loop in this form polls GoFlg, and only Button1, ftp_upload and FTP_UP (for a missing
    ''' order folder) set it to False.
    ''' </summary>
    Private Sub s_031_backLoad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GoFlg = True
    End Sub

    ''' <summary>
    ''' Counts the files in d and, recursively, in all its subdirectories; directories themselves
    ''' add nothing, so a folder with 2 files and one subfolder holding 3 files gives 5.
    ''' </summary>
    Shared Function GetDirFileCount(ByVal d As System.IO.DirectoryInfo) As Integer
        Dim sd As System.IO.DirectoryInfo
        Dim sds() As System.IO.DirectoryInfo
        Dim fccount As Integer = 0

        '現在のディレクトリにあるファイルの数
        Dim fs As System.IO.FileInfo() = d.GetFiles()
        fccount = fs.Length

        'サブディレクトリの数
        sds = d.GetDirectories()

        'すべてのサブディレクトリをチェックする
        For Each sd In sds
            'サブディレクトリ内のディレクトリ数とファイル数を足す
            fccount += GetDirFileCount(sd)
        Next

        Return fccount
    End Function

    Private Sub s_031_backLoad_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll

    End Sub

    ''' <summary>
    ''' Reports its outcome through err: False on the first failed make-directory or upload, True
    ''' after a full pass. The caller passes err in as True. When the saved order folder is gone,
    ''' the order is given up as the stop button gives it up: GoFlg is cleared.
    ''' </summary>
    Private Function FTP_UP(ByRef err As Boolean, Optional ByVal secURL As String = "", Optional ByVal secuser As String = "", Optional ByVal secpass As String = "", Optional ByVal retake As Boolean = False) As Boolean
        Dim FileNum As Integer
        Dim filelist As ArrayList

        ' Both outputs are reset first, so an early return leaves them empty instead of holding
        ' values from an earlier call.
        Temp_Data = ""
        Temp_okurisakiFIL_Name = ""

        My.Application.DoEvents()

        ' Three resume settings: folder name, order contents text and the count of entries already
        ' sent; this loop always starts from the first entry, so K_No only positions the progress
        ' bar.
        Dim U_Folder As String = My.Settings.okuridata
        Dim naiyo As String = My.Settings.okurisakinaiyo
        Dim K_No As Integer = My.Settings.okurizumi

        Dim Rinfo As System.IO.DirectoryInfo

        ' Restores the recipient and point values saved when an earlier pass failed, because the
        ' Shown handler saves and posts them from MJ_Pram.
        MJ_Pram.OkuriSaki.RiyoPoint = My.Settings.okurisakiriyoP
        MJ_Pram.OkuriSaki.nokoripoint = My.Settings.okurisakinokoriP
        MJ_Pram.OkuriSaki.comment = My.Settings.okurisakicmnt
        MJ_Pram.OkuriSaki.mail = My.Settings.okurisakimail

        MJ_Pram.OkuriSaki.Post = My.Settings.okurisakipostno
        MJ_Pram.OkuriSaki.Add1 = My.Settings.okurisakiadd1
        MJ_Pram.OkuriSaki.Add2 = My.Settings.okurisakiadd2
        MJ_Pram.OkuriSaki.Add3 = My.Settings.okurisakiadd3
        MJ_Pram.OkuriSaki.Name = My.Settings.okurisakiName
        MJ_Pram.OkuriSaki.Tel = My.Settings.okurisakiTel
        MJ_Pram.ShopInfo.PrintTotal = CInt(My.Settings.okurisakiPrintcount)

        '送信データあり
        RootPath = MJ_Pram.FldRoot & "Order/" & U_Folder
        '送信フォルダーがあるか
        If My.Computer.FileSystem.DirectoryExists(RootPath) = False Then
            ' Without its folder the order cannot be resent, so the resume settings are wiped and
            ' saved and both forms close. Clearing GoFlg sends the Shown handler into its give-up
            ' branch even though err is still True.
            MsgBox("前回作成した注文データが見つかりませんでした。" & vbCrLf & "大変申し訳ございませんが、最初からオーダーしてください")
            My.Settings.okurisakinaiyo = ""
            My.Settings.okurizumi = -1
            My.Settings.okuridata = ""
            My.Settings.okurisakicmnt = ""
            My.Settings.okurisakimail = ""
            My.Settings.okurisakinokoriP = 0
            My.Settings.okurisakiriyoP = 0
            My.Settings.Save()
            Me.Close()
            Start.Close()

            GoFlg = False
            Exit Function
        End If

        ' Infoオブジェクトを作成
        Rinfo = New System.IO.DirectoryInfo(RootPath)
        'DIR内のファイル数を取得
        FileNum = GetDirFileCount(Rinfo)

        'オーダー送信
        filelist = New ArrayList
        ' Make_List puts every directory ahead of the entries inside it, so the loop below creates
        ' each remote folder before uploading into it.
        Make_List(RootPath, filelist)
        ProgressBar2.Minimum = 0
        ProgressBar2.Maximum = filelist.Count
        ' Setting Value outside Minimum to Maximum throws, so K_No must lie between 0 and the
        ' entry count.
        ProgressBar2.Value = K_No

        Label2.Text = "送信データ数: " & filelist.Count

        Label7.Text = "送信済データ数: " & K_No.ToString


        My.Application.DoEvents()

        '障害対策
        MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1 = MJ_Pram.non_ftpURL2
        ' Switches the shared FTP URL and credentials to the URL2 set; the MJ_Net calls below,
        ' cutFTP and the URL line posted at registration all read these shared values.
        MJ_Pram.non_ftpUSER = MJ_Pram.non_ftpUSER2
        MJ_Pram.non_ftpPASS = MJ_Pram.non_ftpPASS2
        ' The order folder itself is created first; if that fails, nothing is uploaded and err
        ' comes back False.
        If MJ_Net.Print9_FtpMkDir(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, U_Folder, retake) = False Then
            err = False
            Exit Function

        Else
            Dim i As Integer
            Dim ftp_NewFile As String
            Dim Sub_Fld As Boolean
            For i = 0 To filelist.Count - 1
                ' Sub_Fld is True for a file and False for a directory, because FileExists is
                ' False for folders.
                Sub_Fld = My.Computer.FileSystem.FileExists(filelist.Item(i).ToString)
                '送信先のurlに送信ファイルを加工
                ftp_NewFile = filelist.Item(i).ToString.Replace(RootPath, "")
                ' Remote path is the entry relative to RootPath with forward slashes, placed under
                ' the folder name. With RootPath "R/Order/A1", the entry "R/Order/A1\DCIM\001.jpg"
                ' becomes "\DCIM\001.jpg", then "/DCIM/001.jpg", then "A1/DCIM/001.jpg".
                ftp_NewFile = ftp_NewFile.Replace("\", "/")
                ftp_NewFile = U_Folder & ftp_NewFile

                If Sub_Fld = True Then
                    'ftp送信
                    If MJ_Net.print9_FTPUpload(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, ftp_NewFile, filelist.Item(i).ToString, False) = False Then
                        err = False
                    End If
                    ' Adds one line such as "/A1/DCIM/001.jpg"; the Shown handler reads this list
                    ' only when err ends True.
                    Temp_okurisakiFIL_Name = Temp_okurisakiFIL_Name & "/" & ftp_NewFile & vbNewLine
                    System.Windows.Forms.Application.DoEvents()
                Else
                    If MJ_Net.Print9_FtpMkDir(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, ftp_NewFile, retake) = False Then
                        err = False
                    End If
                End If
                ProgressBar2.Value = i + 1
                Label7.Text = "送信済データ数: " & (i + 1)
                My.Application.DoEvents()
                ' The stop check comes before the error check, so a stop leaves the loop and still
                ' reaches err = True; the Shown handler tests GoFlg first and therefore gives the
                ' order up.
                If GoFlg = False Then
                    Exit For
                End If
                If err = False Then
                    Exit Function
                End If
            Next
            ' Reached after the last entry or after a stop; Temp_Data now names the folder used by
            ' cutFTP and for the registration's failname.
            Temp_Data = U_Folder
            err = True
        End If


    End Function


    ''' <summary>
    ''' Runs the whole resend once the form is visible. The order of the final checks matters: GoFlg
    ''' is tested before FILE_UP_RESULT, so a stop always wins over an upload result.
    ''' </summary>
    Private Sub s_031_backLoad_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim FileNum As Integer
        Dim filelist As ArrayList
        Dim hash As Hashtable
        Dim U_Folder As String
        Dim naiyo As String
        Dim K_No As Integer
        'BackGroundInfomation 送信データ整理ファイル名
        Dim okurisakiFIL_Name As String = ""

        Dim Rinfo As System.IO.DirectoryInfo

        ' Passed ByRef to FTP_UP, which sets it. It starts True, so FTP_UP's missing-folder return
        ' still reads as success here, and the GoFlg block below handles that case.
        Dim FILE_UP_RESULT As Boolean = True

        FTP_UP(FILE_UP_RESULT)

        ' When the second pass is skipped, i stays 0, and that is what gets saved as okurizumi on
        ' failure.
        Dim i As Integer = 0

        ' Read after FTP_UP, whose missing-folder branch may already have cleared these settings.
        naiyo = My.Settings.okurisakinaiyo
        K_No = My.Settings.okurizumi
        U_Folder = My.Settings.okuridata

        If FILE_UP_RESULT = True Then
            ' On success the posted list starts with the FTP URL, followed by one "/A1/..." line
            ' per file.
            okurisakiFIL_Name = MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1 & vbNewLine & Temp_okurisakiFIL_Name
            U_Folder = Temp_Data
        End If

        ' Runs a second pass with the URL0 set only when it differs from the URL2 set just tried;
        ' otherwise FILE_UP_RESULT stays False and the order is saved for later.
        If FILE_UP_RESULT = False Then
            'CRIEIT以外のFTPでバックグラウンドチェック

            If MJ_Pram.non_ftpURL0 <> MJ_Pram.non_ftpURL2 Then

                ' Reset so that only a failure inside this pass marks the order for resuming.
                FILE_UP_RESULT = True

                MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1 = MJ_Pram.non_ftpURL0
                MJ_Pram.non_ftpUSER = MJ_Pram.non_ftpUSER0
                MJ_Pram.non_ftpPASS = MJ_Pram.non_ftpPASS0

                MJ_Pram.OkuriSaki.RiyoPoint = My.Settings.okurisakiriyoP
                MJ_Pram.OkuriSaki.nokoripoint = My.Settings.okurisakinokoriP
                MJ_Pram.OkuriSaki.comment = My.Settings.okurisakicmnt
                MJ_Pram.OkuriSaki.mail = My.Settings.okurisakimail

                MJ_Pram.OkuriSaki.Post = My.Settings.okurisakipostno
                MJ_Pram.OkuriSaki.Add1 = My.Settings.okurisakiadd1
                MJ_Pram.OkuriSaki.Add2 = My.Settings.okurisakiadd2
                MJ_Pram.OkuriSaki.Add3 = My.Settings.okurisakiadd3
                MJ_Pram.OkuriSaki.Name = My.Settings.okurisakiName
                MJ_Pram.OkuriSaki.Tel = My.Settings.okurisakiTel
                MJ_Pram.ShopInfo.PrintTotal = CInt(My.Settings.okurisakiPrintcount)

                '送信データあり
                RootPath = MJ_Pram.FldRoot & "Order/" & U_Folder
                '送信フォルダーがあるか
                If My.Computer.FileSystem.DirectoryExists(RootPath) = False Then
                    MsgBox("前回作成した注文データが見つかりませんでした。" & vbCrLf & "大変申し訳ございませんが、最初からオーダーしてください")
                    My.Settings.okurisakinaiyo = ""
                    My.Settings.okurizumi = -1
                    My.Settings.okuridata = ""
                    My.Settings.okurisakicmnt = ""
                    My.Settings.okurisakimail = ""
                    My.Settings.okurisakinokoriP = 0
                    My.Settings.okurisakiriyoP = 0
                    My.Settings.Save()
                    Me.Close()
                    Start.Close()
                    Exit Sub
                End If

                ' Infoオブジェクトを作成
                Rinfo = New System.IO.DirectoryInfo(RootPath)
                'DIR内のファイル数を取得
                FileNum = GetDirFileCount(Rinfo)

                'オーダー送信
                filelist = New ArrayList
                Make_List(RootPath, filelist)
                ProgressBar2.Minimum = 0
                ProgressBar2.Maximum = filelist.Count
                ProgressBar2.Value = K_No
                Label2.Text = "送信データ数: " & filelist.Count
                Label7.Text = "送信済データ数: " & K_No.ToString


                My.Application.DoEvents()

                Dim sender_flg As Boolean
                sender_flg = True
                ' If making the order folder fails, 注文書.txt from RootPath is uploaded into it, and
                ' success there counts as the folder being usable. Only when both fail is the form
                ' closed, leaving the settings as they were.
                If MJ_Net.FtpMkDir(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, U_Folder) = False Then
                    Dim ret As Boolean
                    sender_flg = False

                    '/RC対応 FTPサーバへオーダーフォルダをアップロード
                    ret = MJ_Net.FTPUpload(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, U_Folder & "/" & "注文書.txt", RootPath & "/" & "注文書.txt", U_Folder)
                    If ret = False Then
                        MessageBox.Show("送信の途中で回線が切断されました" & vbCrLf & "ソフトを再度起動すると残りデータの送信を再開します", "回線が切断されました", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Me.Close()
                        Exit Sub
                    Else
                        sender_flg = True
                    End If

                End If

                ' A list saved by an earlier failed pass is continued, so paths sent before that
                ' failure stay in it; otherwise a new list starts with the FTP URL line.
                If My.Settings.okurisakiFILname <> "" Then
                    okurisakiFIL_Name = My.Settings.okurisakiFILname
                Else
                    okurisakiFIL_Name = MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1 & vbNewLine
                End If


                ' Starts at the saved index, so entries sent on an earlier pass are skipped; with
                ' K_No 5 and 20 entries, entries 5 to 19 are sent.
                For i = K_No To filelist.Count - 1

                    ' A stop here wipes and saves the resume settings and closes this form only;
                    ' Start stays open and the GoFlg block further down is not reached.
                    If GoFlg = False Then
                        '中断する場合
                        'ここではじめから注文も可能な環境を作る
                        My.Settings.okurisakinaiyo = ""
                        My.Settings.okurizumi = -1
                        My.Settings.okuridata = ""
                        My.Settings.okurisakicmnt = ""
                        My.Settings.okurisakimail = ""
                        My.Settings.okurisakinokoriP = 0
                        My.Settings.okurisakiriyoP = 0
                        My.Settings.okurisakiFILname = ""
                        My.Settings.Save()
                        Me.Close()


                        Exit Sub

                    End If
                    ' Remaining count includes the current entry: at i 5 of 20 it shows 15.
                    Label6.Text = "残り送信データ　" & (filelist.Count - i)
                    My.Application.DoEvents()

                    Dim Sub_Fld As Boolean
                    Dim Url As String
                    Sub_Fld = My.Computer.FileSystem.FileExists(filelist.Item(i).ToString)
                    '送信先のurlに送信ファイルを加工
                    Url = filelist.Item(i).ToString.Replace(MJ_Pram.FldRoot & "Order/", "")
                    ' Only FldRoot & "Order/" is removed, so the folder name stays in front:
                    ' "R/Order/A1\DCIM\001.jpg" becomes "A1/DCIM/001.jpg".
                    Url = Url.Replace("\", "/")

                    If Sub_Fld = True Then
                        'ftp送信
                        '/RC対応 FTPアップロード
                        If MJ_Net.FTPUpload(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, Url, filelist.Item(i).ToString, U_Folder) = False Then
                            ' Exit For leaves i on the failed entry, so that index is saved as
                            ' okurizumi and a later pass retries this entry first.
                            FILE_UP_RESULT = False
                            Exit For
                        End If
                        okurisakiFIL_Name = okurisakiFIL_Name & "/" & Url & vbNewLine
                    Else
                        ' Uses the same fallback as the order folder: the order sheet from
                        ' RootPath is uploaded into this subfolder, and only a failure of both
                        ' stops the pass.
                        If MJ_Net.FtpMkDir(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, Url) = False Then
                            Dim ret As Boolean
                            sender_flg = False

                            '/RC対応 FTPサーバへオーダーフォルダをアップロード
                            ret = MJ_Net.FTPUpload(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, Url & "/" & "注文書.txt", RootPath & "/" & "注文書.txt", U_Folder)
                            If ret = True Then
                                '/RC対応 注文書アップロード成功のためアップロード成功としてフラグを立てる
                                sender_flg = True
                            End If

                            If sender_flg = False Then
                                FILE_UP_RESULT = False '失敗フラグ
                                Exit For
                            End If
                        End If
                    End If
                    ' After a full pass the For loop leaves i at filelist.Count.
                    ProgressBar2.Value = i + 1
                    Label7.Text = "送信済データ数: " & (i + 1)
                    My.Application.DoEvents()

                Next
            End If
        End If


        ' A stop wipes the resume settings and the recipient details and closes both forms,
        ' whatever the upload result was.
        If GoFlg = False Then
            My.Settings.okurisakinaiyo = ""
            My.Settings.okurizumi = -1
            My.Settings.okuridata = ""
            My.Settings.okurisakicmnt = ""
            My.Settings.okurisakimail = ""
            My.Settings.okurisakinokoriP = 0
            My.Settings.okurisakiriyoP = 0
            My.Settings.okurisakiFILname = ""


            My.Settings.okurisakiadd1 = ""
            My.Settings.okurisakiadd2 = ""
            My.Settings.okurisakiadd3 = ""
            My.Settings.okurisakiName = ""
            My.Settings.okurisakiTel = ""
            My.Settings.okurisakiPrintcount = ""
            Me.Close()

            Start.Close()

            Exit Sub
        End If


        ' Saves everything needed to resume: folder, index i, the sent-path list and the recipient
        ' and point values now in MJ_Pram.
        If FILE_UP_RESULT = False Then
            '送信途中の情報を保存して次回起動時に再開する
            My.Settings.okuridata = U_Folder '送信フォルダ名
            My.Settings.okurisakinaiyo = naiyo
            My.Settings.okurizumi = i
            My.Settings.okurisakicmnt = MJ_Pram.OkuriSaki.comment
            My.Settings.okurisakimail = MJ_Pram.OkuriSaki.mail
            My.Settings.okurisakinokoriP = MJ_Pram.OkuriSaki.nokoripoint
            My.Settings.okurisakiriyoP = MJ_Pram.OkuriSaki.RiyoPoint
            '/RC対応 お客さん情報の保持
            My.Settings.okurisakiFILname = okurisakiFIL_Name

            My.Settings.okurisakipostno = MJ_Pram.OkuriSaki.Post
            My.Settings.okurisakiadd1 = MJ_Pram.OkuriSaki.Add1
            My.Settings.okurisakiadd2 = MJ_Pram.OkuriSaki.Add2
            My.Settings.okurisakiadd3 = MJ_Pram.OkuriSaki.Add3
            My.Settings.okurisakiName = MJ_Pram.OkuriSaki.Name
            My.Settings.okurisakiTel = MJ_Pram.OkuriSaki.Tel
            My.Settings.okurisakiPrintcount = CStr(MJ_Pram.ShopInfo.PrintTotal)

            My.Settings.Save()
            Me.Close()
        Else

            ' All entries are on the server at this point; the registration below tells the web
            ' server where they are.
            MJ_Net.cutFTP(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, U_Folder)
            'DBにて送信完了を登録
            MJ_Pram.URL = MJ_Pram.now_URL & "/custamer/index.php?mode=gazoupin"
            ' In the posted fields, url is the multi-line sent-path list, failname is the folder
            ' name plus ".FT", and add2 joins Add2 and Add3 into one value.
            hash = New Hashtable
            hash.Clear()
            hash.Add("cus_id", MJ_Pram.cus_info.ID)
            hash.Add("id", "18")
            hash.Add("url", okurisakiFIL_Name)
            hash.Add("failname", U_Folder & ".FT")
            hash.Add("naiyo", naiyo)
            hash.Add("comment", MJ_Pram.OkuriSaki.comment)
            hash.Add("nokoripoint", MJ_Pram.OkuriSaki.nokoripoint)
            hash.Add("riyopoint", MJ_Pram.OkuriSaki.RiyoPoint)
            hash.Add("okurimail", MJ_Pram.OkuriSaki.mail)
            hash.Add("postno", MJ_Pram.OkuriSaki.Post)
            hash.Add("add1", MJ_Pram.OkuriSaki.Add1)
            hash.Add("add2", MJ_Pram.OkuriSaki.Add2 + MJ_Pram.OkuriSaki.Add3)
            hash.Add("cname", MJ_Pram.OkuriSaki.Name)
            hash.Add("ctel", MJ_Pram.OkuriSaki.Tel)
            hash.Add("printcount", MJ_Pram.ShopInfo.PrintTotal)
            'リトライここから
            Dim result As String = ""
            Dim ret As Boolean = False
            Dim c As Integer
            ' Makes up to three attempts with 500 ms after each failure, including the last. When
            ' all fail, the settings are kept, so the next start sends and registers the order again.
            For c = 0 To 2
                If MJ_Net.WebReadUTF8(MJ_Pram.URL, hash, result) = False Then
                    System.Threading.Thread.Sleep(500)
                    If c = 2 Then
                        MsgBox("データ送信は完了しましたが、注文登録の最終処理に失敗しました")
                    End If
                Else
                    ret = True
                    Exit For
                End If
            Next
            hash.Clear()
            If ret = False Then
                Me.Close()
                Start.Close()
                Exit Sub
            End If

            MsgBox("データの送信が正常に完了しました" & vbCrLf _
                & "送信されたデータは【Cドライブの中にあるOrder】と書かれているフォルダにコピーされています")
            ' After a confirmed registration the resume and recipient settings are emptied, so no
            ' order is left marked for resuming.
            My.Settings.okurisakinaiyo = ""
            My.Settings.okurizumi = -1
            My.Settings.okuridata = ""
            My.Settings.okurisakicmnt = ""
            My.Settings.okurisakimail = ""
            My.Settings.okurisakinokoriP = 0
            My.Settings.okurisakiriyoP = 0
            My.Settings.okurisakiFILname = ""

            My.Settings.okurisakiadd1 = ""
            My.Settings.okurisakiadd2 = ""
            My.Settings.okurisakiadd3 = ""
            My.Settings.okurisakiName = ""
            My.Settings.okurisakiTel = ""
            My.Settings.okurisakiPrintcount = ""

            '終了
            Me.Close()
            Start.Close()
        End If

    End Sub

    ''' <summary>
    ''' Builds the DPOF print order for print size index val. Each image with a positive count for
    ''' that size is copied or resized into SizePath &amp; DCIM, gets a [JOB] block and adds a line
    ''' to OrderList; the result is written as SizePath &amp; MISC &amp; "/AUTPRINT.MRK". It reads
    ''' strHDR and SizePath and appends to OrderList, so all three must be assigned first; a stop
    ''' returns before the file is written.
    ''' </summary>
    Private Sub MakeDpof(ByVal val As Integer)


        Dim j As Integer
        Dim sb As New System.Text.StringBuilder
        Dim imgfld As String

        Dim headPch As String = Nothing
        ' In VB string comparison Nothing equals "", so both tests mean the same thing: the
        ' channel is non-empty.
        If MJ_Pram.ShopInfo.ShopPrintSize(val).PrintQssCh <> Nothing _
            OrElse MJ_Pram.ShopInfo.ShopPrintSize(val).PrintQssCh <> "" Then

            headPch = strHDR.Replace("PRT PCH = 000", "PRT PCH = " _
                            & MJ_Pram.ShopInfo.ShopPrintSize(val).PrintQssCh)
            sb.Append(headPch)
        Else
            sb.Append(strHDR)
        End If


        Dim maxpx As Integer
        'DPOF最大PX計算
        '短いほうを基準とする
        Dim sizeH As Single = Math.Min(MJ_Pram.ShopInfo.ShopPrintSize(val).PrintSizeH, MJ_Pram.ShopInfo.ShopPrintSize(val).PrintSizeW)

        Dim KAIZODO As Integer

        '/RC対応 VGA出力 高精細 -2014/7/8-
        Select Case sizeH
            ' Density is chosen by the shorter side: below 90 gives 250, 90 to under 120 gives
            ' 275, 120 to under 203 gives 300, and anything larger gives 320.
            Case Is < 90
                KAIZODO = 250
            Case Is < 120
                KAIZODO = 275

            Case Is < 203
                KAIZODO = 300
            Case Else
                KAIZODO = 320
        End Select

        ' Dividing by 25.4 turns the shorter side into inches; that is multiplied by the density
        ' and rounded to a multiple of 10. For sizeH 89: 89 / 25.4 * 250 = 875.98, times 0.1 =
        ' 87.598, CInt gives 88, so maxpx is 880.
        maxpx = CInt(((sizeH / 25.4) * KAIZODO) * 0.1)
        maxpx = maxpx * 10
        imgfld = ""
        ' j counts only the images actually written, starting at 1, so file numbers and PRT PID
        ' stay consecutive when images without an order are skipped.
        j = 1
        Dim i As Integer
        For i = 0 To MJ_Pram.SelImg.Length - 1
            If GoFlg = False Then
                Exit Sub
            End If

            If MJ_Pram.SelImg(i).Size(val).order > 0 Then
                If MJ_Pram.SelImg(i).Size(val).path = "" _
                    OrElse MJ_Pram.SelImg(i).Size(val).path = Nothing Then
                    ' Uses the edited file for this size when it has a path, otherwise the
                    ' original file.
                    imgfld = MJ_Pram.SelImg(i).Kihon.ObjFilePath
                Else
                    imgfld = MJ_Pram.SelImg(i).Size(val).path
                End If

                ' For example, j 7 and the file "IMG.JPG" give "/007_IMG.JPG", used both as the
                ' saved name and in the IMG SRC line.
                Dim pass As String = "/" & Format(j, "000") & "_" _
                    & MJ_Pram.SelImg(i).Kihon.ObjOnly_Filename

                '縮小率計算
                '縮小が必要か判断
                Dim max_x As Integer
                ' Takes the shorter side of the edited size when KakoFlg is set, otherwise the
                ' shorter side of the original picture.
                If MJ_Pram.SelImg(i).Size(val).KakoFlg = True Then
                    max_x = Math.Min(MJ_Pram.SelImg(i).Size(val).H, MJ_Pram.SelImg(i).Size(val).W)

                Else
                    max_x = Math.Min(MJ_Pram.SelImg(i).Kihon.ObjExif.ObjHigth, MJ_Pram.SelImg(i).Kihon.ObjExif.ObjWidth)

                End If
                ' Images whose shorter side exceeds maxpx are scaled by maxpx / max_x, so 2000
                ' against 880 gives 0.44. An edited image is always redrawn, and when its shorter
                ' side is below maxpx the ratio exceeds 1 and it is enlarged.
                If max_x > maxpx OrElse MJ_Pram.SelImg(i).Size(val).KakoFlg = True Then
                    '縮小するためにサムネイルをクリア
                    MJ_ExifReader.TH_ExifFileClear()
                    '比率設定を取得
                    Dim ritu As Double = maxpx / max_x
                    Dim SmlBmp As Image = DoResize(i, val, ritu)
                    If MJ_Pram.SelImg(i).Size(val).KakoFlg = True Then
                        ' If TH_ExifFile returns False, TH_hozon saves the bitmap to the same
                        ' path; only edited images pass their thumb to TH_ExifFile.
                        If MJ_ExifReader.TH_ExifFile(MJ_Pram.SelImg(i).Kihon.ObjFilePath, SmlBmp, SizePath & DCIM & pass, MJ_Pram.SelImg(i).Size(val).thumb, False) = False Then

                            '保存がNG時
                            MJ_Thumb.TH_hozon(CType(SmlBmp, Bitmap), SizePath & DCIM & pass)
                        End If

                    Else
                        If MJ_ExifReader.TH_ExifFile(MJ_Pram.SelImg(i).Kihon.ObjFilePath, SmlBmp, SizePath & DCIM & pass, Nothing, False) = False Then

                            '保存がNG時
                            MJ_Thumb.TH_hozon(CType(SmlBmp, Bitmap), SizePath & DCIM & pass)
                        End If
                    End If

                Else
                    ' Images within the limit are copied unchanged from imgfld.
                    FileCopy(imgfld, SizePath & DCIM & pass)


                End If

                ' PID and QTY are three digits, so a count of 2 becomes "002". The image is
                ' referenced relative to the MISC folder, as in "../DCIM/007_IMG.JPG".
                sb.Append("[JOB]" & vbNewLine & "PRT PID = " _
                    & Format(j, "000") & vbNewLine & "PRT TYP = STD" & vbNewLine _
                    & "PRT QTY = " & Format(MJ_Pram.SelImg(i).Size(val).order, "000") & vbNewLine & "IMG FMT = EXIF2 -J" _
                    & vbNewLine & "<IMG SRC = " & Chr(34) & "../DCIM" _
                    & pass & Chr(34) & ">" & vbNewLine)
                OrderList.Append(pass & "　")


                ' When a date print is ordered, the EXIF date is attached as a DTM description and
                ' noted in OrderList.
                If MJ_Pram.SelImg(i).Size(val).PrintDate = True Then
                    sb.Append("CFG DSC = " & Chr(34) & MJ_Pram.SelImg(i).Kihon.ObjExif.ExifDate & Chr(34) & " -ATR DTM" & vbNewLine)
                    OrderList.Append("日付(" & MJ_Pram.SelImg(i).Kihon.ObjExif.ExifDate & ")付" & "　")
                End If
                sb.Append("VUQ RGN = BGN" & vbNewLine)
                sb.Append("VUQ VNM = " & Chr(34) & "NORITSU KOKI" _
                    & Chr(34) & " -ATR " & Chr(34) & "QSSPrint" & Chr(34) & vbNewLine)
                sb.Append("VUQ VER = 01.00 " & vbNewLine)



                Dim StrExif, StrExifOnly As String
                ' First caption line, such as "< 007_IMG.JPG >(2)", followed by "D:" and the EXIF
                ' date when one exists.
                StrExif = "< " & Format(j, "000_") & MJ_Pram.SelImg(i).Kihon.ObjOnly_Filename & " >(" & MJ_Pram.SelImg(i).Size(val).order & ")"
                If MJ_Pram.SelImg(i).Kihon.ObjExif.ExifDate <> "" _
                    OrElse MJ_Pram.SelImg(i).Kihon.ObjExif.ExifDate <> Nothing Then
                    StrExif = StrExif & "D:" & MJ_Pram.SelImg(i).Kihon.ObjExif.ExifDate
                End If
                'QS1行はプリント時注意事項
                sb.Append("PRT CVP1 = 1" & " -STR " & Chr(34) & StrExif & Chr(34) & vbNewLine)

                '二行目情報
                StrExifOnly = ""
                If MJ_Pram.SelImg(i).Kihon.ObjExif.ExifSSpeed <> "" _
                    OrElse MJ_Pram.SelImg(i).Kihon.ObjExif.ExifSSpeed <> Nothing Then
                    StrExifOnly = StrExifOnly & " S:" & Trim(MJ_Pram.SelImg(i).Kihon.ObjExif.ExifSSpeed)
                End If
                If MJ_Pram.SelImg(i).Kihon.ObjExif.ExifFNomber <> "" _
                    OrElse MJ_Pram.SelImg(i).Kihon.ObjExif.ExifFNomber <> Nothing Then
                    StrExifOnly = StrExifOnly & " F:" & Trim(MJ_Pram.SelImg(i).Kihon.ObjExif.ExifFNomber)
                End If
                If MJ_Pram.SelImg(i).Kihon.ObjExif.ExifIso <> "" _
                    OrElse MJ_Pram.SelImg(i).Kihon.ObjExif.ExifIso <> Nothing Then
                    StrExifOnly = StrExifOnly & " I:" & Trim(MJ_Pram.SelImg(i).Kihon.ObjExif.ExifIso)
                End If
                ' Second caption holds shutter, F-number and ISO when present, followed by ObjGaso
                ' between colons. With none of them it falls back to "W:<width>  H:<height>"; a
                ' camera model is appended in both cases.
                If StrExifOnly = "" Then
                    StrExifOnly = "W:" & MJ_Pram.SelImg(i).Kihon.ObjExif.ObjWidth & "  H:" & MJ_Pram.SelImg(i).Kihon.ObjExif.ObjHigth
                Else
                    StrExifOnly = StrExifOnly & " :" & MJ_Pram.SelImg(i).Kihon.ObjExif.ObjGaso & ":"
                End If
                If MJ_Pram.SelImg(i).Kihon.ObjExif.ExifModel <> "" _
                    OrElse MJ_Pram.SelImg(i).Kihon.ObjExif.ExifModel <> Nothing Then
                    StrExifOnly = StrExifOnly & " M:" & Trim(MJ_Pram.SelImg(i).Kihon.ObjExif.ExifModel)
                End If

                sb.Append("PRT CVP2 = 1" & " -STR " & Chr(34) & StrExifOnly & Chr(34) & vbNewLine)
                sb.Append("VUQ RGN = END" & vbNewLine)
                StrExif = Nothing
                StrExifOnly = Nothing
                OrderList.Append(MJ_Pram.SelImg(i).Size(val).order & "　" & "枚" & vbCrLf)
                j = j + 1
                ' Both bars advance by print count rather than by image, so their Maximum must be
                ' at least the total of all counts or setting Value throws.
                ProgressBar1.Value = ProgressBar1.Value + MJ_Pram.SelImg(i).Size(val).order
                ProgressBar3.Value = ProgressBar3.Value + MJ_Pram.SelImg(i).Size(val).order

            End If
        Next i
        'DPOF用ファイルを書き出す
        Dim sw As New System.IO.StreamWriter(SizePath & MISC & "/AUTPRINT.MRK", False, System.Text.Encoding.Default)
        ' Encoding.Default is the system ANSI code page, so non-ASCII caption text is written in
        ' that code page.
        sw.Write(sb.ToString())
        sw.Close()


    End Sub
    Private Function ExifFileSave(ByVal OldImg As String, ByVal NewImg As System.Drawing.Image, ByVal savePath As String, Optional ByVal Opt As Boolean = False) As Boolean

        'EXIF情報保存するため
        '縮小されたイメージデータをエンコードする
        Dim jgpEncoder As System.Drawing.Imaging.ImageCodecInfo = MJ_Thumb.FncGetEncoderInfo("image/jpeg")
        'エンコードする形式(品質）を指定する EncoderParameterオブジェクトの作成
        '配列を１つ指定
        Dim myEncoder As System.Drawing.Imaging.Encoder
        'Colorリダクション後の画質
        Dim encoderParam As System.Drawing.Imaging.EncoderParameter
        myEncoder = System.Drawing.Imaging.Encoder.Quality

        Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)

        ' JPEG quality comes from MJ_Pram.QR and is the only encoder parameter.
        encoderParam = New System.Drawing.Imaging.EncoderParameter(myEncoder, MJ_Pram.QR)
        myEncoderParameters.Param(0) = encoderParam
        Dim bs As System.IO.MemoryStream = Nothing
        NewImg.Save(bs, jgpEncoder, myEncoderParameters)

        Dim minifileStream As System.IO.FileStream = Nothing
        Dim reader As System.IO.BinaryReader = Nothing
        Dim writer As System.IO.BinaryWriter = Nothing
        Dim ImgReader As System.IO.FileStream = Nothing

        ImgReader = System.IO.File.OpenRead(OldImg)
        minifileStream = System.IO.File.Open(savePath, System.IO.FileMode.Create)

        writer = New System.IO.BinaryWriter(minifileStream)
        reader = New System.IO.BinaryReader(ImgReader)

    End Function
    ''' <summary>
    ''' Returns a new bitmap of the picture scaled by scall. With KakoFlg set it uses the edited W,
    ''' H and path, otherwise the original dimensions and file; 3000x2000 at 0.44 gives 1320x880.
    ''' The caller owns the returned image, and the ByRef parameters are left unchanged.
    ''' </summary>
    Private Function DoResize(ByRef i As Integer, ByRef size As Integer, ByRef scall As Double) As System.Drawing.Image
        Dim fs As System.IO.FileStream = Nothing

        Dim KizonImg As Bitmap
        Dim BaseImg As Image 'System.Drawing.Image
        Dim S_width As Integer
        Dim S_hight As Integer
        Dim Stpath As String
        If MJ_Pram.SelImg(i).Size(size).KakoFlg = True Then
            S_width = CInt(MJ_Pram.SelImg(i).Size(size).W * scall)
            S_hight = CInt(MJ_Pram.SelImg(i).Size(size).H * scall)
            Stpath = MJ_Pram.SelImg(i).Size(size).path
        Else
            S_width = CInt(MJ_Pram.SelImg(i).Kihon.ObjExif.ObjWidth * scall)
            S_hight = CInt(MJ_Pram.SelImg(i).Kihon.ObjExif.ObjHigth * scall)
            Stpath = MJ_Pram.SelImg(i).Kihon.ObjFilePath
        End If

        fs = Nothing
        BaseImg = Nothing
        Try
            fs = System.IO.File.OpenRead(Stpath)
            ' Loads without validating image data; if opening or decoding fails, FromFile tries
            ' again on the same path, and an exception from that second try is not caught here.
            BaseImg = Image.FromStream(fs, False, False)
        Catch ex As Exception

            BaseImg = Image.FromFile(Stpath)

        End Try


        KizonImg = New Bitmap(S_width, S_hight)

        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(KizonImg)


        ' Bicubic interpolation draws the whole source into the new bitmap in one DrawImage call.
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(BaseImg, 0, 0, S_width, S_hight)
        g.Dispose()

        ' The stream is closed only after DrawImage, because an image loaded by FromStream needs
        ' its stream open for as long as it is used.
        If fs IsNot Nothing Then
            fs.Close()
            fs.Dispose()
        End If
        BaseImg.Dispose()
        BaseImg = Nothing
        Return KizonImg

    End Function
    ''' <summary>
    ''' Appends to files, depth first: all subdirectories of folder, then its files, then the
    ''' contents of each subdirectory in turn. A root with DCIM, MISC and a.txt yields DCIM, MISC,
    ''' a.txt, DCIM's entries, then MISC's entries, so every directory comes before what it holds.
    ''' Entries already in files are kept.
    ''' </summary>
    Private Sub Make_List(ByVal folder As String, ByRef files As ArrayList)
        Dim d As String
        'フォルダーリストの取得
        Dim dirs As String() = System.IO.Directory.GetDirectories(folder)
        'ファイルリストの取得
        files.AddRange(dirs)
        Dim fls As String() = System.IO.Directory.GetFiles(folder)
        files.AddRange(fls)
        '再処理フォルダのリスト
        For Each d In dirs
            Make_List(d, files)
        Next

    End Sub
    ''' <summary>
    ''' Uploads one prepared file to the remote name FldName, then registers the order with the web
    ''' server. If the upload fails, the user may switch to the slow resend; the folder name and
    ''' contents text are then stored with okurizumi 0, the values FTP_UP and the Shown handler read
    ''' back.
    ''' </summary>
    Private Sub ftp_upload(Optional ByRef ftp_file As String = Nothing)
        Dim a_fln As IO.FileInfo = New IO.FileInfo(ftp_file)
        Dim r As Boolean
        Dim alret As DialogResult
        Dim hash As Hashtable
        Dim FileSize As Long
        ' The size joins the contents text together with five more "&"-separated fields: remaining
        ' points, used points, name, kasanpoint and Hasso. A 52000-byte file turns "X" into
        ' "X&52000&" and so on.
        FileSize = a_fln.Length

        '納品書の準備
        '品名|単位|数量|合計金額
        MJ_Pram.OkuriSaki.naiyo = MJ_Pram.OkuriSaki.naiyo & "&" & FileSize.ToString & "&" _
            & MJ_Pram.OkuriSaki.nokoripoint.ToString & "&" _
            & MJ_Pram.OkuriSaki.RiyoPoint.ToString & "&" _
            & MJ_Pram.OkuriSaki.Name & "&" _
            & MJ_Pram.OkuriSaki.kasanpoint & "&" _
            & MJ_Pram.OkuriSaki.Hasso

        Label2.BackColor = Color.White
        Label3.BackColor = Color.Pink
        Label1.Text = "データを送信しています"
        Application.DoEvents()
        ' Resume settings are cleared in memory before the attempt and saved only in the failure
        ' branch.
        My.Settings.okuridata = ""
        My.Settings.okurisakinaiyo = ""
        My.Settings.okurizumi = -1
        r = FTP_File_Upload(MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1, MJ_Pram.non_ftpUSER, MJ_Pram.non_ftpPASS, MJ_Pram.FldName, ftp_file)
        If r = False Then
            alret = MessageBox.Show("低速アップロードに送信方法を切り替えますか？" & vbCrLf _
                                    & "【はい】を押すと作成した注文データは、次回のソフト起動時まで保存され、" & vbCrLf _
                                    & "次回のソフト起動時に低速アップロードで送信が再開されます。" _
                                        , "御確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

            ' Yes keeps the order for a later resend from entry 0, and No discards it; in both
            ' cases GoFlg is cleared and the form closes.
            If alret = Windows.Forms.DialogResult.Yes Then
                My.Settings.okurisakinaiyo = MJ_Pram.OkuriSaki.naiyo
                My.Settings.okuridata = MJ_Pram.FldName
                My.Settings.okurizumi = 0
            Else
                My.Settings.okuridata = ""
                My.Settings.okurisakinaiyo = ""
                My.Settings.okurizumi = -1
            End If
            My.Settings.Save()
            GoFlg = False
            Me.Close()
            Exit Sub

        Else
            ' Skips registration when a stop came after the transfer had already finished.
            If GoFlg = False Then
                '中断
                Exit Sub
            End If

            'DBにて送信完了を登録
            MJ_Pram.URL = MJ_Pram.now_URL & "/custamer/index.php?mode=gazoupin"
            hash = New Hashtable
            hash.Clear()
            hash.Add("cus_id", MJ_Pram.cus_info.ID)
            hash.Add("id", "18")

            ' Unlike the resend path, url here is just the FTP URL, failname is FldName itself,
            ' and no address fields are sent.
            hash.Add("url", MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1)
            hash.Add("failname", MJ_Pram.FldName)
            hash.Add("naiyo", MJ_Pram.OkuriSaki.naiyo)
            hash.Add("comment", MJ_Pram.OkuriSaki.comment)
            hash.Add("nokoripoint", MJ_Pram.OkuriSaki.nokoripoint)
            hash.Add("riyopoint", MJ_Pram.OkuriSaki.RiyoPoint)
            hash.Add("okurimail", MJ_Pram.OkuriSaki.mail)
            Dim result As String = ""
            Dim ret As Boolean = False
            Dim c As Integer
            ' Makes up to three attempts, sleeping 500 ms after each failure; a message appears
            ' only when the third attempt also fails.
            For c = 0 To 2
                '送信処理を行う
                If MJ_Net.WebReadUTF8(MJ_Pram.URL, hash, result) = False Then
                    System.Threading.Thread.Sleep(500)
                    If c = 2 Then
                        MsgBox("最終処理に失敗しました")
                    End If
                Else
                    ret = True

                    Exit For
                End If
            Next
            hash.Clear()
        End If

        ''''''''''''webサーバー　への書き込み終了　ここまで''''''''''''''''''''''''''''
    End Sub
    ''' <summary>
    ''' Uploads LocalPath to strURL &amp; "/" &amp; NewFile over passive FTP without a proxy, in at
    ''' most two attempts, showing the percent sent in ProgressBar2 and Label6. It returns True once
    ''' the server responds and False on a stop or on an IO or web error in the second attempt. A
    ''' UriFormatException in both attempts ends the loop with the default False.
    ''' </summary>
    Public Function FTP_File_Upload(ByRef strURL As String, ByRef StrID As String, ByRef StrPass As String, ByRef NewFile As String, ByRef LocalPath As String) As Boolean
        Dim ftpStream As System.IO.Stream = Nothing
        Dim fileStream As System.IO.FileStream = Nothing
        Dim ftpResponse As System.Net.FtpWebResponse = Nothing
        Dim i As Integer
        Dim ftpsend As String
        Dim ftpRequest As System.Net.FtpWebRequest = Nothing

        For i = 0 To 1
            ftpStream = Nothing
            fileStream = Nothing
            ftpResponse = Nothing

            ftpsend = strURL & "/" & NewFile
            'ftp送信用requestオブジェクト作成
            ftpRequest = Nothing
            ' The second attempt waits 4 s before the request and another 4 s after the request
            ' stream opens.
            If i <> 0 Then
                System.Threading.Thread.Sleep(4000)

            End If

            Try
                ftpRequest = Nothing
                ftpRequest = CType(WebRequest.Create(ftpsend), FtpWebRequest)
                ftpRequest.Credentials = New NetworkCredential(StrID, StrPass)
                ftpRequest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                ftpRequest.UsePassive = True
                '/RC対応 -2014/7/3- proxyの無効化 >>>>>>>>
                ftpRequest.Proxy = Nothing


                ftpStream = ftpRequest.GetRequestStream()

                If i <> 0 Then
                    fileStream = Nothing
                    System.Threading.Thread.Sleep(4000)
                End If
                Dim FileSIZE As Long = My.Computer.FileSystem.GetFileInfo(LocalPath).Length
                ' Files under 100000 bytes get an extra 2.5 s wait before sending.
                If FileSIZE < 100000 Then
                    System.Threading.Thread.Sleep(2500)
                End If
                'ファイル読み込み用Streamオブジェクト作成
                fileStream = Nothing
                fileStream = System.IO.File.Open(LocalPath, _
                    System.IO.FileMode.Open)

                ' VB array bounds are inclusive, so each read moves up to 1025 bytes.
                Dim buffer(1024) As Byte
                Dim readSize As Integer = 0
                Dim allReadSize As Long = 0
                Dim amari As Double = 0.0

                ' Progress restarts at 0 for each attempt; ProgressBar2's Maximum is whatever the
                ' caller set last.
                If ProgressBar2.Value > 0 Then
                    ProgressBar2.Value = 0
                End If

                While True
                    'ftpにデータを送る(fileStream→ftpStream)
                    readSize = fileStream.Read(buffer, 0, buffer.Length)
                    ' An empty file leaves here at once, so the percentage below never divides by
                    ' a zero size.
                    If readSize = 0 Then Exit While
                    allReadSize = allReadSize + readSize
                    ftpStream.Write(buffer, 0, readSize)
                    ' For example, 51250 of 102500 bytes gives 50, shown as "50.00 % 送信完了".
                    amari = allReadSize / FileSIZE * 100.0
                    Try

                        ' Setting Value outside Minimum to Maximum throws; that exception is
                        ' swallowed so the transfer keeps going.
                        ProgressBar2.Value = CInt(amari)
                    Catch ex As Exception

                    End Try
                    Label6.Text = Format(amari, "##,##0.00") & " % 送信完了"
                    My.Application.DoEvents()
                    ' A stop returns False mid-transfer; Finally still closes the file and the
                    ' request stream.
                    If GoFlg = False Then
                        Return False
                    End If
                End While
                Me.ProgressBar2.Value = Me.ProgressBar2.Maximum
                'リソースを閉じる。
                ftpStream.Close()
                ' The request stream must be closed before GetResponse so the server sees the
                ' upload end; an error here is handled like a transfer error.
                ftpResponse = CType(ftpRequest.GetResponse, FtpWebResponse)

                System.Windows.Forms.Application.DoEvents()
                Return True

            Catch ex2 As UriFormatException
                ' A malformed URL shows the exception, then moves on to the next attempt, or out
                ' of the loop after the second one.
                MsgBox(ex2.ToString & vbNewLine & "4")
            Catch ex As IO.IOException
                ' On the first attempt, network errors wait 2 s for IO or 3 s for web errors and
                ' then retry; on the second attempt they show a message and return False.
                System.Threading.Thread.Sleep(2000)
                If i = 1 Then
                    MsgBox("高速アップロード書込み中に接続が切断されました" & vbCrLf & "無線LANでのインターネット接続は、データ送信中に途切れることが多々発生します")

                    Return False

                End If
            Catch ex As WebException
                System.Threading.Thread.Sleep(3000)
                If i = 1 Then
                    MsgBox("高速アップロード中に接続が切断されました" & vbCrLf & "無線LANでのインターネット接続は、データ送信中に途切れることが多々発生します")
                    Return False

                End If

            Finally
                ' Finally runs on every exit, including the Return statements, and closes the
                ' response, the file and the request stream.
                If ftpResponse IsNot Nothing Then
                    ftpResponse.Close()
                End If
                If fileStream IsNot Nothing Then
                    fileStream.Close()
                End If

                If ftpStream IsNot Nothing Then
                    ftpStream.Close()
                End If
            End Try
        Next

    End Function

    ''' <summary>
    ''' Stop button: if either confirmation gets No, nothing changes. After two Yes answers it
    ''' clears GoFlg, which ends every polling loop at its next check, then passes RootPath to
    ''' TempFldDispose, closes the form and calls OWARI.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim alret As DialogResult
        '中止処理　ソフトの終了
        'この場合、早送りになるので起動時か終了時にゴミトリ作業が必要

        alret = MessageBox.Show("注文作業を中止しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If alret = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        alret = MessageBox.Show("【再確認】注文作業を中止しますか？【はい】を押すと全ての作業は中止されます", "再確認", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If alret = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If


        GoFlg = False

        'ゴミトリ作業
        TempFldDispose(RootPath)
        Me.Close()
        Me.Finalize()

        OWARI()
    End Sub


    Private Sub ProgressBar3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgressBar3.Click

    End Sub
End Class
