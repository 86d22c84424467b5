''' <summary>
''' Wraps the program's network traffic: HTTP form posts and GETs that return decoded reply text,
''' FTP directory checks, directory creation, uploads, size queries and deletes built on the .NET
''' WebRequest classes, and a WinINet path for deleting a file. Many methods report failure through
''' a Boolean, an empty string or -1 rather than throwing. Many also retry a fixed number of times,
''' with Thread.Sleep pauses and Application.DoEvents calls on the calling thread, and some show
''' message boxes. Ninsyo posts stored settings through WebReadUTF8 and hands back the server's
''' reply. The WinINet helpers share two module-level handles, so opening, connecting, deleting,
''' disconnecting and closing must run in that order, as prcFTPDeleteSample does.
''' </summary>
Module MJ_Net
    Public Const webErr1 As String = "サーバーへ接続することができません。インターネット回線を確認してください"
    Private Declare Function FtpDeletefile Lib "wininet.dll" Alias "FtpDeleteFileA" (ByVal hConnect As IntPtr, ByVal lpszFileName As String) As Boolean
    Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal lpszAgent As String, ByVal dwAccessType As Integer, ByVal lpszProxyName As String, ByVal lpszProxyBypass As String, ByVal dwFlags As Integer) As IntPtr
    Private Declare Function InternetConnect Lib "wininet.dll" Alias "InternetConnectA" (ByVal hInternet As IntPtr, ByVal lpszServerName As String, ByVal nServerPort As Integer, ByVal lpszUsername As String, ByVal lpszPassword As String, ByVal dwService As Integer, ByVal dwFlags As Integer, ByVal dwContext As IntPtr) As IntPtr
    Private Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInternet As IntPtr) As Integer
    Private Const INTERNET_OPEN_TYPE_DIRECT As Long = 1
    Private Const INTERNET_OPEN_TYPE_PRECONFIG As Long = 0
    Private Const INTERNET_OPEN_TYPE_PROXY As Long = 3
    Private Const INTERNET_FLAG_ASYNC As Long = &H10000000
    Private Const INTERNET_FLAG_FROM_CACHE As Long = &H1000000
    Private Const INTERNET_DEFAULT_FTP_PORT As Integer = 21
    Private Const INTERNET_DEFAULT_GOPHER_PORT As Integer = 70
    Private Const INTERNET_DEFAULT_HTTP_PORT As Integer = 80
    Private Const INTERNET_DEFAULT_HTTPS_PORT As Integer = 443
    Private Const INTERNET_DEFAULT_SOCKS_PORT As Integer = 1080
    Private Const INTERNET_SERVICE_FTP As Long = 1
    Private Const INTERNET_SERVICE_GOPHER As Long = 2
    Private Const INTERNET_SERVICE_HTTP As Long = 3
    Private Const INTERNET_FLAG_PASSIVE As Integer = &H8000000

    ''' <summary>
    ''' Session handle set by fcInternetOpen and used by fcFTPConnect; the handle below is the FTP
    ''' connection used by fcFTPDeleteFile. Both are overwritten on each call, so only one open,
    ''' connect and close sequence can be in progress at a time.
    ''' </summary>
    Private lngWinINet As IntPtr
    Private lngFtpHnd As IntPtr

    ''' <summary>
    ''' Posts ReqPostData as a URL-encoded form to ReqUrl over HTTP/1.0 and puts the UTF-8-decoded
    ''' reply in ReqReturnData. Any exception, such as a bad URL, a network failure, an HTTP error
    ''' status or an empty table, yields False and leaves ReqReturnData unchanged.
    ''' </summary>
    Public Function WebReadUTF8(ByVal ReqUrl As String, ByVal ReqPostData As Hashtable, ByRef ReqReturnData As String) As Boolean
        Try
            Dim EncodeUTF8 As Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            'character encodings
            Dim webReq As System.Net.HttpWebRequest
            Dim i As Integer
            Dim txPOSTData As String
            Dim postData As Byte()
            Dim f As IO.StreamReader
            Dim streamObj As IO.Stream
            Dim reqStreamObj As IO.Stream
            Dim httpObj As Net.HttpWebResponse
            webReq = CType(System.Net.WebRequest.Create(ReqUrl), _
                Net.HttpWebRequest)
            webReq.ProtocolVersion = Net.HttpVersion.Version10
            txPOSTData = ""
            ' Each pair becomes key=value& with only the value URL-encoded as UTF-8, so
            ' {"id","18"} gives "id=18&". Keys are sent as they are, and Hashtable order is not
            ' fixed, so the order of pairs in the body can vary.
            For Each Data As DictionaryEntry In ReqPostData
                txPOSTData = txPOSTData + Data.Key.ToString & "=" & System.Web.HttpUtility.UrlEncode(Data.Value.ToString, EncodeUTF8) & "&"
            Next
            ' Drops the trailing "&", turning "id=18&" into "id=18". An empty table leaves length
            ' 0, Substring(0, -1) throws, and the method returns False.
            i = txPOSTData.Length
            txPOSTData = txPOSTData.Substring(0, i - 1)
            ' ASCII is enough because UrlEncode output is ASCII; a non-ASCII character in a key
            ' would become '?'.
            postData = System.Text.Encoding.ASCII.GetBytes(txPOSTData)
            webReq.Method = "POST"
            webReq.ContentType = "application/x-www-form-urlencoded"
            webReq.ContentLength = postData.Length
            reqStreamObj = webReq.GetRequestStream
            reqStreamObj.Write(postData, 0, postData.Length)
            reqStreamObj.Close()
            httpObj = webReq.GetResponse()
            streamObj = httpObj.GetResponseStream()
            f = New IO.StreamReader(streamObj, EncodeUTF8)
            ReqReturnData = f.ReadToEnd()
            httpObj.Close()
            f.Close()
            streamObj.Close()
            WebReadUTF8 = True
        Catch ex As Exception
            WebReadUTF8 = False
        End Try
    End Function

    ''' <summary>
    ''' GETs Url and returns the body decoded as Shift_JIS in Html, with False on any exception, in
    ''' which case Html keeps its old value. The response is closed in Finally on every path,
    ''' including when reading fails.
    ''' </summary>
    Public Function WebFileRead(ByRef Url As String, ByRef Html As String) As Boolean
        Dim httpReq As System.Net.HttpWebRequest = Nothing
        Dim httpRes As System.Net.HttpWebResponse = Nothing
        Try
            '作成する
            'WebRequestオブジェクトの作成
            httpReq = CType(System.Net.WebRequest.Create(Url), _
                System.Net.HttpWebRequest)
            '応答データを受信するためのWebResponseを取得
            httpRes = CType(httpReq.GetResponse(), _
                System.Net.HttpWebResponse)

            '文字コードはshift_jisを指定する
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            'レスポンスデータを読み取るためのStreamを取得
            Dim resStrm As System.IO.Stream = httpRes.GetResponseStream()
            'レスポンスデータを読み取るためのStreamReaderを作成
            Dim sr As New System.IO.StreamReader(resStrm, enc)
            'レスポンスデータをすべて読み取る
            Html = sr.ReadToEnd()
            '後始末
            resStrm.Close()
            resStrm.Dispose()
            sr.Close()
            sr.Dispose()

            WebFileRead = True
        Catch ex As Exception
            WebFileRead = False
        Finally
            '後始末
            If httpRes IsNot Nothing Then
                httpRes.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sends StrPost, encoded as Shift_JIS, as a form POST to StrUrl with the credentials set
    ''' below, and returns the Shift_JIS-decoded reply, or "" once four attempts have failed.
    ''' </summary>
    Public Function PostData(ByRef StrPost As String, ByRef StrUrl As String) As String
        Dim myEncode As Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim i As Integer
        Dim RetStr As String
        Dim myHttpWebRequest As System.Net.HttpWebRequest = Nothing
        Dim myHttpWebResponse As System.Net.HttpWebResponse = Nothing
        Dim strmRdr As IO.StreamReader
        Dim myStream As IO.Stream = Nothing
        Dim myResStream As IO.Stream = Nothing
        ' The body bytes are computed once and reused on every attempt. Nothing here escapes
        ' StrPost, so the caller must supply an already encoded form body.
        Dim postBytes As Byte() = myEncode.GetBytes(StrPost)

        ' Up to four attempts (i = 0 to 3). Each waits 1 s and each retry adds 4 s more, so a
        ' second attempt starts about 5 s after the first failure. DoEvents keeps the window
        ' processing messages meanwhile.
        For i = 0 To 3
            Try
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(1000)
                If i <> 0 Then
                    System.Threading.Thread.Sleep(4000)
                End If
                myHttpWebRequest = CType(System.Net.WebRequest.Create(StrUrl), System.Net.HttpWebRequest)
                myHttpWebRequest.Credentials = New System.Net.NetworkCredential("Username", "Possword")
                myHttpWebRequest.Method = "POST"
                myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
                myHttpWebRequest.ContentLength = postBytes.Length
                myStream = myHttpWebRequest.GetRequestStream
                myStream.Write(postBytes, 0, postBytes.Length)
                myStream.Close()
                myHttpWebResponse = CType(myHttpWebRequest.GetResponse, System.Net.HttpWebResponse)
                myResStream = myHttpWebResponse.GetResponseStream
                strmRdr = New IO.StreamReader(myResStream, myEncode)
                RetStr = strmRdr.ReadToEnd()
                Return RetStr
            Catch ex3 As System.UriFormatException
                ' The typed failures show their detail only on the last attempt, while the generic
                ' catch below shows its message after every failed attempt.
                If i = 3 Then
                    MsgBox("ERR_No1_" & ex3.ToString)
                End If
                GoTo MJERR01_point
            Catch ex4 As System.IO.IOException
                If i = 3 Then
                    MsgBox("ERR_No2_" & ex4.ToString)
                End If
                GoTo MJERR01_point
            Catch ex6 As System.Net.WebException
                If i = 3 Then
                    MsgBox("ERR_No3_" & ex6.ToString)
                End If
                GoTo MJERR01_point
            Catch ex7 As System.TimeoutException
                If i = 3 Then
                    MsgBox("ERR_No4_" & ex7.ToString)
                End If
                GoTo MJERR01_point
            Catch ex As Exception
                MsgBox("サーバーに接続できません" & vbCrLf & vbCrLf & _
                      "しばらくたってから、やり直して下さい" & vbCrLf & _
                      "もしくは、インターネット回線を確認してください")
                GoTo MJERR01_point
            Finally
                ' Finally runs both before the jump to the label and on Return, so the response
                ' and request stream are closed only after the reply has been read.
                If myHttpWebResponse IsNot Nothing Then
                    myHttpWebResponse.Close()
                End If
                If myStream IsNot Nothing Then
                    '閉じる
                    myStream.Close()
                End If
            End Try
MJERR01_point:
        Next
        ' Reached only when all four attempts failed, so callers get "" rather than an exception.
        RetStr = ""
        Return RetStr
    End Function

    ''' <summary>
    ''' Tests for a directory by asking the server to list it; a listing that succeeds means the
    ''' directory exists and returns True. Every WebException returns False, whether the server
    ''' reports the path unavailable or the connection or login fails. Other exceptions, including
    ''' those from creating the request, reach the caller.
    ''' </summary>
    Public Function FTP_dirExists(ByVal user As String, ByVal pass As String, ByVal uri As String) As Boolean

        Dim userCredential As New System.Net.NetworkCredential(user, pass)

        Dim myReq As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
        myReq.Credentials = userCredential
        myReq.Method = System.Net.WebRequestMethods.Ftp.ListDirectory

        Dim myRes As System.Net.WebResponse = Nothing
        Try
            myRes = myReq.GetResponse()
        Catch e As System.Net.WebException
            ' A protocol error means the server replied, so e.Response is an FtpWebResponse; codes
            ' 550 and 450 (file unavailable or busy) mean the directory is not there.
            If e.Status = System.Net.WebExceptionStatus.ProtocolError Then
                Dim fwRes As System.Net.FtpWebResponse = _
                    DirectCast(e.Response, System.Net.FtpWebResponse)
                If fwRes.StatusCode = System.Net.FtpStatusCode.ActionNotTakenFileUnavailable _
                    OrElse fwRes.StatusCode = _
                    System.Net.FtpStatusCode.ActionNotTakenFileUnavailableOrBusy Then
                    Return (False)
                End If
            End If
            ' A refused connection or a failed login does not show that the folder is there.
            Return False
        Finally
            ' Any response is closed before True is returned below.
            If Not myRes Is Nothing Then
                myRes.Close()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Creates strURL/NewFolder on the FTP server unless it already exists, returning True in
    ''' either case. Existence is checked twice, with a 1 s pause after each check, before up to two
    ''' MakeDirectory attempts 1.5 s apart.
    ''' </summary>
    Public Function FtpMkDir(ByRef strURL As String, ByRef StrID As String, ByRef StrPass As String, ByRef NewFolder As String) As Boolean
        Dim myStream As IO.Stream = Nothing
        Dim myFStream As IO.FileStream = Nothing
        Dim myReq As System.Net.FtpWebRequest
        Dim myRes As System.Net.FtpWebResponse = Nothing
        Dim i As Integer
        Dim uri As String

        ' The URI is strURL, a slash and NewFolder, so a strURL that already ends in a slash
        ' produces a double slash.
        uri = strURL & "/" & NewFolder
        For i = 0 To 1
            ' False from FTP_dirExists also covers a failed connection or login, so a missing
            ' directory and an unreachable server both lead on to the create attempts.
            If FTP_dirExists(StrID, StrPass, uri) Then
                Return True
            End If
            System.Threading.Thread.Sleep(1000)
        Next

        For i = 0 To 1
            System.Windows.Forms.Application.DoEvents()
            If i <> 0 Then
                System.Threading.Thread.Sleep(1500)
            End If

            Try
                myReq = CType(System.Net.WebRequest.Create(uri), System.Net.FtpWebRequest)
                myReq.Credentials = New System.Net.NetworkCredential(StrID, StrPass)
                myReq.UsePassive = True
                myReq.Method = System.Net.WebRequestMethods.Ftp.MakeDirectory
                ' The directory counts as created when GetResponse returns without throwing;
                ' Finally closes the response.
                myRes = CType(myReq.GetResponse, System.Net.FtpWebResponse)
                Return True
            Catch ex3 As System.UriFormatException
                MsgBox("データ送信先のURLが間違っています。" & vbCrLf & "業者にまでお問合せ下さい")
                Return False
            Catch ex4 As System.IO.IOException
                MsgBox("指定したファイルが見つかりません")
                Return False
            Catch ex6 As System.Net.WebException
                If i = 1 Then
                    Return False
                End If
                GoTo MJH_Msgbox02
            Finally
                If myRes IsNot Nothing Then
                    myRes.Close()
                End If
                If myFStream IsNot Nothing Then
                    myFStream.Close()
                End If
                If myStream IsNot Nothing Then
                    myStream.Close()
                End If
            End Try
