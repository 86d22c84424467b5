Public Class Start

    ''' <summary>
    ''' Signs in at the order server, fills the shop data and the FTP accounts, and finishes an
    ''' upload left unfinished. Without the server the program ends.
    ''' </summary>
    Private Sub Start_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim shopData As String = ""
        If MJ_Net.Ninsyo(shopData) = False Then
            MsgBox(MJ_Net.webErr1)
            Me.Close()
            Exit Sub
        End If
        ShopRead(shopData)

        'FTP送信先
        MJ_Pram.ShopInfo.MelvonorShopKanri.MelvonorFtpUrl1 = My.Settings.ftp
        MJ_Pram.non_ftpUSER = My.Settings.ftpusr
        MJ_Pram.non_ftpPASS = My.Settings.ftppas
        MJ_Pram.non_ftpURL0 = My.Settings.ftp
        MJ_Pram.non_ftpUSER0 = My.Settings.ftpusr
        MJ_Pram.non_ftpPASS0 = My.Settings.ftppas
        MJ_Pram.non_ftpURL2 = My.Settings.secftp
        MJ_Pram.non_ftpUSER2 = My.Settings.secftpusr
        MJ_Pram.non_ftpPASS2 = My.Settings.secftppas

        Label2.Text = MJ_Pram.ShopInfo.ShopName

        '前回の送信が終わっていない
        If My.Settings.okuridata <> "" Then
            s_031_backLoad.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' The shop data is one "name=value" a line; each print size is a line
    ''' "size=name,width,height,channel" with the sizes in mm, the height the short side. The FTP
    ''' accounts (ftp, ftpusr, ftppas, secftp, secftpusr, secftppas) are kept in My.Settings.
    ''' </summary>
    Private Sub ShopRead(ByVal shopData As String)
        Dim sizes As New List(Of MJ_Pram.STC_PrintSize)
        For Each line As String In shopData.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim kv() As String = line.Split(New Char() {"="c}, 2)
            Select Case kv(0)
                Case "ShopName"
                    MJ_Pram.ShopInfo.ShopName = kv(1)
                Case "ShopAdd"
                    MJ_Pram.ShopInfo.ShopAdd = kv(1)
                Case "ShopTel"
                    MJ_Pram.ShopInfo.ShopTel = kv(1)
                Case "ShopMail"
                    MJ_Pram.ShopInfo.ShopMail = kv(1)
                Case "ShopUrl"
                    MJ_Pram.ShopInfo.ShopUrl = kv(1)
                Case "cus_id"
                    MJ_Pram.cus_info.ID = kv(1)
                Case "ftp", "ftpusr", "ftppas", "secftp", "secftpusr", "secftppas"
                    My.Settings(kv(0)) = kv(1)
                Case "size"
                    Dim f() As String = kv(1).Split(","c)
                    Dim ps As New MJ_Pram.STC_PrintSize
                    ps.PrintName = f(0)
                    ps.PrintSizeW = CSng(f(1))
                    ps.PrintSizeH = CSng(f(2))
                    ps.PrintHiritu = ps.PrintSizeW / ps.PrintSizeH
                    ps.PrintQssCh = f(3)
                    sizes.Add(ps)
            End Select
        Next
        MJ_Pram.ShopInfo.ShopPrintSize = sizes.ToArray
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call oto(1)
        s_002_FldChoice.Show()
        Me.Hide()
    End Sub

End Class
