Public Class s_006_Kakunin

    Private Sub s_006_Kakunin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListBox1.Items.Clear()
        For i As Integer = 0 To ShopInfo.ShopPrintSize.Length - 1
            ListBox1.Items.Add(ShopInfo.ShopPrintSize(i).PrintName & "　" & ShopInfo.ShopPrintSize(i).Order & " 枚")
        Next

        ' What was entered before is shown again when the customer comes back from the order screen.
        TextBox1.Text = OkuriSaki.Post
        TextBox2.Text = OkuriSaki.Add1
        TextBox3.Text = OkuriSaki.Add2
        TextBox4.Text = OkuriSaki.Add3
        TextBox5.Text = OkuriSaki.Name
        TextBox6.Text = OkuriSaki.Tel
        TextBox7.Text = OkuriSaki.mail
        TextBox8.Text = OkuriSaki.comment
        ComboBox1.SelectedIndex = Math.Max(0, ComboBox1.Items.IndexOf(If(OkuriSaki.Siharai, "")))
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call oto(1)
        OkuriSaki.Post = TextBox1.Text
        OkuriSaki.Add1 = TextBox2.Text
        OkuriSaki.Add2 = TextBox3.Text
        OkuriSaki.Add3 = TextBox4.Text
        OkuriSaki.Name = TextBox5.Text
        OkuriSaki.Tel = TextBox6.Text
        OkuriSaki.mail = TextBox7.Text
        OkuriSaki.comment = TextBox8.Text
        OkuriSaki.Siharai = ComboBox1.Text
        ' s_0061_ReCheck draws this on the label; for ご来店 it writes its own line instead.
        OkuriSaki.Hasso = "宅配便にて発送"

        ' Only hidden: s_0061_ReCheck shows this screen again, or closes it when the order goes on.
        Me.Hide()
        s_0061_ReCheck.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call oto(1)
        Me.Close()
        Me.Finalize()
        s_004_Order600.Show()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call oto(1)
        If Order_Stop() = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Close()
        Finalize()
        Start.Close()
    End Sub

End Class
