Public Class s_006_Kakunin


End Class
