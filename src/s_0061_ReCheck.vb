' Renders an order summary onto PictureBox1 from the shared OkuriSaki and ShopInfo data, then
' captures that rendering as an image for the next step. On load it builds the order number that
' the paint handler prints. Painting is not read-only: each paint resets and recomputes
' ShopInfo.PrintTotal and rewrites OkuriSaki.naiyo, and the second layout also overwrites
' OkuriSaki.Hasso. The confirm button paints into an offscreen bitmap, stores a copy in
' OkuriSaki.AddImg and moves on to s_007_UpLoad, while the back button returns to s_006_Kakunin.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Public Class s_0061_ReCheck

    Private Sub s_0061_ReCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dt = Now()
        ' "18" padded to four digits gives "0018". The order number joins that, the timestamp to
        ' the second, the recipient mail and a fixed "00000" with underscores.
        FldName = "18".PadLeft(4, "0"c) & "_" & Format(dt, "yy-MMdd-HHmmss") & "_" & OkuriSaki.mail & "_" & "00000"

    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        Dim gr As Graphics = e.Graphics

        Dim mFont1 As New Font("MS ゴシック", 12, FontStyle.Regular)
        Dim mFont2 As New Font("MS ゴシック", 12, FontStyle.Bold)
        Dim mFont3 As New Font("MS ゴシック", 15, FontStyle.Regular)
        Dim mFont4 As New Font("MS ゴシック", 14, FontStyle.Regular)
        Dim mFont5 As New Font("MS ゴシック", 13, FontStyle.Bold)
        Dim mFont6 As New Font("MS ゴシック", 18, FontStyle.Underline)

        '各情報の格納
        Dim msg(15) As String
        msg(0) = "写真在中　二つ折厳禁　取扱注意"
        msg(1) = "■■■　送付先　■■■"
        msg(2) = OkuriSaki.Post & " " & OkuriSaki.Add1 & " " & OkuriSaki.Add2
        ' Line feeds are stripped from the joined address so it draws as a single line.
        msg(2) = Replace(msg(2), vbLf, "")
        msg(3) = "　　　　　　" & OkuriSaki.Add3
        msg(4) = "　　" & OkuriSaki.Name & "　様"
        msg(5) = OkuriSaki.Tel & " " & OkuriSaki.mail
        msg(6) = "____________________________________"
        msg(7) = "発送元  " & ShopInfo.ShopAdd
        msg(8) = ShopInfo.ShopName
        msg(9) = "問合せ先　" & ShopInfo.ShopTel & "　 " & ShopInfo.ShopMail
        msg(10) = ShopInfo.ShopUrl

        msg(11) = "御注文番号：" & FldName

        Dim sBuff As String
        Dim Y As Integer

        '注文枚数を集計
        ShopInfo.PrintTotal = 0
        sBuff = ""
        For Y = 0 To ShopInfo.ShopPrintSize.Length - 1
            ' Sizes with no order are skipped, and each kept entry ends in a comma. Orders of 3
            ' and 2 give "name 3枚,name 2枚," and a PrintTotal of 5.
            If ShopInfo.ShopPrintSize(Y).Order > 0 Then
                sBuff = sBuff & ShopInfo.ShopPrintSize(Y).PrintName & " " & ShopInfo.ShopPrintSize(Y).Order & "枚,"
                ShopInfo.PrintTotal = ShopInfo.PrintTotal + ShopInfo.ShopPrintSize(Y).Order
            End If
        Next

        msg(12) = sBuff & " " & OkuriSaki.Siharai
        msg(13) = OkuriSaki.TotalPrice & "  " & OkuriSaki.RiyoPoint & "  " & OkuriSaki.nokoripoint

        ' The order text, payment method and price are joined with "&" into one field of the
        ' shared record.
        OkuriSaki.naiyo = sBuff & "&" & OkuriSaki.Siharai & "&" & OkuriSaki.TotalPrice

        '印刷

        Dim wX As Integer = 50
        Dim hY As Integer = 25
        Dim sSize As Size

        ' The Siharai value picks between two layouts that differ in header text, colour and the
        ' shop-address label. The line positions are the same in both.
        If OkuriSaki.Siharai <> "ご来店" Then
            sSize = FncStrSize(gr, msg(0), mFont6)
            ' The header is centred by taking half of the gap between the box width and the
            ' measured text width.
            gr.DrawString(msg(0), mFont6, Brushes.Red, CInt((PictureBox1.Width - sSize.Width) / 2), hY)

            ' hY moves down by each measured line height plus a fixed gap, so the lines never
            ' overlap whatever the text length.
            hY = hY + sSize.Height + 15

            For Y = 1 To 3
                sSize = FncStrSize(gr, msg(Y), mFont4)
                gr.DrawString(msg(Y), mFont4, Brushes.Black, wX, hY)
                hY = hY + sSize.Height + 1
            Next
            sSize = FncStrSize(gr, msg(4), mFont4)
            gr.DrawString(msg(4), mFont4, Brushes.Black, wX, hY)
            hY = hY + sSize.Height + 5

            sSize = FncStrSize(gr, msg(5), mFont1)
            gr.DrawString(msg(5), mFont1, Brushes.Black, wX, hY)
            hY = hY + sSize.Height + 5

            For Y = 6 To 13
                sSize = FncStrSize(gr, msg(Y), mFont1)
                gr.DrawString(msg(Y), mFont1, Brushes.Brown, wX, hY)
                hY = hY + sSize.Height + 1
            Next

            sSize = FncStrSize(gr, OkuriSaki.Hasso, mFont4)
            ' Hasso is placed at three fifths of the box width, just above the first quarter of
            ' its height. Its position is independent of hY.
            gr.DrawString(OkuriSaki.Hasso, mFont4, Brushes.Blue, CInt(PictureBox1.Width / 5 * 3), CInt(PictureBox1.Height / 4) - sSize.Height - 25)

        Else
            ' This branch writes Hasso back to the shared record and replaces msg(0) and msg(1)
            ' before anything is drawn.
            OkuriSaki.Hasso = "御来店お待ちしております"
            msg(0) = "御注文、誠にありがとうございます"
            msg(1) = "■■■　御注文者様　御連絡先　■■■"

            sSize = FncStrSize(gr, msg(0), mFont6)
            gr.DrawString(msg(0), mFont6, Brushes.Green, CInt((PictureBox1.Width - sSize.Width) / 2), hY)

            hY = hY + sSize.Height + 15

            For Y = 1 To 3
                sSize = FncStrSize(gr, msg(Y), mFont4)
                gr.DrawString(msg(Y), mFont4, Brushes.Black, wX, hY)
                hY = hY + sSize.Height + 1
            Next

            sSize = FncStrSize(gr, msg(4), mFont4)
            gr.DrawString(msg(4), mFont4, Brushes.Black, wX, hY)
            hY = hY + sSize.Height + 5

            sSize = FncStrSize(gr, msg(5), mFont1)
            gr.DrawString(msg(5), mFont1, Brushes.Black, wX, hY)
            hY = hY + sSize.Height + 5

            msg(7) = "お店の住所  " & ShopInfo.ShopAdd

            For Y = 6 To 13
                sSize = FncStrSize(gr, msg(Y), mFont1)
                gr.DrawString(msg(Y), mFont1, Brushes.Brown, wX, hY)
                hY = hY + sSize.Height + 1
            Next

            sSize = FncStrSize(gr, OkuriSaki.Hasso, mFont4)
            gr.DrawString(OkuriSaki.Hasso, mFont4, Brushes.Blue, CInt(PictureBox1.Width / 5 * 3), CInt(PictureBox1.Height / 4) - sSize.Height - 25)

        End If

        ' The fonts are created anew on every paint, so they are disposed here each time.
        mFont1.Dispose()
        mFont2.Dispose()
        mFont3.Dispose()
        mFont4.Dispose()
        mFont5.Dispose()
        mFont6.Dispose()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
        Finalize()
        s_006_Kakunin.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        s_006_Kakunin.Close()

        ' The form is rendered offscreen by passing a bitmap-backed Graphics to the paint calls.
        ' This runs PictureBox1_Paint again, which refreshes PrintTotal and naiyo.
        Dim myRect As Rectangle = PictureBox1.ClientRectangle
        Dim bmp As Bitmap = New Bitmap(myRect.Width, myRect.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim pe As PaintEventArgs = New PaintEventArgs(g, myRect)
        Call Me.InvokePaintBackground(PictureBox1, pe)
        Call Me.InvokePaint(PictureBox1, pe)


        ' A clone is stored so that bmp itself can be disposed below without affecting AddImg.
        OkuriSaki.AddImg = CType(bmp.Clone, Image)

        g.Dispose()
        pe.Dispose()

        Me.Close()

        If Not bmp Is Nothing Then
            bmp.Dispose()
            bmp = Nothing
        End If

        s_007_UpLoad.Show()
    End Sub

End Class
