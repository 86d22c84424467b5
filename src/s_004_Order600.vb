Public Class s_004_Order600

    ' One page holds ten photos, five across and two down.
    Const BoxCount As Integer = 10

    ' One photo box each: thumbnail, count in the chosen size, minus and plus. Tag is the box number.
    Friend PicBox(BoxCount - 1) As PictureBox
    Friend CountLbl(BoxCount - 1) As Label
    Friend MinusBtn(BoxCount - 1) As Button
    Friend PlusBtn(BoxCount - 1) As Button

    Private Sub s_004_Order600_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim X As Integer
        Dim Y As Integer
        For i As Integer = 0 To BoxCount - 1
            X = 10 + (i Mod 5) * 190
            Y = 40 + (i \ 5) * 175
            PicBox(i) = New PictureBox With {.Location = New Point(X, Y), .Size = New Size(180, 122), .SizeMode = PictureBoxSizeMode.Zoom, .BorderStyle = BorderStyle.FixedSingle, .Cursor = Cursors.Hand, .Tag = i}
            MinusBtn(i) = New Button With {.Location = New Point(X, Y + 128), .Size = New Size(40, 32), .Text = "－", .Tag = i}
            CountLbl(i) = New Label With {.Location = New Point(X + 42, Y + 128), .Size = New Size(96, 32), .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("MS UI Gothic", 14.25!)}
            PlusBtn(i) = New Button With {.Location = New Point(X + 140, Y + 128), .Size = New Size(40, 32), .Text = "＋", .Tag = i}
            AddHandler PicBox(i).Click, AddressOf PicBox_Click
            AddHandler MinusBtn(i).Click, AddressOf MinusBtn_Click
            AddHandler PlusBtn(i).Click, AddressOf PlusBtn_Click
            Me.Controls.AddRange(New Control() {PicBox(i), MinusBtn(i), CountLbl(i), PlusBtn(i)})
        Next
        Hyouji(MJ_Pram.Page)
    End Sub

    ''' <summary>
    ''' Shows one page of SelImg in the chosen print size (InputSize) and keeps it as MJ_Pram.Page.
    ''' Pages count from 1; Info_Page gives the number of pages, and 0 shows page 1. A page past the
    ''' last shows the last. Example: 25 photos make 3 pages, page 3 holds photos 20 to 24.
    ''' </summary>
    Public Sub Hyouji(ByVal Page As Integer)
        Dim Last As Integer = Info_Page(SelImg.Length, BoxCount)
        If Page > Last Then Page = Last
        If Page < 1 Then Page = 1
        MJ_Pram.Page = Page

        ListBox1.Items.Clear()
        For s As Integer = 0 To ShopInfo.ShopPrintSize.Length - 1
            ListBox1.Items.Add(ShopInfo.ShopPrintSize(s).PrintName & "  " & ShopInfo.ShopPrintSize(s).Order & " 枚")
        Next
        ListBox1.SelectedIndex = InputSize

        For b As Integer = 0 To BoxCount - 1
            Dim i As Integer = (Page - 1) * BoxCount + b
            If i < SelImg.Length Then
                ' A photo edited for this size shows its edited thumbnail.
                If SelImg(i).Size(InputSize).KakoFlg = True Then
                    PicBox(b).Image = SelImg(i).Size(InputSize).thumb
                Else
                    PicBox(b).Image = SelImg(i).Kihon.ObjThumb
                End If
                CountLbl(b).Text = SelImg(i).Size(InputSize).order & " 枚"
            Else
                PicBox(b).Image = Nothing
            End If
            PicBox(b).Visible = i < SelImg.Length
            CountLbl(b).Visible = i < SelImg.Length
            MinusBtn(b).Visible = i < SelImg.Length
            PlusBtn(b).Visible = i < SelImg.Length
        Next
        Label3.Text = Page & " / " & Math.Max(Last, 1) & " ページ"
    End Sub

    Private Sub PlusBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer = (MJ_Pram.Page - 1) * BoxCount + CInt(sender.Tag)
        SelImg(i).Size(InputSize).order = SelImg(i).Size(InputSize).order + 1
        ShopInfo.ShopPrintSize(InputSize).Order = ShopInfo.ShopPrintSize(InputSize).Order + 1
        Hyouji(MJ_Pram.Page)
    End Sub

    Private Sub MinusBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer = (MJ_Pram.Page - 1) * BoxCount + CInt(sender.Tag)
        If SelImg(i).Size(InputSize).order > 0 Then
            SelImg(i).Size(InputSize).order = SelImg(i).Size(InputSize).order - 1
            ShopInfo.ShopPrintSize(InputSize).Order = ShopInfo.ShopPrintSize(InputSize).Order - 1
        End If
        Hyouji(MJ_Pram.Page)
    End Sub

    ''' <summary>
    ''' Opens the photo in the editor. The order screen stays disabled until the editor's
    ''' FormClosing redraws MJ_Pram.Page and enables it again.
    ''' </summary>
    Private Sub PicBox_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MJ_Pram.IntBicPath = (MJ_Pram.Page - 1) * BoxCount + CInt(sender.Tag)
        s_0051_BigRead.ShowDialog()
        Me.Enabled = False
        s_005_600Big.Show()
    End Sub

    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        InputSize = ListBox1.SelectedIndex
        Hyouji(MJ_Pram.Page)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Hyouji(MJ_Pram.Page - 1)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Hyouji(MJ_Pram.Page + 1)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call oto(1)
        s_002_FldChoice.Show()
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call oto(1)
        If Order_Stop() = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call oto(1)
        s_006_Kakunin.Show()
        Me.Close()
    End Sub

End Class