MJH_Msgbox02:
        Next

    End Function

    ''' <summary>
    ''' Deletes the file at url and shows the server's numeric status and text in a message box,
    ''' returning True on success and False (the default) when the request fails. The Uri
    ''' constructor and request setup run outside the Try, so a malformed url or a non-FTP scheme
    ''' throws to the caller.
    ''' </summary>
    Public Function FTP_fileDel(ByVal url As String, ByVal id As String, ByVal pass As String) As Boolean
        Dim u As New Uri(url)
        '削除する
        Dim req As System.Net.FtpWebRequest = _
            DirectCast(System.Net.WebRequest.Create(u), System.Net.FtpWebRequest)
        req.Credentials = New System.Net.NetworkCredential(id, pass)
        req.Method = System.Net.WebRequestMethods.Ftp.DeleteFile
        Try
            Dim res As System.Net.FtpWebResponse = _
                DirectCast(req.GetResponse(), System.Net.FtpWebResponse)
            MsgBox(String.Format("{0}: {1}", CInt(res.StatusCode), _
                res.StatusDescription))
            res.Close()
            FTP_fileDel = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the server-reported size in bytes of the file at url, or -1 when the request fails.
    ''' Its parameter order is url, pass, id, unlike the url, id, pass order of FTP_fileDel.
    ''' </summary>
    Public Function FTP_SIZE(ByVal url As String, ByVal pass As String, ByVal id As String) As Long
        Dim u As New Uri(url)
        Dim req As System.Net.FtpWebRequest = _
            DirectCast(System.Net.WebRequest.Create(u), System.Net.FtpWebRequest)
        req.Credentials = New System.Net.NetworkCredential(id, pass)
        req.Method = System.Net.WebRequestMethods.Ftp.GetFileSize
        Try
            Dim res As System.Net.FtpWebResponse = _
                DirectCast(req.GetResponse(), System.Net.FtpWebResponse)
            ' For GetFileSize requests, ContentLength holds the size the server returned for the
            ' file.
            Dim r As Long = res.ContentLength
            res.Close()
            Return r
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Uploads the local file LocalPath to strURL/NewFile in passive mode with no proxy, in up to
    ''' four attempts 4 s apart. After a WebException it lists strURL/data through cutFTP, ignoring
    ''' any error, before retrying. It returns True once the server confirms the upload, and False
    ''' when the attempts run out; a malformed URI shows a message but is still retried.
    ''' </summary>
    Public Function FTPUpload(ByRef strURL As String, ByRef StrID As String, ByRef StrPass As String, ByRef NewFile As String, ByRef LocalPath As String, ByVal data As String) As Boolean
        Dim myStream As IO.Stream = Nothing
        Dim myFStream As IO.FileStream = Nothing
        Dim myReq As System.Net.FtpWebRequest
        Dim myRes As System.Net.FtpWebResponse = Nothing
        Dim i As Integer
        Dim uri As String

        uri = strURL & "/" & NewFile
        myReq = Nothing
        For i = 0 To 3
            If i <> 0 Then
                System.Threading.Thread.Sleep(4000)
            End If
            Try
                myReq = Nothing
                myReq = CType(System.Net.WebRequest.Create(uri), System.Net.FtpWebRequest)
                myReq.Credentials = New System.Net.NetworkCredential(StrID, StrPass)
                myReq.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                myReq.UsePassive = True
                myReq.Proxy = Nothing
                myStream = myReq.GetRequestStream
                ' Files under 100000 bytes wait 2.5 s more before streaming, so a 50000-byte file
                ' starts about 2.5 s later than a 200000-byte one.
                Dim FileSize As Long = My.Computer.FileSystem.GetFileInfo(LocalPath).Length
                If FileSize < 100000 Then
                    System.Threading.Thread.Sleep(2500)
                End If
                myFStream = New System.IO.FileStream(LocalPath, IO.FileMode.Open, IO.FileAccess.Read)
                Dim n As Integer
                ' The array has bounds 0 to 1024, so each read moves up to 1025 bytes; Read
                ' returning 0 marks the end of the file.
                Dim jobuf(1024) As Byte
                Do
                    n = myFStream.Read(jobuf, 0, jobuf.Length)
                    If n = 0 Then Exit Do
                    myStream.Write(jobuf, 0, n)
                Loop
                ' Closing the request stream ends the data transfer; GetResponse then waits for
                ' the server to confirm the upload.
                myStream.Close()
                myRes = myReq.GetResponse
                System.Windows.Forms.Application.DoEvents()
                Return True
            Catch ex3 As System.UriFormatException
                MsgBox(ex3.ToString & vbCrLf & "4")
                GoTo MJH_Msgbox01
            Catch ex4 As System.IO.IOException
                System.Threading.Thread.Sleep(2000)
                If i = 3 Then
                    MsgBox("アップロードファイル書込み中に接続が切断されました" & vbCrLf & "インターネットの接続を確認し、しばらく経ってからやり直して下さい")
                    Return False
                End If
                GoTo MJH_Msgbox01
            Catch ex6 As System.Net.WebException
                Try
                    ' cutFTP receives data as the folder name under strURL, not NewFile.
                    cutFTP(strURL, StrID, StrPass, data)
                Catch es As Exception
                End Try
                If i = 3 Then
                    MsgBox("ファイルアップロード中に接続が切断されました" & vbCrLf & "インターネットの接続を確認し、しばらく経ってからやり直して下さい")
                    Return False
                End If
                GoTo MJH_Msgbox01
            Finally
                If myRes IsNot Nothing Then
                    myRes.Close()
                End If
                If myFStream IsNot Nothing Then
                    myFStream.Close()
                End If
                If myStream IsNot Nothing Then
                    myStream.Close()
                End If
            End Try
