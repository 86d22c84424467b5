''' <summary>
''' Picks where photos come from: Button1 opens Choise_Drop and Button2 opens Choise_Media, each
''' then closing this form, while Button3 ends the whole order.
''' </summary>
Public Class s_002_FldChoice

    'ファイル・フォルダから選ぶ
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call oto(1)
        Choise_Drop.Show()
        Me.Close()
    End Sub

    'カード・USBメモリ・CDから選ぶ
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call oto(1)
        Choise_Media.Show()
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call oto(1)
        ' Only No cancels; any other answer closes this form and then Start.
        If Order_Stop() = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Close()
        Finalize()
        Start.Close()
    End Sub

End Class
