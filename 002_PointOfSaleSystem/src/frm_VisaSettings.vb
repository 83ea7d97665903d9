' Lets an operator view, edit, test and save the card-payment terminal settings. On load, the form
' fills its choice lists, reads the stored settings into a shared settings object and copies them
' onto the controls. The checkbox and connection-type handlers then enable only the group boxes
' that fit the chosen mode. Saving copies the controls back into the same object before handing it
' to the settings manager. Testing uses the current, unsaved field values.
Imports System.IO

Public Class frm_VisaSettings
    ''' <summary>
    ''' Loaded once in the Load handler and changed in place by the Save handler, so fields not
    ''' shown on the form keep their loaded values when saved.
    ''' </summary>
    Private _currentSettings As VisaSettings

    ''' <summary>
    ''' The list items must be added before BindSettingsToUI runs, because it sets SelectedIndex on
    ''' both lists and would fail on an empty list.
    ''' </summary>
    Private Sub frm_VisaSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 1. بناء هيكل قوائم الاختيار (ComboBoxes)
        cmb_ConnectionType.Items.Clear()
        ' Index 0 is the serial mode and index 1 is the web service, matching the "SERIAL_USB" and
        ' "WEBSERVICE" mapping used when loading and saving.
        cmb_ConnectionType.Items.Add("Low-Level USB (Serial Interface)")
        cmb_ConnectionType.Items.Add("High-Level Web Service Interface")

        cmb_ReceiptPrinting.Items.Clear()
        ' Each item's position equals its stored mode number, because the saved
        ' ReceiptPrintingMode is used directly as SelectedIndex. For example, mode 2 selects "2:
        ' Customer Copy".
        cmb_ReceiptPrinting.Items.Add("0: None")
        cmb_ReceiptPrinting.Items.Add("1: Merchant Copy")
        cmb_ReceiptPrinting.Items.Add("2: Customer Copy")
        cmb_ReceiptPrinting.Items.Add("3: Both Copies")

        ' 2. تحميل الإعدادات المسجلة مسبقاً وتعبئة الشاشة
        _currentSettings = VisaSettingsManager.Load()
        BindSettingsToUI()
        FillColor()
    End Sub
    ''' <summary>
    ''' The colours are stored as ARGB integers in application settings and are rebuilt with
    ''' Color.FromArgb. Layout is suspended while six properties change, then resumed once.
    ''' </summary>
    Sub FillColor()
        ' استخدام SuspendLayout لتحسين أداء الرسم وتقليل التأثيرات البصرية المتتالية
        Me.SuspendLayout()

        ' 1. سحب الألوان من الإعدادات بكفاءة
        Dim systemClr As Color = Color.FromArgb(CInt(My.Settings("SystemColor")))
        Dim textClr As Color = Color.FromArgb(CInt(My.Settings("TextColor")))

        ' 2. تعيين الألوان
        Label8.BackColor = systemClr
        btn_Save.BackColor = systemClr
        btn_TestConnection.BackColor = systemClr

        ' ضبط ألوان النصوص
        Label8.ForeColor = textClr
        btn_Save.ForeColor = textClr
        btn_TestConnection.ForeColor = textClr

        ' استئناف الرسم وتحديث الواجهة مرة واحدة
        Me.ResumeLayout()

    End Sub
    ''' <summary>
    ''' When no config path is saved, it shows a default config file name in the application's base
    ''' directory, so saving without editing stores that full path.
    ''' </summary>
    Private Sub BindSettingsToUI()
        ' تعبئة المفاتيح الرئيسية
        chk_IsVisaEnabled.Checked = _currentSettings.IsVisaEnabled
        txt_MerchantId.Text = _currentSettings.MerchantId
        txt_TerminalId.Text = _currentSettings.TerminalId
        txt_CurrencyCode.Text = _currentSettings.CurrencyCode

        ' استعادة إعدادات المنفذ التسلسلي
        txt_ComPort.Text = _currentSettings.ComPortName
        txt_Protocol.Text = _currentSettings.ProtocolType.ToString()
        chk_EnableMirroring.Checked = _currentSettings.EnableMirroring

        ' استعادة إعدادات خدمة الويب
        txt_SecureKey.Text = _currentSettings.WebSecureKey

        ' تحديد مسار ملف الـ Config تلقائياً إذا لم يكن مخصصاً
        txt_ConfigPath.Text = If(String.IsNullOrEmpty(_currentSettings.WebConfigPath),
                                 IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ApexEcrDLL.dll.config"),
                                 _currentSettings.WebConfigPath)

        ' تعيين وضع الاتصال المحدد بناءً على الإعدادات المحفوظة
        If _currentSettings.ConnectionType = "WEBSERVICE" Then
            ' Any other stored value, including an empty one, falls through to the first item,
            ' which is the serial mode.
            cmb_ConnectionType.SelectedIndex = 1
        Else
            SafeUI.SelectFirst(cmb_ConnectionType)
        End If

        ' تعيين وضع الطباعة
        cmb_ReceiptPrinting.SelectedIndex = _currentSettings.ReceiptPrintingMode

        ' تفعيل وتسكين حقول الإدخال وفقاً لمدى تفعيل الفيزا كلياً
        ToggleControlsByState()
    End Sub

    ''' <summary>
    ''' This is the only place group enabling is decided. When the checkbox is off, everything below
    ''' it is disabled. When it is on, exactly one of the USB and web-service groups is enabled,
    ''' chosen by the list index.
    ''' </summary>
    Private Sub ToggleControlsByState()
        Dim isEnabled As Boolean = chk_IsVisaEnabled.Checked
        cmb_ConnectionType.Enabled = isEnabled
        gb_GeneralConfigs.Enabled = isEnabled
        btn_TestConnection.Enabled = isEnabled

        If isEnabled Then
            If cmb_ConnectionType.SelectedIndex = 1 Then
                gb_USBConfigs.Enabled = False
                gb_WebServiceConfigs.Enabled = True
            Else
                gb_USBConfigs.Enabled = True
                gb_WebServiceConfigs.Enabled = False
            End If
        Else
            gb_USBConfigs.Enabled = False
            gb_WebServiceConfigs.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' It is wired to both the checkbox and the connection list, so changing either one re-runs the
    ''' enable rules.
    ''' </summary>
    Private Sub chk_IsVisaEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chk_IsVisaEnabled.CheckedChanged, cmb_ConnectionType.SelectedIndexChanged
        ToggleControlsByState()
    End Sub

    Private Sub btn_BrowseConfig_Click(sender As Object, e As EventArgs) Handles btn_BrowseConfig.Click
        Using ofd As New OpenFileDialog()
            ofd.Filter = "Config Files (*.config)|*.config"
            If ofd.ShowDialog() = DialogResult.OK Then
                txt_ConfigPath.Text = ofd.FileName
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Values are written into _currentSettings one by one. If a later line throws, the earlier
    ''' ones already hold their new values, the error is shown, and the form stays open.
    ''' </summary>
    Private Sub btn_Save_Click(sender As Object, e As EventArgs) Handles btn_Save.Click
        Try
            ' 1. تحديث كائن الإعدادات من الواجهة
            _currentSettings.IsVisaEnabled = chk_IsVisaEnabled.Checked
            _currentSettings.ConnectionType = If(cmb_ConnectionType.SelectedIndex = 1, "WEBSERVICE", "SERIAL_USB")
            _currentSettings.MerchantId = txt_MerchantId.Text.Trim()
            _currentSettings.TerminalId = txt_TerminalId.Text.Trim()
            _currentSettings.CurrencyCode = txt_CurrencyCode.Text.Trim()
            ' This is -1 when no item is selected.
            _currentSettings.ReceiptPrintingMode = cmb_ReceiptPrinting.SelectedIndex

            ' 2. حفظ إعدادات المنفذ التسلسلي
            _currentSettings.ComPortName = txt_ComPort.Text.Trim()
            ' Text that is not a whole number makes Convert.ToInt32 throw, which lands in the
            ' Catch below.
            _currentSettings.ProtocolType = Convert.ToInt32(txt_Protocol.Text.Trim())
            _currentSettings.EnableMirroring = chk_EnableMirroring.Checked

            ' 3. حفظ إعدادات خدمة الويب
            _currentSettings.WebSecureKey = txt_SecureKey.Text.Trim()
            _currentSettings.WebConfigPath = txt_ConfigPath.Text.Trim()

            ' 4. حفظ الإعدادات
            VisaSettingsManager.Save(_currentSettings)

            MessageBox.Show(UiText.T("تم حفظ إعدادات الماكينة بنجاح وتحديث نظام المبيعات آلياً."), UiText.T("تم الحفظ"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()

        Catch ex As Exception
            MessageBox.Show(UiText.T("حدث خطأ أثناء حفظ ملف الإعدادات: ") & ex.Message, UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The test reads the text boxes directly, so it checks what is typed now, not what was last
    ''' saved.
    ''' </summary>
    Private Sub btn_TestConnection_Click(sender As Object, e As EventArgs) Handles btn_TestConnection.Click
        Dim isWebService As Boolean = (cmb_ConnectionType.SelectedIndex = 1)
        MessageBox.Show(UiText.T("جاري بدء فحص الإشارة ومحاكاة الاتصال مع جهاز الدفع..."), UiText.T("فحص اتصال الماكينة"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        If Not isWebService Then
            ' اختبار منفذ الـ USB / COM Serial
            Using manager As New ApexVisaManager()
                ' The Using block disposes the manager after the test. A False result from
                ' InitializeConnection means the port could not be opened, which is reported
                ' separately from a device that opens but does not answer.
                If manager.InitializeConnection(txt_ComPort.Text.Trim(), txt_TerminalId.Text.Trim(), txt_MerchantId.Text.Trim(), "pos_user", "POS Cashier") Then
                    ' نحاول الاتصال والتأكد من استجابة الجهاز
                    Dim isConnected As Boolean = manager.CheckDeviceSession()
                    If isConnected Then
                        MessageBox.Show(UiText.T("تم رصد استجابة صحيحة من ماكينة الدفع النشطة عبر منفذ الـ USB!"), UiText.T("اتصال ناجح"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(UiText.T("منفذ الاتصال مفتوح، ولكن الماكينة لم تستجب لإشارة التحقق المبدئية."), UiText.T("فشل استجابة الماكينة"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Else
                    MessageBox.Show(UiText.T("تعذر فتح منفذ الـ COM المحدد. يرجى مراجعة إدارة الأجهزة (Device Manager) للتأكد من تعريف برامج الـ A90 Drivers."), UiText.T("خطأ في التعريف"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using
        Else

        End If
    End Sub

    ''' <summary>
    ''' Closes without saving, discarding any edits.
    ''' </summary>
    Private Sub Btn_Exit_Click(sender As Object, e As EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub
End Class
