Partial Class Frm_SupplierPicker
    Inherits System.Windows.Forms.Form
End Class
