Partial Public Class Frm_Products
End Class