MJH_Msgbox01:
        Next

    End Function

    ''' <summary>
    ''' Asks for a listing of strURL/NewFolder with KeepAlive off, so the connection closes along
    ''' with the response, and throws the listing away. It makes up to two attempts 5 s apart. I/O
    ''' and web errors never reach the caller, and only a malformed URI shows a message.
    ''' </summary>
    Public Sub cutFTP(ByRef strURL As String, ByRef StrID As String, ByRef StrPass As String, ByVal NewFolder As String)
        Dim myStream As IO.Stream = Nothing
        Dim myFStream As IO.FileStream = Nothing
        Dim myReq As System.Net.FtpWebRequest
        Dim myRes As System.Net.FtpWebResponse = Nothing
        Dim i As Integer
        Dim uri As String

        uri = strURL & "/" & NewFolder
        myReq = Nothing
        For i = 0 To 1
            If i <> 0 Then
                System.Threading.Thread.Sleep(5000)
            End If
            Try
                myReq = Nothing
                myReq = CType(System.Net.WebRequest.Create(uri), System.Net.FtpWebRequest)
                myReq.Credentials = New System.Net.NetworkCredential(StrID, StrPass)
                myReq.Method = System.Net.WebRequestMethods.Ftp.ListDirectory
                myReq.UsePassive = True
                myReq.Proxy = Nothing
                myReq.KeepAlive = False
                myRes = myReq.GetResponse
                System.Windows.Forms.Application.DoEvents()

                Exit Sub
            Catch ex3 As System.UriFormatException
                MsgBox(ex3.ToString & vbCrLf & "4")
                GoTo MJH_Msgbox01
            Catch ex4 As System.IO.IOException
                GoTo MJH_Msgbox01
            Catch ex6 As System.Net.WebException
                If i = 1 Then
                    Exit Sub
                End If
                GoTo MJH_Msgbox01
            Finally
                If myRes IsNot Nothing Then
                    myRes.Close()
                End If
                If myFStream IsNot Nothing Then
                    myFStream.Close()
                End If
                If myStream IsNot Nothing Then
                    myStream.Close()
                End If
            End Try
MJH_Msgbox01:
        Next
    End Sub

    ''' <summary>
    ''' Posts a fixed id and values from My.Settings to a fixed server URL and puts the reply text
    ''' in shopData. It tries the same URL twice through WebReadUTF8 and returns False only if both
    ''' tries fail or something throws. MJ_Pram.now_URL and MJ_Pram.URL stay set to that address
    ''' afterwards.
    ''' </summary>
    Public Function Ninsyo(ByRef shopData As String) As Boolean
        Dim bl1 As Boolean = True
        Try
            MJ_Pram.now_URL = "http://orders.example"
            MJ_Pram.URL = MJ_Pram.now_URL & "/custamer/index.php?mode=start"
            ' The Hashtable keys become the form field names; their values come from My.Settings,
            ' including the fields for both FTP accounts.
            Dim PostData As New Hashtable
            PostData.Add("id", "18")
            PostData.Add("shop_data_date", My.Settings.shop_date)
            PostData.Add("shop_siharai_date", My.Settings.siharai_date)
            PostData.Add("shop_size_date", My.Settings.size_date)
            PostData.Add("ftp", My.Settings.ftp)
            PostData.Add("ftppas", My.Settings.ftppas)
            PostData.Add("ftpusr", My.Settings.ftpusr)
            PostData.Add("secftp", My.Settings.secftp)
            PostData.Add("secftppas", My.Settings.secftppas)
            PostData.Add("secftpusr", My.Settings.secftpusr)
            bl1 = MJ_Net.WebReadUTF8(MJ_Pram.URL, PostData, shopData)
            If bl1 = False Then
                MJ_Pram.now_URL = "http://orders.example"
                MJ_Pram.URL = MJ_Pram.now_URL & "/custamer/index.php?mode=start"
                bl1 = MJ_Net.WebReadUTF8(MJ_Pram.URL, PostData, shopData)
                If bl1 = False Then
                    PostData.Clear()
                    Ninsyo = False
                    Exit Function
                End If
            End If
            PostData.Clear()
            Ninsyo = True
        Catch ex As Exception
            Ninsyo = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes /data on the FTP host url through WinINet, moving to each next step only when the
    ''' previous one reports error code 0. Disconnect and close always run, even when opening or
    ''' connecting failed.
    ''' </summary>
    Public Sub prcFTPDeleteSample(ByVal url As String, ByVal id As String, ByVal pass As String, ByVal data As String)
        Dim lngRet As Long
        lngRet = fcInternetOpen
        If lngRet = 0 Then
            lngRet = fcFTPConnect(url, id, pass)
            If lngRet = 0 Then
                ' The path is rooted at the server's top directory, so data "a.txt" becomes
                ' "/a.txt".
                Call fcFTPDeleteFile("/" + data)
            End If
        End If
        Call fcFTPDisConnect()
        Call fcInternetClose()
    End Sub

    ''' <summary>
    ''' Uses the connection handle stored by fcFTPConnect, so it must run after a successful connect
    ''' and before fcFTPDisConnect; it returns the API's Boolean result.
    ''' </summary>
    Public Function fcFTPDeleteFile(ByVal dRmt As String) As Boolean
        Dim chk As Boolean
        chk = FtpDeletefile(lngFtpHnd, dRmt)
        If chk = True Then
            fcFTPDeleteFile = True
        Else
            fcFTPDeleteFile = False
        End If
    End Function

    ''' <summary>
    ''' Connects on port 21 over the session from fcInternetOpen, stores the connection handle in
    ''' lngFtpHnd and returns Err.LastDllError as the status rather than testing the handle.
    ''' </summary>
    Public Function fcFTPConnect(ByVal Server As String, ByVal User As String, ByVal Psw As String) As Long
        lngFtpHnd = InternetConnect(lngWinINet, Server, INTERNET_DEFAULT_FTP_PORT, User, Psw, INTERNET_SERVICE_FTP, 0, IntPtr.Zero)
        fcFTPConnect = Err.LastDllError
    End Function

    Public Function fcFTPDisConnect() As Long
        Call InternetCloseHandle(lngFtpHnd)
        fcFTPDisConnect = Err.LastDllError
    End Function

    ''' <summary>
    ''' Opens a WinINet session with the system's preconfigured proxy settings and null agent and
    ''' proxy strings, stores its handle in lngWinINet and returns the last DLL error code.
    ''' </summary>
    Public Function fcInternetOpen() As Long
        Dim nullStr As String = Nothing
        Dim nullLng As Long = Nothing
        lngWinINet = InternetOpen(nullStr, INTERNET_OPEN_TYPE_PRECONFIG, nullStr, nullStr, nullLng)
        fcInternetOpen = Err().LastDllError
    End Function

    Public Function fcInternetClose() As Long
        Call InternetCloseHandle(lngWinINet)
        fcInternetClose = Err().LastDllError
    End Function

    ''' <summary>
    ''' Creates strURL/NewFolder in up to four MakeDirectory attempts 4 s apart, without first
    ''' checking whether it exists. retake only controls whether message boxes appear. A bad URI or
    ''' an I/O error returns False at once, while a WebException retries until the fourth one
    ''' returns False.
    ''' </summary>
    Public Function Print9_FtpMkDir(ByRef strURL As String, ByRef StrID As String, ByRef StrPass As String, ByRef NewFolder As String, Optional ByVal retake As Boolean = False) As Boolean
        Dim myStream As IO.Stream = Nothing
        Dim myFStream As IO.FileStream = Nothing
        Dim myReq As System.Net.FtpWebRequest
        Dim myRes As System.Net.FtpWebResponse = Nothing
        Dim i As Integer
        Dim uri As String

        uri = strURL & "/" & NewFolder

        For i = 0 To 3
            System.Windows.Forms.Application.DoEvents()
            If i <> 0 Then
                System.Threading.Thread.Sleep(4000)
            End If

            Try

                myReq = CType(System.Net.WebRequest.Create(uri), System.Net.FtpWebRequest)
                myReq.Credentials = New System.Net.NetworkCredential(StrID, StrPass)
                myReq.UsePassive = True
                myReq.Method = System.Net.WebRequestMethods.Ftp.MakeDirectory
                myRes = CType(myReq.GetResponse, System.Net.FtpWebResponse)
                Return True
            Catch ex3 As System.UriFormatException
                If retake Then MsgBox("データ送信先のURLが間違っています。" & vbCrLf & "業者にまでお問合せ下さい")
                Return False
            Catch ex4 As System.IO.IOException
                If retake Then MsgBox("指定したファイルが見つかりません")
                Return False
            Catch ex6 As System.Net.WebException
                If i = 3 Then
                    If retake Then MsgBox("サーバーに接続することができませんでした" & vbCrLf & "インターネットの接続を確認し、しばらく経ってからやり直して下さい")
                    Return False
                End If
            Finally
                If myRes IsNot Nothing Then
                    myRes.Close()
                End If
                If myFStream IsNot Nothing Then
                    myFStream.Close()
                End If
                If myStream IsNot Nothing Then
                    myStream.Close()
                End If
            End Try

        Next

    End Function

    ''' <summary>
    ''' Follows the same upload flow as FTPUpload, but stays silent unless retake is True, makes no
    ''' cutFTP call and gives up at once on a malformed URI. I/O and web errors are retried, with
    ''' extra waits of 2 s and 3 s in their handlers.
    ''' </summary>
    Public Function print9_FTPUpload(ByRef strURL As String, ByRef StrID As String, ByRef StrPass As String, ByRef NewFile As String, ByRef LocalPath As String, Optional ByVal retake As Boolean = False) As Boolean
        Dim myStream As IO.Stream = Nothing
        Dim myFStream As IO.FileStream = Nothing
        Dim myReq As System.Net.FtpWebRequest
        Dim myRes As System.Net.FtpWebResponse = Nothing
        Dim i As Integer
        Dim uri As String

        uri = strURL & "/" & NewFile
        myReq = Nothing
        For i = 0 To 3
            If i <> 0 Then
                System.Threading.Thread.Sleep(4000)
            End If
            Try
                myReq = Nothing
                myReq = CType(System.Net.WebRequest.Create(uri), System.Net.FtpWebRequest)
                myReq.Credentials = New System.Net.NetworkCredential(StrID, StrPass)
                myReq.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                myReq.UsePassive = True
                myReq.Proxy = Nothing
                myStream = myReq.GetRequestStream
                ' On a retry the request stream is opened first and another 4 s pass before the
                ' file is read, on top of the 4 s at the top of the loop.
                If i <> 0 Then
                    myFStream = Nothing
                    System.Threading.Thread.Sleep(4000)
                End If
                ' A missing LocalPath throws FileNotFoundException, which is an IOException, so it
                ' is retried the same way as a dropped connection.
                Dim FileSize As Long = My.Computer.FileSystem.GetFileInfo(LocalPath).Length
                If FileSize < 100000 Then
                    System.Threading.Thread.Sleep(2500)
                End If
                myFStream = System.IO.File.Open(LocalPath, IO.FileMode.Open)
                Dim n As Integer
                Dim jobuf(1024) As Byte
                Do
                    n = myFStream.Read(jobuf, 0, jobuf.Length)
                    If n = 0 Then Exit Do
                    myStream.Write(jobuf, 0, n)
                Loop
                myStream.Close()
                myRes = myReq.GetResponse
                System.Windows.Forms.Application.DoEvents()
                Return True
            Catch ex3 As System.UriFormatException
                If retake Then MsgBox(ex3.ToString & vbCrLf & "4")
                Return False
            Catch ex4 As System.IO.IOException
                System.Threading.Thread.Sleep(2000)
                If i = 3 Then
                    If retake Then MsgBox("ファイルアップロードファイル書込み中に接続が切断されました" & vbCrLf & "インターネットの接続を確認し、しばらく経ってからやり直して下さい")
                    Return False
                End If
            Catch ex6 As System.Net.WebException
                System.Threading.Thread.Sleep(3000)
                If i = 3 Then
                    If retake Then MsgBox("ファイルアップロード中に接続が切断されました" & vbCrLf & "インターネットの接続を確認し、しばらく経ってからやり直して下さい")
                    Return False
                End If
            Finally
                If myRes IsNot Nothing Then
                    myRes.Close()
                End If
                If myFStream IsNot Nothing Then
                    myFStream.Close()
                End If
                If myStream IsNot Nothing Then
                    myStream.Close()
                End If
            End Try
        Next
        Return True
    End Function

End Module
