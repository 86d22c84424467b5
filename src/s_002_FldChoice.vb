Public Class s_002_FldChoice


End Class
