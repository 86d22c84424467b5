Public Class s_004_Order600

    Public Sub Hyouji(ByVal Page As Integer)

    End Sub

End Class
