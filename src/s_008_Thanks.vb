Public Class s_008_Thanks


End Class
