''' <summary>About the software company.</summary>
Public Class Frm_AboutCompany
    Inherits AboutDialog

    ''' <summary>
    ''' Each bilingual line is picked by ModernRtl.Says for the current interface language; the base
    ''' AboutDialog gets a title, the lines to show, then a caption and a link target.
    ''' </summary>
    Public Sub New()
        MyBase.New(ModernRtl.Says("عن الشركة", "About the company"),
                   {ModernRtl.Says("شركة الأرز للبرمجيات", "Cedar Software"),
                    "Cedar Software Solutions",
                    "",
                    ModernRtl.Says("الموقع: cedar-soft.example", "Website: cedar-soft.example"),
                    ModernRtl.Says("البريد: ", "Email: ") & "info@cedar-soft.example"},
                   "cedar-soft.example", "https://www.vendor-support.example")
    End Sub

End Class
