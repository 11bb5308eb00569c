Partial Public Class Frm_Main

End Class
