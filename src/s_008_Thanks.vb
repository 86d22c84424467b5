''' <summary>
''' Shows FldName in Label3 on load; Button1 calls oto(1), closes the form, then calls OWARI.
''' </summary>
Public Class s_008_Thanks

    Private Sub s_008_Thanks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label3.Text = FldName
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call oto(1)
        Me.Close()
        OWARI()
    End Sub

End Class
