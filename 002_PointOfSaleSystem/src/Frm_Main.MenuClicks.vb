' Main window of the point-of-sale application: its constructor picks the interface language from
' a saved setting before the form is built, and its menu handlers open the other screens. Most
' items hand a form to MidShowForm. The sales screen and the two report items go through
' AppPermissions checks first. Two help items show bilingual message boxes, and one of them can
' open the vendor website through the shell. Closing this window also closes the login form.
Imports Newtonsoft.Json
Imports System.Drawing.Text
Imports System.Runtime.InteropServices

Partial Public Class Frm_Main
    Inherits Frm_Design

    Sub New()

        ' A stored value of 1 selects Arabic, and any other value, including 0, falls back to
        ' English. The language is stored before ChangeLayoutForm, InitializeComponent and
        ' UiText.ApplyLanguage run, so all of them see the chosen value.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        PublicFunctions.ChangeLayoutForm()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' تطبيق الهوية الحديثة بعد تحميل مكوّنات الفورم
        ApplyModernDesign()
        ' This call comes after InitializeComponent because it is handed the form, and the form's
        ' controls only exist once the designer code has created them.
        UiText.ApplyLanguage(Me)
    End Sub

    Private Sub Men_Exit_Click(sender As System.Object, e As System.EventArgs) Handles Men_Exit.Click
        ' Application.Exit closes every open form of the application, not only this one.
        Application.Exit()
    End Sub

    Private Sub الموردينToolStripMenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem22.Click

        ' Each of these handlers passes a default form instance to MidShowForm. The Handles clause
        ' decides which menu item fires the handler, whatever the method is named.
        MidShowForm(Frm_Suppliers)

    End Sub

    Private Sub Sub_ItemsGroup_Click(sender As System.Object, e As System.EventArgs) Handles Sub_ItemsGroup.Click

        MidShowForm(Frm_ItemsGroup)

    End Sub

    Private Sub Sub_Units_Click(sender As System.Object, e As System.EventArgs) Handles Sub_Units.Click

        MidShowForm(Frm_UnitsNew)

    End Sub

    Private Sub مجموعةالموردينToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem21.Click

        MidShowForm(Frm_SuppliersGroup)

    End Sub

    Private Sub Sub_Tax_Click(sender As System.Object, e As System.EventArgs) Handles Sub_Tax.Click

        MidShowForm(Frm_Tax)

    End Sub

    ''' <summary>
    ''' Despite the method name, this opens the users screen, and Sub_Users below opens the
    ''' user-group screen.
    ''' </summary>
    Private Sub Sub_CustAndSupp_Click(sender As System.Object, e As System.EventArgs) Handles Sub_CustAndSupp.Click

        MidShowForm(Frm_Users)

    End Sub

    Private Sub Sub_Users_Click(sender As System.Object, e As System.EventArgs) Handles Sub_Users.Click

        MidShowForm(Frm_UserGroup)

    End Sub

    Private Sub مجموعةالعملاءToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem18.Click

        MidShowForm(Frm_CustomersGroups)

    End Sub

    Private Sub Sub_Branches_Click(sender As System.Object, e As System.EventArgs) Handles Sub_Branches.Click

        MidShowForm(Frm_Branches)

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem1.Click

        MidShowForm(Frm_Points)

    End Sub

    Private Sub دوامالموظفينToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles دوامالموظفينToolStripMenuItem.Click

        MidShowForm(Frm_EmployeesWork)

    End Sub

    Private Sub العملاءToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem19.Click

        MidShowForm(Frm_Customers)

    End Sub

    Private Sub Sub_Company_Click(sender As System.Object, e As System.EventArgs) Handles Sub_Company.Click

        MidShowForm(Frm_Company)

    End Sub

    Private Sub المستودعToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles المستودعToolStripMenuItem.Click

        MidShowForm(Frm_Store)

    End Sub

    Private Sub Frm_Main_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The close reason and DialogResult are traced before anything else, so the log shows why
        ' the main window went away.
        CrashLog.Trace("Main: أُغلقت — السبب " & e.CloseReason.ToString & "  DialogResult=" & Me.DialogResult.ToString)
        ' Closing the login form here means that dismissing the main window, for any reason, also
        ' closes the login screen.
        Frm_Login.Close()
    End Sub

    Private Sub Sub_Sale_Click(sender As System.Object, e As System.EventArgs) Handles Sub_Sale.Click
        ' GuardOpen returning False aborts silently. Otherwise Apply runs on the same default
        ' instance, which is then shown modally, blocking the main window until the sale screen
        ' closes.
        If Not AppPermissions.GuardOpen(Frm_SalesPOS) Then Exit Sub
        AppPermissions.Apply(Frm_SalesPOS)
        Frm_SalesPOS.ShowDialog()

    End Sub

    Private Sub عنالبرنامجToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles عنالبرنامجToolStripMenuItem.Click
        ' The version is read from the assembly's metadata, while Me.Text supplies the edition
        ' line shown above it.
        Dim version = My.Application.Info.Version
        MessageBox.Show(Me,
            ModernRtl.Says(
                "Cedar POS — نظام نقاط البيع والمحاسبة المتكامل",
                "Cedar POS — Integrated POS and accounting system") & vbCrLf &
            UiText.T("النسخة: ") & Me.Text & vbCrLf &
            ModernRtl.Says("الإصدار: ", "Version: ") & version.ToString & vbCrLf & vbCrLf &
            ModernRtl.Says(
                "التحديثات: زرّ «تحديث» في شاشة الدخول يفحص وجود إصدار أحدث ويثبّته.",
                "Updates: the Update button on the sign-in screen checks for and installs a newer version.") & vbCrLf &
            ModernRtl.Says(
                "سجلّ الأخطاء: C:\ProgramData\ZenviVo\logs",
                "Error log: C:\ProgramData\ZenviVo\logs"),
            ModernRtl.Says("عن البرنامج", "About"),
            MessageBoxButtons.OK, MessageBoxIcon.Information,
            MessageBoxDefaultButton.Button1, UiText.MsgRtl)
    End Sub

    Private Sub OpenLink(url As String)
        Try
            ' UseShellExecute set to True lets the shell open the address in the default handler,
            ' such as a browser for a web URL.
            Process.Start(New ProcessStartInfo(url) With {.UseShellExecute = True})
        Catch ex As Exception
            ' Failures are logged under the form title and swallowed, so a missing browser never
            ' crashes the menu.
            PublicFunctions.Log_Error(Me.Text, "OpenLink", ex)
        End Try
    End Sub

    Private Sub تقاريرالمبيعاتToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles تقاريرالمبيعاتToolStripMenuItem.Click
        ' Unlike the MidShowForm items, report screens get a fresh instance on every click, with
        ' this form passed as owner.
        AppPermissions.ShowGuarded(New Frm_SalesRep, Me)
    End Sub

    Private Sub تقاريرالمشترياتToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles تقاريرالمشترياتToolStripMenuItem.Click
        AppPermissions.ShowGuarded(New Frm_PurchaseRep, Me)
    End Sub

    Private Sub الدعمالفنيToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles الدعمالفنيToolStripMenuItem.Click
        ' The default button is the second one (No), so pressing Enter dismisses the box without
        ' opening anything. Only an explicit Yes leads to OpenLink.
        If MessageBox.Show(Me,
            ModernRtl.Says("شركة الأرز للبرمجيات", "Cedar Software") & vbCrLf &
            "Cedar Software Solutions" & vbCrLf & vbCrLf &
            ModernRtl.Says("الموقع: cedar-soft.example", "Website: cedar-soft.example") & vbCrLf &
            ModernRtl.Says("البريد: ", "Email: ") & "info@cedar-soft.example" & vbCrLf &
            ModernRtl.Says("واتساب: +", "WhatsApp: +") & "000000000000" & vbCrLf & vbCrLf &
            ModernRtl.Says("فتح موقع الشركة؟", "Open the company website?"),
            ModernRtl.Says("عن الشركة", "About the company"),
            MessageBoxButtons.YesNo, MessageBoxIcon.Information,
            MessageBoxDefaultButton.Button2, UiText.MsgRtl) = Windows.Forms.DialogResult.Yes Then
            OpenLink(CompanySite)
        End If
    End Sub

End Class
