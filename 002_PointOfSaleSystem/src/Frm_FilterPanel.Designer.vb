Partial Class Frm_FilterPanel
    Inherits System.Windows.Forms.Form

End Class
