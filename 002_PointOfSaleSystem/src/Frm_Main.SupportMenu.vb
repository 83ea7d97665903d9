' Wires the main form's support, offers, settings, products and purchase menu items to their
' screens. The support item shows a Yes/No prompt with contact details, each text given to
' ModernRtl.Says in Arabic and English, and opens a WhatsApp link only when Yes is chosen. Offers
' open through ShowCodeScreen, with failures logged and shown as a warning. Settings are closed
' before MidShowForm shows them again, and purchases go through AppPermissions.ShowGuarded.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_Main
    Inherits Frm_Design

    ''' <summary>
    ''' Kept as digits only, because the prompt puts "+" before it while the wa.me link needs the
    ''' bare digits.
    ''' </summary>
    Private Const SupportWhatsApp As String = "15550100199"

    Private Sub الدعمالفنيToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles الدعمالفنيToolStripMenuItem1.Click

        ' With YesNo buttons, Button1 is Yes, so pressing Enter opens the chat.
        Dim ans = MessageBox.Show(Me,
            ModernRtl.Says("للدعم الفني راسلنا على واتساب +", "For technical support message us on WhatsApp +") & SupportWhatsApp & ModernRtl.Says(" أو على ", " or at ") & "info@support.example." & vbCrLf &
            ModernRtl.Says("أرفق صورة الشاشة وملفّ السجلّ من C:\ProgramData\PointOfSale\logs إن ظهرت رسالة خطأ.", "Attach a screenshot and the log file from C:\ProgramData\PointOfSale\logs if an error appeared.") & vbCrLf & vbCrLf &
            ModernRtl.Says("فتح محادثة واتساب الآن؟", "Open a WhatsApp chat now?"),
            ModernRtl.Says("الدعم الفني", "Technical support"),
            MessageBoxButtons.YesNo, MessageBoxIcon.Question,
            MessageBoxDefaultButton.Button1, UiText.MsgRtl)

        If ans = DialogResult.Yes Then OpenLink("https://wa.me/" & SupportWhatsApp)

    End Sub

    Private Sub العروضToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles العروضToolStripMenuItem.Click
        OpenOffers()
    End Sub

    Private Sub OpenOffers()
        Try
            ' The form is built only when ShowCodeScreen invokes this lambda, so errors from its
            ' constructor are caught below.
            ShowCodeScreen(Function() New Frm_QuantityOffers())
        Catch ex As Exception
            ' The error is logged under the form title and method name before its message is shown
            ' to the user.
            PublicFunctions.Log_Error(Me.Text, "OpenOffers", ex)
            MessageBox.Show(UiText.T("تعذّر فتح العروض.") & vbCrLf & ex.Message,
                            ModernRtl.Says("خطأ", "Error"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub Sub_ProgramSetting_Click(sender As Object, e As EventArgs) Handles Sub_ProgramSetting.Click
        ' Closing the default instance first disposes it, so the next reference creates a fresh
        ' settings form instead of reusing the old one's state.
        Frm_SystemSettings.Close()
        MidShowForm(Frm_SystemSettings)
    End Sub

    Private Sub Sub_Items_Click(sender As Object, e As EventArgs) Handles Sub_Items.Click
        MidShowForm(Frm_Products)
    End Sub

    Private Sub Sub_Purchase_Click(sender As Object, e As EventArgs) Handles Sub_Purchase.Click
        ' Each click creates a new purchase form and passes it to AppPermissions.ShowGuarded along
        ' with this form.
        AppPermissions.ShowGuarded(New Frm_Purchase(), Me)
    End Sub
    Private Sub Cb_Exit_CheckedChanged(sender As Object, e As EventArgs)
        Application.Restart()
    End Sub
    Private Sub Frm_Main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim BR_EmpWork As New BR_EmployeesWork
        BR_EmpWork.ActionDate = DateTime.Now
        BR_EmpWork.TodayDate = DateTime.Now
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim BR_EmpWork As New BR_EmployeesWork
        BR_EmpWork.ActionTime = CType(DateTime.Now.ToString("hh:mm:ss tt"), Date)
    End Sub

End Class
