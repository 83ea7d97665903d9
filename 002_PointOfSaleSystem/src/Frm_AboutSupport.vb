''' <summary>Technical support contacts.</summary>
Public Class Frm_AboutSupport
    Inherits AboutDialog

    ''' <summary>
    ''' Digits only: the displayed line prefixes the plus sign itself, and the chat link appends
    ''' these digits directly, so adding a plus or spaces here would break the link.
    ''' </summary>
    Private Const SupportWhatsApp As String = "15550100199"

    Public Sub New()
        ' The last line is CrashLog.Folder, so the user can see where to find the log file to
        ' attach.
        MyBase.New(ModernRtl.Says("الدعم الفني", "Technical support"),
                   {ModernRtl.Says("واتساب: +", "WhatsApp: +") & SupportWhatsApp,
                    ModernRtl.Says("البريد: ", "Email: ") & "info@support.example",
                    "",
                    ModernRtl.Says("أرفق صورة الشاشة وملفّ السجلّ من المجلد التالي إن ظهرت رسالة خطأ:",
                                   "Attach a screenshot and the log file from this folder if an error appeared:"),
                    CrashLog.Folder},
                   ModernRtl.Says("فتح محادثة واتساب", "Open a WhatsApp chat"), "https://wa.me/" & SupportWhatsApp)
    End Sub

End Class
