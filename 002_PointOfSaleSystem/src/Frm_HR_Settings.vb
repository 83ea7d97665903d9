' Edits HR settings that are kept as string key/value pairs through DA_HR.GetSetting and
' SetSetting: days per month, the social-security percentages, the salary cap and the salary base.
' It also links account-map keys to postable accounts. LoadAll reads every setting, clamps it into
' its control's range and rebinds the map grid. The save buttons write numbers with the Inv
' culture, so they parse back the same way. Linking and unlinking both reload everything
' afterwards.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_HR_Settings : Inherits HrScreen

    ''' <summary>
    ''' Days per month range from 1 to 31 and default to 30.
    ''' </summary>
    Private ReadOnly _days As NumericUpDown
    Private ReadOnly _map As DataGridView, _account As LookupBox
    ''' <summary>
    ''' The percentages run from 0 to 100 with two decimals. The cap runs from 0 to 10,000,000 with
    ''' three decimals, where 0 means no cap. The base combo uses index 0 for basic only and index 1
    ''' for basic plus allowances.
    ''' </summary>
    Private ReadOnly _ssEmp, _ssCo, _ssMax As NumericUpDown, _ssBase As ComboBox   ' تأمينات الموظفين

    Public Sub New()
        _days = MakeNumber(1, 31, 30, 0, 70)
        _map = MakeGrid(False) : _account = New LookupBox
        _ssEmp = MakeNumber(0, 100, 0, 2, 70) : _ssCo = MakeNumber(0, 100, 0, 2, 70)
        _ssMax = MakeNumber(0, 10000000, 0, 3, 110) : _ssBase = MakeCombo(150)

        InitScreen(UiText.T("إعدادات الموارد البشرية"), 980, 560)

        _map.Tag = Heads("MapKey", UiText.T("المفتاح"), "Description", UiText.T("الاستعمال"), _
                         "Code", UiText.T("رمز الحساب"), "NameAr", UiText.T("الحساب المربوط"))
        ' The lookup offers only postable accounts.
        _account.Kind = DA_Lookup.Kinds.Account : _account.Options.PostableOnly = True
        _account.Placeholder = UiText.T("رمز الحساب أو اسمه (F4 للبحث المتقدّم)") : _account.Width = 360 : _account.Margin = New Padding(0, 4, 10, 0)

        Controls.Add(_map)
        Controls.Add(Bar(DockStyle.Bottom, Cap(UiText.T("الحساب:")), _account,
            Btn(UiText.T("ربط المفتاح المحدَّد"), AddressOf LinkMap, True),
            Btn(UiText.T("فكّ الربط"), AddressOf UnlinkMap, False)))
        Controls.Add(Bar(DockStyle.Top, Cap(UiText.T("ربط الحسابات"))))
        Controls.Add(Bar(DockStyle.Top, Cap(UiText.T("أيام الشهر:")), _days, Btn(UiText.T("حفظ"), AddressOf SaveDays, True)))
        ' Item order matters, because SaveSocialSecurity and LoadAll both treat index 1 as
        ' BASIC_ALLOW.
        _ssBase.Items.AddRange(New Object() {UiText.T("الأساسي فقط"), UiText.T("الأساسي + البدلات")})
        Controls.Add(Bar(DockStyle.Top, Cap(UiText.T("الضمان: اقتطاع الموظف %")), _ssEmp, Cap(UiText.T("مساهمة الشركة %")), _ssCo, Cap(UiText.T("الحدّ الأعلى للراتب (0 = بلا)")), _ssMax, Cap(UiText.T("الأساس")), _ssBase, Btn(UiText.T("حفظ الضمان"), AddressOf SaveSocialSecurity, True)))

        FinishScreen(AddressOf LoadAll)
    End Sub

    Private Sub LoadAll()
        Dim d As Decimal
        ' A missing setting falls back to its default. An unparsable value leaves the control
        ' unchanged. A parsed value is clamped first, so a stored "45" shows as 31 rather than
        ' exceeding the control's range.
        If Decimal.TryParse(DA_HR.GetSetting("DaysPerMonth", "30"), Globalization.NumberStyles.Any, Inv, d) Then _days.Value = Math.Max(1D, Math.Min(31D, d))
        If Decimal.TryParse(DA_HR.GetSetting("SS_EmployeePct", "0"), Globalization.NumberStyles.Any, Inv, d) Then _ssEmp.Value = Math.Max(0D, Math.Min(100D, d))
        If Decimal.TryParse(DA_HR.GetSetting("SS_CompanyPct", "0"), Globalization.NumberStyles.Any, Inv, d) Then _ssCo.Value = Math.Max(0D, Math.Min(100D, d))
        ' The cap is clamped against the control's own Maximum.
        If Decimal.TryParse(DA_HR.GetSetting("SS_MaxSalary", "0"), Globalization.NumberStyles.Any, Inv, d) Then _ssMax.Value = Math.Max(0D, Math.Min(_ssMax.Maximum, d))
        ' Any stored value other than BASIC_ALLOW, including an unknown one, selects basic only.
        _ssBase.SelectedIndex = If(DA_HR.GetSetting("SS_Base", "BASIC") = "BASIC_ALLOW", 1, 0)
        _map.DataSource = DA_HR.AccountMap()
    End Sub

    Private Sub SaveSocialSecurity()
        If Not Require(CanEdit(), UiText.T("تعديل")) Then Return
        Act(UiText.T("حفظ الإعدادات"), Sub()
                                           ' The Inv culture keeps the decimal separator
                                           ' consistent with the Inv parse in LoadAll.
                                           DA_HR.SetSetting("SS_EmployeePct", _ssEmp.Value.ToString(Inv))
                                           DA_HR.SetSetting("SS_CompanyPct", _ssCo.Value.ToString(Inv))
                                           DA_HR.SetSetting("SS_MaxSalary", _ssMax.Value.ToString(Inv))
                                           DA_HR.SetSetting("SS_Base", If(_ssBase.SelectedIndex = 1, "BASIC_ALLOW", "BASIC"))
                                           Toast.Success(Me, UiText.T("حُفظت الإعدادات."))
                                       End Sub)
    End Sub

    ''' <summary>
    ''' Days per month are saved separately from the social-security values.
    ''' </summary>
    Private Sub SaveDays()
        If Not Require(CanEdit(), UiText.T("تعديل")) Then Return
        Act(UiText.T("حفظ الإعدادات"), Sub()
                                           DA_HR.SetSetting("DaysPerMonth", _days.Value.ToString(Inv))
                                           Toast.Success(Me, UiText.T("حُفظت الإعدادات."))
                                       End Sub)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row is selected, which makes both LinkMap and UnlinkMap stop.
    ''' </summary>
    Private Function SelectedKey() As String
        Dim r = HrScreen.SelectedRow(_map)
        Return If(r Is Nothing, Nothing, Convert.ToString(r("MapKey")))
    End Function

    Private Sub LinkMap()
        Dim key = SelectedKey()
        If key Is Nothing OrElse Not Require(CanEdit(), UiText.T("تعديل")) Then Return
        Dim acct = _account.SelectedId
        If Not acct.HasValue Then
            MessageBox.Show(UiText.T("اختر حساباً طرفياً أوّلاً."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        ' رفض النوع المحاسبي الخاطئ لكل مفتاح قبل الحفظ.
        Dim need As Integer =
            If(key.EndsWith("_EXPENSE"), 5,
            If(key.EndsWith("_PAYABLE"), 2,
            If(key = "HR_ADVANCES" OrElse key = "HR_CASH" OrElse key = "HR_BANK", 1, 0)))
        ' The required type comes from the key. A key ending in _EXPENSE needs 5 (expense), one
        ' ending in _PAYABLE needs 2 (liability), and HR_ADVANCES, HR_CASH or HR_BANK need 1
        ' (asset). Any other key gets 0 and skips the check.
        If need > 0 Then
            ' The account's stored type must equal the required code exactly. The message shown
            ' matches the type that was required.
            Dim have = DA_HR.AccountType(acct.Value)
            If have <> need Then
                Dim msg = If(need = 5, UiText.T("اختر حساب مصاريف."), If(need = 2, UiText.T("اختر حساب خصوم (مستحقات)."), UiText.T("اختر حساب أصول.")))
                MessageBox.Show(Me, UiText.T("نوع الحساب لا يناسب هذا المفتاح:") & " " & key & vbCrLf & msg,
                    Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                Return
            End If
        End If
        Act(UiText.T("ربط الحساب"), Sub()
                                        ' After saving, LoadAll refreshes the grid's code and
                                        ' name. It also reloads the settings controls, which
                                        ' discards any unsaved edits in them.
                                        Call New DA_Accounting().SetMap(key, acct, AppSession.UserID)
                                        LoadAll()
                                    End Sub)
    End Sub

    Private Sub UnlinkMap()
        Dim key = SelectedKey()
        If key Is Nothing OrElse Not Require(CanEdit(), UiText.T("تعديل")) Then Return
        If Not Confirm(UiText.T("فكّ ربط «") & key & UiText.T("»؟")) Then Return
        Act(UiText.T("فكّ الربط"), Sub()
                                       ' Passing Nothing as the account removes the link for the
                                       ' key.
                                       Call New DA_Accounting().SetMap(key, Nothing, AppSession.UserID)
                                       LoadAll()
                                   End Sub)
    End Sub

End Class
