''' <summary>About the program: edition, version, licence state and where the error log is kept.</summary>
Public Class Frm_AboutSystem
    Inherits AboutDialog

    Public Sub New()
        MyBase.New(ModernRtl.Says("عن البرنامج", "About the program"),
                   {Licensing.DeploymentProfile.EditionDisplayName,
                    ModernRtl.Says("الإصدار: ", "Version: ") & Application.ProductVersion,
                    ModernRtl.Says("الترخيص: ", "Licence: ") & Licensing.LicenseManager.StatusText,
                    "",
                    ModernRtl.Says("سجلّ الأخطاء: ", "Error log: ") & CrashLog.Folder},
                   "pos.example", "https://pos.example/")
    End Sub

End Class
