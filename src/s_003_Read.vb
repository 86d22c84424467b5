Public Class s_003_Read


End Class
