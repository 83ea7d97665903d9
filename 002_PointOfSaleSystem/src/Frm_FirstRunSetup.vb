' Runs a first-run wizard as a series of panel pages shown one at a time in a single form:
' business kind, company details, tax and e-invoicing, point of sale, and an owner-account page
' that exists only when an owner user id is found. The constructor builds the frame and pages,
' pre-fills fields from the first stored company, point, store and owner rows, then shows page 0.
' Next checks the current page by its index before moving on. On the last page, Finish writes the
' company, branch, store and point records, applies the chosen business profile, sets the owner
' login and PIN, and marks setup as completed. Page indices in ValidatePage follow the build order
' in BuildPages, so the two must change together.
Imports System.IO

''' <summary>
''' معالج إعداد أول تشغيل. يظهر مرة واحدة لكل نقطة بيع (Points.SetupCompleted=0) فيجمع بيانات
''' المنشأة، ثم الضريبة (وإن كانت خاضعة تُسأل عن الفوترة الإلكترونية)، ثم بيانات نقطة البيع،
''' ويطبق طبيعة النشاط (BusinessProfile) فيجهّز الشاشة الرئيسية لبقالة أو مطعم أو غيرهما.
''' </summary>
Public Class Frm_FirstRunSetup
    Inherits Form

    ''' <summary>
    ''' Point number given by the caller, forced to at least 1. It is what SaveStation returns when
    ''' no point row exists, and it also receives the profile and completion flag when it differs
    ''' from the saved point id.
    ''' </summary>
    Private ReadOnly _pointNumber As Integer
    Private ReadOnly _header As New Panel()
    Private ReadOnly _lblTitle As New Label()
    Private ReadOnly _lblStep As New Label()
    Private ReadOnly _body As New Panel()
    Private ReadOnly _footer As New Panel()
    Private ReadOnly _btnBack As New Button()
    Private ReadOnly _btnNext As New Button()
    Private ReadOnly _lblError As New Label()
    ''' <summary>
    ''' Index of the visible page. ShowPage keeps it between 0 and _pages.Count - 1.
    ''' </summary>
    Private _index As Integer = 0
    ''' <summary>
    ''' Pages in the order they were built. A page's position here is the index that ValidatePage
    ''' switches on.
    ''' </summary>
    Private ReadOnly _pages As New List(Of Panel)

    ''' <summary>
    ''' Stays NotSet until a kind button is clicked, and page 0 refuses to advance while it is
    ''' NotSet.
    ''' </summary>
    Private _kind As BusinessKind = BusinessKind.NotSet
    ''' <summary>
    ''' Each button holds its BusinessKind in Tag, so SelectKind can tell which button to highlight.
    ''' </summary>
    Private ReadOnly _kindButtons As New List(Of Button)

    Private ReadOnly _txtCompanyAr As New TextBox()
    Private ReadOnly _txtCompanyEn As New TextBox()
    Private ReadOnly _txtAddress As New TextBox()
    Private ReadOnly _txtPhone As New TextBox()
    Private ReadOnly _txtEmail As New TextBox()
    Private ReadOnly _rdoTaxNo As New RadioButton()
    Private ReadOnly _rdoTaxYes As New RadioButton()
    Private ReadOnly _pnlTax As New Panel()
    Private ReadOnly _txtTaxNumber As New TextBox()
    Private ReadOnly _txtIncomeSeq As New TextBox()
    Private ReadOnly _chkInclusive As New CheckBox()
    Private ReadOnly _chkEInvoice As New CheckBox()
    Private ReadOnly _pnlEInvoice As New Panel()
    Private ReadOnly _txtClientId As New TextBox()
    Private ReadOnly _txtClientSecret As New TextBox()
    Private ReadOnly _txtTaxRegNo As New TextBox()

    Private ReadOnly _txtPointName As New TextBox()
    Private ReadOnly _txtBranchName As New TextBox()
    Private ReadOnly _txtStoreName As New TextBox()
    Private ReadOnly _lblMachine As New Label()
    ''' <summary>
    ''' Instance field initialisers run before the constructor body, so the owner id is known before
    ''' BuildPages decides whether to add the owner page. A value of 0 turns off the owner page, its
    ''' checks, SaveOwner and the credentials message.
    ''' </summary>
    Private ReadOnly _ownerId As Integer = OwnerOrZero()
    Private ReadOnly _txtOwnerName As New TextBox()
    Private ReadOnly _txtOwnerPass As New TextBox()
    Private ReadOnly _txtOwnerPass2 As New TextBox()
    Private ReadOnly _txtOwnerPin As New TextBox()
    Private ReadOnly _lblPinShow As New Label()
    Private ReadOnly _chkShowPass As New CheckBox()

    ' رابط بوابة الفوترة الإلكترونية.
    Private Const TaxGatewayUrl As String = "https://backend.jofotara.gov.jo/core/invoices/"

    ' =====================================================================
    '  الإنشاء وبناء الواجهة
    ' =====================================================================

    Public Sub New(pointNumber As Integer)
        ' Zero or negative input becomes 1; for example, 0 and -3 both give point 1.
        _pointNumber = If(pointNumber <= 0, 1, pointNumber)
        ' المعالج يُفتح قبل أن تُضبط اللغة، فتُعتمد العربية لغةً افتراضية.
        PublicVariables.LanguageID = Languages.Arabic
        ' Order matters: the shell creates _body, which NewPage adds pages to; LoadExisting fills
        ' the text boxes; ShowPage(0) needs the complete page list.
        BuildShell()
        BuildPages()
        LoadExisting()
        ShowPage(0)
    End Sub

    ''' <summary>يرسم شريط العنوان وشريط التنقّل السفلي.</summary>
    Private Sub BuildShell()
        Text = UiText.T("تهيئة النظام")
        FormBorderStyle = FormBorderStyle.Sizable
        MaximizeBox = True
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(860, 700)
        MinimumSize = New Size(760, 620)
        BackColor = ModernTheme.Canvas
        RightToLeft = RightToLeft.Yes
        ' Without a control box the title bar has no close button. Finish is the path that sets
        ' DialogResult.OK and closes the form.
        ControlBox = False

        _header.Dock = DockStyle.Top
        _header.Height = 88
        _header.BackColor = ModernTheme.SidebarTop
        Controls.Add(_header)

        _lblTitle.Text = UiText.T("تهيئة النظام")
        _lblTitle.Font = ModernTheme.GetFont(19.0F, FontStyle.Bold)
        _lblTitle.ForeColor = ModernTheme.TextOnDark
        _lblTitle.AutoSize = False
        _lblTitle.Size = New Size(500, 34)
        _lblTitle.TextAlign = ContentAlignment.MiddleRight
        _header.Controls.Add(_lblTitle)
        RtlLayout.PlaceRight(_lblTitle, _header, 28, 16)

        _lblStep.Font = ModernTheme.GetFont(10.5F, FontStyle.Regular)
        _lblStep.ForeColor = ModernTheme.TextOnDarkMuted
        _lblStep.AutoSize = False
        _lblStep.Size = New Size(300, 22)
        _lblStep.TextAlign = ContentAlignment.MiddleRight
        _header.Controls.Add(_lblStep)
        RtlLayout.PlaceRight(_lblStep, _header, 28, 52)

        _footer.Dock = DockStyle.Bottom
        _footer.Height = 76
        _footer.BackColor = ModernTheme.Surface
        Controls.Add(_footer)

        StyleButton(_btnNext, ModernTheme.Accent, Color.White)
        _btnNext.Text = UiText.T("التالي")
        _btnNext.Size = New Size(170, 46)
        AddHandler _btnNext.Click, AddressOf OnNext
        _footer.Controls.Add(_btnNext)
        RtlLayout.PlaceRight(_btnNext, _footer, 28, 15)

        StyleButton(_btnBack, ModernTheme.SurfaceAlt, ModernTheme.TextPrimary)
        _btnBack.Text = UiText.T("رجوع")
        _btnBack.Size = New Size(120, 46)
        AddHandler _btnBack.Click, AddressOf OnBack
        _footer.Controls.Add(_btnBack)
        RtlLayout.PlaceRight(_btnBack, _footer, 210, 15)

        _lblError.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        _lblError.ForeColor = ModernTheme.Danger
        _lblError.AutoSize = False
        _lblError.TextAlign = ContentAlignment.MiddleRight
        _footer.Controls.Add(_lblError)
        RtlLayout.StretchBetween(_lblError, _footer, 15, 46, 360, 20)

        ' Adding the fill panel last and bringing it to the front makes WinForms dock it after the
        ' header and footer, so it fills only the space between them. AutoScroll lets a tall page
        ' scroll.
        _body.Dock = DockStyle.Fill
        _body.Padding = New Padding(28, 22, 28, 12)
        _body.AutoScroll = True
        Controls.Add(_body)
        _body.BringToFront()
    End Sub

    Private Shared Sub StyleButton(button As Button, back As Color, fore As Color)
        button.FlatStyle = FlatStyle.Flat
        button.FlatAppearance.BorderSize = 0
        button.BackColor = back
        button.ForeColor = fore
        button.Font = ModernTheme.GetFont(11.0F, FontStyle.Bold)
        button.Cursor = Cursors.Hand
    End Sub

    ''' <summary>يضيف صفحة جديدة إلى المعالج.</summary>
    Private Function NewPage() As Panel
        ' Pages dock to the top, size to their content and start hidden; ShowPage makes exactly
        ' one of them visible.
        Dim page As New Panel With {
            .Dock = DockStyle.Top,
            .AutoSize = True,
            .Visible = False,
            .RightToLeft = RightToLeft.Yes
        }
        _body.Controls.Add(page)
        _pages.Add(page)
        Return page
    End Function

    ''' <summary>يبني رأس صفحة: عنوان وسطر إرشاد اختياري، ويُقدّم موضع y.</summary>
    Private Function AddHeading(parent As Control, ByRef y As Integer, title As String, hint As String) As Label
        Dim heading As New Label With {
            .Text = title,
            .Font = ModernTheme.GetFont(14.0F, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary,
            .AutoSize = False,
            .TextAlign = ContentAlignment.MiddleRight
        }
        parent.Controls.Add(heading)
        ' The heading is 32 high and y advances by 36, leaving a 4-pixel gap. Starting at y = 4, a
        ' heading with a hint puts the hint at 40 and the next control at 88.
        RtlLayout.Stretch(heading, parent, y, 32, 4)
        y += 36
        If hint <> "" Then
            Dim help As New Label With {
                .Text = hint,
                .Font = ModernTheme.GetFont(10.0F, FontStyle.Regular),
                .ForeColor = ModernTheme.TextSecondary,
                .AutoSize = False,
                .TextAlign = ContentAlignment.TopRight
            }
            parent.Controls.Add(help)
            RtlLayout.Stretch(help, parent, y, 42, 4)
            y += 48
        End If
        Return heading
    End Function

    ''' <summary>يضيف تسمية وصندوق إدخال وتلميحاً اختيارياً. ويعيد الصندوق.</summary>
    Private Function AddInput(parent As Control, ByRef y As Integer, caption As String,
                              box As TextBox, Optional width As Integer = 420,
                              Optional hint As String = "") As TextBox
        Dim label As New Label With {
            .Text = caption,
            .Font = ModernTheme.GetFont(10.5F, FontStyle.Regular),
            .ForeColor = ModernTheme.TextPrimary,
            .AutoSize = False,
            .TextAlign = ContentAlignment.MiddleRight
        }
        parent.Controls.Add(label)
        RtlLayout.Stretch(label, parent, y, 22, 4)
        ' One input without a hint advances y by 64 (label row 26, box row 38), and a hint adds
        ' 36, for 100 in all.
        y += 26
        box.Font = ModernTheme.GetFont(11.0F, FontStyle.Regular)
        box.BorderStyle = BorderStyle.FixedSingle
        box.TextAlign = HorizontalAlignment.Right
        parent.Controls.Add(box)
        RtlLayout.PlaceRight(box, parent, 4, y)
        box.Height = 30
        box.Width = width
        ' Sets the box's right edge 4 pixels inside the parent, using the parent's client width at
        ' build time. For example, a width of 800 and a box of 420 give Left = 376.
        box.Left = parent.ClientSize.Width - width - 4
        y += 38
        If hint <> "" Then
            Dim help As New Label With {
                .Text = hint,
                .Font = ModernTheme.GetFont(9.0F, FontStyle.Regular),
                .ForeColor = ModernTheme.TextSecondary,
                .AutoSize = False,
                .TextAlign = ContentAlignment.TopRight
            }
            parent.Controls.Add(help)
            RtlLayout.Stretch(help, parent, y, 32, 4)
            y += 36
        End If
        Return box
    End Function

    Private Sub BuildPages()
        BuildKindPage()
        BuildCompanyPage()
        BuildTaxPage()
        BuildStationPage()
        ' The wizard has four or five pages, so Case 4 in ValidatePage only applies when the owner
        ' page was built.
        If _ownerId > 0 Then BuildOwnerPage()
    End Sub

    Private Shared Function OwnerOrZero() As Integer
        ' Any error while looking up the owner is logged and treated as 0, so the wizard still
        ' runs, just without the owner page.
        Try
            Return DA_POS.DA_Users.OwnerUserId()
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_FirstRunSetup", "OwnerUserId", ex)
            Return 0
        End Try
    End Function

    Private Sub BuildOwnerPage()
        Dim page = NewPage()
        Dim y = 4
        AddHeading(page, y, UiText.T("حساب المالك"),
                   UiText.T("اختر اسم دخولك وكلمة مرورك ورمز الدخول السريع. الرمز هو ما تدخل به يومياً من لوحة الأرقام؛ ") &
                   UiText.T("كلمة المرور للدخول بالاسم ولتأكيد الأعمال الحسّاسة."))
        AddInput(page, y, UiText.T("اسم المستخدم *"), _txtOwnerName, 300)
        AddInput(page, y, UiText.T("كلمة المرور * (4 أحرف على الأقل)"), _txtOwnerPass, 300)
        AddInput(page, y, UiText.T("تأكيد كلمة المرور *"), _txtOwnerPass2, 300)
        ' Both password boxes start masked, and the show-password checkbox below unmasks or masks
        ' them together.
        _txtOwnerPass.UseSystemPasswordChar = True
        _txtOwnerPass2.UseSystemPasswordChar = True
        _chkShowPass.Text = UiText.T("إظهار كلمة المرور")
        _chkShowPass.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        _chkShowPass.CheckAlign = ContentAlignment.MiddleRight
        _chkShowPass.TextAlign = ContentAlignment.MiddleRight
        AddHandler _chkShowPass.CheckedChanged,
            Sub()
                _txtOwnerPass.UseSystemPasswordChar = Not _chkShowPass.Checked
                _txtOwnerPass2.UseSystemPasswordChar = Not _chkShowPass.Checked
            End Sub
        page.Controls.Add(_chkShowPass)
        RtlLayout.Stretch(_chkShowPass, page, y, 24, 4)
        y += 32
        AddInput(page, y, UiText.T("رمز الدخول السريع * (4 إلى 6 أرقام)"), _txtOwnerPin, 160)
        ' MaxLength limits typed input to six characters. The KeyPress filter drops everything
        ' except digits and control keys, so Backspace still works. Pasted text does not go
        ' through this filter, which is why ValidatePage checks the digits again.
        _txtOwnerPin.MaxLength = 6
        _txtOwnerPin.Font = ModernTheme.GetFont(16.0F, FontStyle.Bold)
        _txtOwnerPin.Height = 36
        _txtOwnerPin.TextAlign = HorizontalAlignment.Center
        AddHandler _txtOwnerPin.KeyPress,
            Sub(s, e)
                If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then e.Handled = True
            End Sub
        AddHandler _txtOwnerPin.TextChanged, Sub() ShowPinPreview()
        y += 6
        _lblPinShow.Font = ModernTheme.GetFont(13.0F, FontStyle.Bold)
        _lblPinShow.ForeColor = ModernTheme.Accent
        _lblPinShow.BackColor = ModernTheme.AccentSoft
        _lblPinShow.AutoSize = False
        _lblPinShow.TextAlign = ContentAlignment.MiddleCenter
        page.Controls.Add(_lblPinShow)
        RtlLayout.Stretch(_lblPinShow, page, y, 44, 4)
        ' Called once directly because TextChanged has not fired yet, so the label shows its
        ' placeholder prompt right away.
        ShowPinPreview()
    End Sub

    Private Sub ShowPinPreview()
        ' Spaces out the trimmed PIN so it is easy to read and remember; for example, "1234"
        ' appears as "1 2 3 4".
        Dim p = _txtOwnerPin.Text.Trim()
        _lblPinShow.Text = If(p.Length = 0, UiText.T("اكتب رمزك فيظهر هنا لتحفظه"),
            UiText.T("رمزك للدخول السريع:  ") & String.Join(" ", p.Select(Function(ch) ch.ToString()).ToArray()) & UiText.T("   (احفظه)"))
    End Sub

    Private Sub BuildKindPage()
        Dim page = NewPage()
        Dim y = 4
        AddHeading(page, y, UiText.T("ما طبيعة نشاطك؟"),
                   UiText.T("يضبط البرنامج شاشة البيع والإعدادات على ما يناسب نشاطك. تستطيع تغيير أيّ إعداد لاحقاً من «الإعدادات»."))
        ' Only these five kinds get a button, so NotSet can never be picked.
        For Each kindValue As BusinessKind In {
                BusinessKind.Restaurant, BusinessKind.Cafe, BusinessKind.Supermarket,
                BusinessKind.RetailShop, BusinessKind.Salon}
            Dim button As New Button With {
                .Tag = kindValue,
                .TextAlign = ContentAlignment.MiddleRight,
                .FlatStyle = FlatStyle.Flat,
                .BackColor = ModernTheme.Surface,
                .ForeColor = ModernTheme.TextPrimary,
                .Font = ModernTheme.GetFont(11.5F, FontStyle.Bold),
                .Cursor = Cursors.Hand,
                .Padding = New Padding(16, 0, 16, 0),
                .Text = BusinessProfile.DisplayName(kindValue) & "  —  " & BusinessProfile.Description(kindValue)
            }
            button.FlatAppearance.BorderColor = ModernTheme.Border
            button.FlatAppearance.BorderSize = 1
            AddHandler button.Click,
                Sub(s, e)
                    ' Tag holds a boxed BusinessKind; it is converted to Integer and then back to
                    ' the enum.
                    SelectKind(CType(CInt(DirectCast(s, Button).Tag), BusinessKind))
                End Sub
            page.Controls.Add(button)
            RtlLayout.Stretch(button, page, y, 58, 4)
            _kindButtons.Add(button)
            y += 66
        Next
    End Sub

    ''' <summary>
    ''' Clears any "choose a kind" error left by a blocked Next. The chosen button gets the soft
    ''' accent background and a 2-pixel accent border, and all others return to the default look.
    ''' </summary>
    Private Sub SelectKind(kind As BusinessKind)
        _kind = kind
        _lblError.Text = ""
        For Each button In _kindButtons
            Dim chosen = CInt(button.Tag) = CInt(kind)
            button.BackColor = If(chosen, ModernTheme.AccentSoft, ModernTheme.Surface)
            button.FlatAppearance.BorderColor = If(chosen, ModernTheme.Accent, ModernTheme.Border)
            button.FlatAppearance.BorderSize = If(chosen, 2, 1)
        Next
    End Sub

    Private Sub BuildCompanyPage()
        Dim page = NewPage()
        Dim y = 4
        AddHeading(page, y, UiText.T("بيانات المنشأة"),
                   UiText.T("تظهر هذه البيانات على كل فاتورة تطبعها، وفي التقارير."))
        ' The fields marked * here are the ones page 1 checks: the Arabic name and the phone.
        AddInput(page, y, UiText.T("اسم المنشأة (عربي) *"), _txtCompanyAr, 420)
        AddInput(page, y, UiText.T("اسم المنشأة (إنجليزي)"), _txtCompanyEn, 420)
        AddInput(page, y, UiText.T("العنوان"), _txtAddress, 620)
        AddInput(page, y, UiText.T("الهاتف *"), _txtPhone, 260)
        AddInput(page, y, UiText.T("البريد الإلكتروني"), _txtEmail, 420)
    End Sub

    Private Sub BuildTaxPage()
        Dim page = NewPage()
        Dim y = 4
        AddHeading(page, y, UiText.T("الضريبة"),
                   UiText.T("هل المنشأة مسجّلة لدى دائرة ضريبة الدخل والمبيعات؟"))

        _rdoTaxNo.Text = UiText.T("غير خاضعة للضريبة")
        _rdoTaxNo.Font = ModernTheme.GetFont(11.0F, FontStyle.Regular)
        _rdoTaxNo.CheckAlign = ContentAlignment.MiddleRight
        _rdoTaxNo.TextAlign = ContentAlignment.MiddleRight
        ' Defaults to not taxed, so the tax panel stays hidden until Yes is chosen.
        _rdoTaxNo.Checked = True
        page.Controls.Add(_rdoTaxNo)
        RtlLayout.Stretch(_rdoTaxNo, page, y, 28, 4)
        y += 34

        _rdoTaxYes.Text = UiText.T("خاضعة للضريبة")
        _rdoTaxYes.Font = ModernTheme.GetFont(11.0F, FontStyle.Regular)
        _rdoTaxYes.CheckAlign = ContentAlignment.MiddleRight
        _rdoTaxYes.TextAlign = ContentAlignment.MiddleRight
        page.Controls.Add(_rdoTaxYes)
        RtlLayout.Stretch(_rdoTaxYes, page, y, 28, 4)
        ' Only Yes needs a handler: choosing No unchecks Yes in the same parent, which also raises
        ' this event and hides the panel.
        AddHandler _rdoTaxYes.CheckedChanged, Sub() _pnlTax.Visible = _rdoTaxYes.Checked
        y += 40

        _pnlTax.Visible = False
        _pnlTax.RightToLeft = RightToLeft.Yes
        page.Controls.Add(_pnlTax)
        ' The tax panel and the nested e-invoice panel use their own y counters (ty, ey) starting
        ' at 0, because their children are placed relative to the panel.
        RtlLayout.Stretch(_pnlTax, page, y, 420, 4)
        Dim ty = 0
        AddInput(_pnlTax, ty, UiText.T("الرقم الضريبي *"), _txtTaxNumber, 300)
        AddInput(_pnlTax, ty, UiText.T("تسلسل مصدر الدخل"), _txtIncomeSeq, 300,
                 UiText.T("رقم يصدر عن الدائرة مع تسجيل النشاط. يظهر على الفاتورة الضريبية."))

        _chkInclusive.Text = UiText.T("الأسعار المدخلة شاملة الضريبة")
        _chkInclusive.Font = ModernTheme.GetFont(10.5F, FontStyle.Regular)
        _chkInclusive.CheckAlign = ContentAlignment.MiddleRight
        _chkInclusive.TextAlign = ContentAlignment.MiddleRight
        ' Prices are treated as tax-inclusive by default. Finish combines this box with Yes to get
        ' the registered flag passed to BusinessProfile.Apply.
        _chkInclusive.Checked = True
        _pnlTax.Controls.Add(_chkInclusive)
        RtlLayout.Stretch(_chkInclusive, _pnlTax, ty, 26, 4)
        ty += 34

        _chkEInvoice.Text = UiText.T("مربوطة بالفوترة الإلكترونية (فوترة)")
        _chkEInvoice.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
        _chkEInvoice.CheckAlign = ContentAlignment.MiddleRight
        _chkEInvoice.TextAlign = ContentAlignment.MiddleRight
        _pnlTax.Controls.Add(_chkEInvoice)
        RtlLayout.Stretch(_chkEInvoice, _pnlTax, ty, 26, 4)
        ' The credential fields appear only while e-invoicing is checked. Page 2 requires them
        ' only in that state.
        AddHandler _chkEInvoice.CheckedChanged, Sub() _pnlEInvoice.Visible = _chkEInvoice.Checked
        ty += 34

        _pnlEInvoice.Visible = False
        _pnlEInvoice.RightToLeft = RightToLeft.Yes
        _pnlTax.Controls.Add(_pnlEInvoice)
        RtlLayout.Stretch(_pnlEInvoice, _pnlTax, ty, 250, 4)
        Dim ey = 0
        AddInput(_pnlEInvoice, ey, UiText.T("الرقم الضريبي المسجّل للنقطة"), _txtTaxRegNo, 300)
        AddInput(_pnlEInvoice, ey, "Client ID", _txtClientId, 420)
        AddInput(_pnlEInvoice, ey, "Client Secret", _txtClientSecret, 420,
                 UiText.T("تُحفظ هذه المفاتيح على نقطة البيع، لأن كل نقطة تُسجَّل لدى الدائرة بمفاتيحها."))
        _txtClientSecret.UseSystemPasswordChar = True
    End Sub

    Private Sub BuildStationPage()
        Dim page = NewPage()
        Dim y = 4
        AddHeading(page, y, UiText.T("نقطة البيع"),
                   UiText.T("نقطة البيع هي الكاشير. تُربط باسم هذا الجهاز حتى يعرف البرنامج أي نقطة يفتح على كل جهاز."))
        AddInput(page, y, UiText.T("اسم نقطة البيع *"), _txtPointName, 300)
        AddInput(page, y, UiText.T("اسم الفرع *"), _txtBranchName, 300)
        AddInput(page, y, UiText.T("اسم المستودع *"), _txtStoreName, 300)

        _lblMachine.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        _lblMachine.ForeColor = ModernTheme.TextSecondary
        _lblMachine.AutoSize = False
        _lblMachine.TextAlign = ContentAlignment.TopRight
        ' Shows the machine name, or a dash if it cannot be read, so the user sees which device
        ' will be linked to this point.
        _lblMachine.Text = UiText.T("سيُربط هذا الجهاز (") & SafeMachineName() & UiText.T(") بنقطة البيع أعلاه.") & vbCrLf &
                          UiText.T("لإضافة كاشير ثانٍ لاحقاً: الإعدادات ← نقاط البيع.")
        page.Controls.Add(_lblMachine)
        RtlLayout.Stretch(_lblMachine, page, y, 48, 4)
    End Sub

    ' =====================================================================
    '  تعبئة من قاعدة البيانات
    ' =====================================================================

    ''' <summary>يعبّئ الحقول بما هو محفوظ فعلاً.</summary>
    Private Sub LoadExisting()
        Try
            ' Each table is read separately, and a field is filled only if its table returned a
            ' row. The income-source sequence is kept in the company's Fax column, and SaveCompany
            ' writes it back there.
            Dim companyTable = (New DA_POS.DA_CompanyInformations).SelectFirstCompany()
            If companyTable IsNot Nothing AndAlso companyTable.Rows.Count > 0 Then
                Dim row = companyTable.Rows(0)
                _txtCompanyAr.Text = Text_(row, "ArName")
                _txtCompanyEn.Text = Text_(row, "EnName")
                _txtAddress.Text = Text_(row, "CompAddress")
                _txtPhone.Text = Text_(row, "Phone")
                _txtEmail.Text = Text_(row, "Email")
                _txtTaxNumber.Text = Text_(row, "TaxNumber")
                _txtIncomeSeq.Text = Text_(row, "Fax")
                ' الاسم الافتراضي «منشأتي» لا يُعرض، حتى يُدخل المستخدم اسم منشأته.
                If _txtCompanyAr.Text.Trim() = "منشأتي" Then _txtCompanyAr.Text = ""
            End If

            ' Point and branch names come from the first row SelectAll returns, not a row matched
            ' to _pointNumber. SaveStation updates that same first row.
            Dim pointsTable = (New DA_POS.DA_Points).SelectAll()
            If pointsTable IsNot Nothing AndAlso pointsTable.Rows.Count > 0 Then
                _txtPointName.Text = Text_(pointsTable.Rows(0), "ArName")
                _txtBranchName.Text = Text_(pointsTable.Rows(0), "BranchName")
            End If

            If _ownerId > 0 Then
                ' Pre-fills only the owner's user name; password and PIN always start empty.
                Dim t = New DA_POS.DA_Users().SelectByID(New SELNOLOR.BR_Users() With {.ID = _ownerId})
                If t IsNot Nothing AndAlso t.Rows.Count > 0 Then _txtOwnerName.Text = Text_(t.Rows(0), "UserName")
            End If

            Dim storeTable = (New DA_POS.DA_Store).SelectAll()
            If storeTable IsNot Nothing AndAlso storeTable.Rows.Count > 0 Then
                _txtStoreName.Text = Text_(storeTable.Rows(0), "ArName")
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "LoadExisting", ex)
        End Try
    End Sub

    Private Shared Function Text_(row As DataRow, column As String) As String
        ' Returns "" when the row is Nothing, the column does not exist, or the value is DBNull;
        ' otherwise it returns the value as trimmed text.
        If row Is Nothing OrElse Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return ""
        Return Convert.ToString(row(column)).Trim()
    End Function

    Private Shared Function SafeMachineName() As String
        Try
            Return Environment.MachineName
        Catch ex As Exception
            Return "—"
        End Try
    End Function

    ' =====================================================================
    '  التنقّل
    ' =====================================================================

    Private Sub ShowPage(index As Integer)
        ' Clamps the request. With four pages, ShowPage(-1) shows page 0 and ShowPage(9) shows
        ' page 3.
        _index = Math.Max(0, Math.Min(index, _pages.Count - 1))
        For position = 0 To _pages.Count - 1
            _pages(position).Visible = (position = _index)
        Next
        ' Shows progress such as step 2 of 5; the total changes with whether the owner page
        ' exists.
        _lblStep.Text = UiText.T("الخطوة ") & CStr(_index + 1) & UiText.T(" من ") & CStr(_pages.Count)
        _btnBack.Visible = (_index > 0)
        ' On the last page the Next button becomes the finish button, and OnNext calls Finish
        ' instead of moving forward.
        _btnNext.Text = If(_index = _pages.Count - 1, UiText.T("إنهاء وبدء العمل"), UiText.T("التالي"))
        _lblError.Text = ""
    End Sub

    Private Sub OnBack(sender As Object, e As EventArgs)
        ' Going back never checks anything, so partly filled pages can be revisited freely.
        ShowPage(_index - 1)
    End Sub

    Private Sub OnNext(sender As Object, e As EventArgs)
        ' Only the current page is checked. Earlier pages were checked when the user left them
        ' with Next.
        If Not ValidatePage(_index) Then Return
        If _index < _pages.Count - 1 Then
            ShowPage(_index + 1)
        Else
            Finish()
        End If
    End Sub

    ''' <summary>
    ''' Page 1 checks length only: a name of at least 2 characters and a phone of at least 7
    ''' characters after trimming, with no digit check. Page 2 requires a tax number of 4 or more
    ''' characters only when Yes is chosen.
    ''' </summary>
    Private Function ValidatePage(index As Integer) As Boolean
        _lblError.Text = ""
        Select Case index
            Case 0
                If _kind = BusinessKind.NotSet Then Return Fail(UiText.T("اختر طبيعة نشاطك للمتابعة."))
            Case 1
                If _txtCompanyAr.Text.Trim().Length < 2 Then Return Fail(UiText.T("أدخل اسم المنشأة."))
                If _txtPhone.Text.Trim().Length < 7 Then Return Fail(UiText.T("أدخل رقم هاتف صحيح."))
            Case 2
                If _rdoTaxYes.Checked Then
                    If _txtTaxNumber.Text.Trim().Length < 4 Then Return Fail(UiText.T("أدخل الرقم الضريبي."))
                    If _chkEInvoice.Checked AndAlso
                       (_txtClientId.Text.Trim() = "" OrElse _txtClientSecret.Text.Trim() = "") Then
                        Return Fail(UiText.T("أدخل Client ID و Client Secret، أو ألغِ ربط الفوترة الإلكترونية."))
                    End If
                End If
            Case 3
                If _txtPointName.Text.Trim() = "" Then Return Fail(UiText.T("أدخل اسم نقطة البيع."))
                If _txtBranchName.Text.Trim() = "" Then Return Fail(UiText.T("أدخل اسم الفرع."))
                If _txtStoreName.Text.Trim() = "" Then Return Fail(UiText.T("أدخل اسم المستودع."))
            Case 4
                If _txtOwnerName.Text.Trim().Length < 2 Then Return Fail(UiText.T("أدخل اسم المستخدم."))
                ' Password length is measured without trimming, so spaces count, and both boxes
                ' must match exactly.
                If _txtOwnerPass.Text.Length < 4 Then Return Fail(UiText.T("كلمة المرور 4 أحرف على الأقل."))
                If _txtOwnerPass.Text <> _txtOwnerPass2.Text Then Return Fail(UiText.T("كلمتا المرور غير متطابقتين."))
                Dim pin = _txtOwnerPin.Text.Trim()
                ' PIN must be 4 to 6 digits after trimming: "12345" passes, while "123" and "12a4"
                ' fail.
                If pin.Length < 4 OrElse pin.Length > 6 OrElse Not pin.All(AddressOf Char.IsDigit) Then
                    Return Fail(UiText.T("الرمز من 4 إلى 6 أرقام."))
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Sets the footer message and returns False, so a check can simply Return Fail(...).
    ''' </summary>
    Private Function Fail(message As String) As Boolean
        _lblError.Text = message
        Return False
    End Function

    ' =====================================================================
    '  الحفظ
    ' =====================================================================

    ''' <summary>
    ''' يجمع كلّ شيء من خطوات المعالج ويكتبه في الجداول المشتركة: معلومات المنشأة والفرع
    ''' والمستودع والكاشير، ثم يثبّت العلم SetupCompleted لهذه النقطة لكي لا يعود المعالج.
    ''' </summary>
    Private Sub Finish()
        ' Buttons are disabled and DoEvents lets the saving message repaint before the database
        ' work, which runs on the UI thread and keeps it busy.
        _btnNext.Enabled = False
        _btnBack.Enabled = False
        _lblError.ForeColor = ModernTheme.TextSecondary
        _lblError.Text = UiText.T("جارٍ الحفظ…")
        Application.DoEvents()
        Try
            ' Company first, then station, which gives the point id that the profile and
            ' completion flag are written to. Marking completion comes last, so an exception in an
            ' earlier step leaves the flag unset and the wizard appears again.
            SaveCompany()
            Dim savedPointId = SaveStation()

            ' True only when taxed and prices include tax. A taxed business entering prices
            ' without tax passes False.
            Dim registered = _rdoTaxYes.Checked AndAlso _chkInclusive.Checked
            BusinessProfile.Apply(savedPointId, _kind, registered)
            SaveOwner()
            Dim completed = BusinessProfile.MarkSetupCompleted(savedPointId)

            ' إن اختلف رقم النقطة المحفوظة عن رقم هذه النقطة تُطبّق الإعدادات عليها أيضاً.
            If savedPointId <> _pointNumber Then
                BusinessProfile.Apply(_pointNumber, _kind, registered)
                ' Or keeps completed True if either point was marked successfully.
                completed = BusinessProfile.MarkSetupCompleted(_pointNumber) Or completed
            End If

            If Not completed Then
                ' المعالج سيظهر عند التشغيل القادم والبيانات محفوظة، فلا يخسر المستخدم إدخاله.
                MessageBox.Show(
                    UiText.T("حُفظت بياناتك، لكن تعذّر تثبيت حالة «اكتملت التهيئة».") & vbCrLf & vbCrLf &
                    UiText.T("سيظهر هذا المعالج عند التشغيل القادم. تواصل مع الدعم وأبلغهم") & vbCrLf &
                    UiText.T("أن قاعدة البيانات تحتاج ترحيل 030."),
                    UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' The summary repeats the PIN and user name but never the password.
            If _ownerId > 0 Then
                MessageBox.Show(
                    UiText.T("احفظ بيانات دخولك:") & vbCrLf & vbCrLf &
                    UiText.T("رمز الدخول السريع:   ") & _txtOwnerPin.Text.Trim() & vbCrLf &
                    UiText.T("اسم المستخدم:   ") & _txtOwnerName.Text.Trim() & vbCrLf &
                    UiText.T("كلمة المرور:   كما أدخلتها") & vbCrLf & vbCrLf &
                    UiText.T("تدخل بالرمز من لوحة الأرقام في شاشة الدخول، وتعيّن رموز موظفيك من «المستخدمين»."),
                    UiText.T("حساب المالك"), MessageBoxButtons.OK, MessageBoxIcon.Information,
                    MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            End If

            ' OK tells the caller that setup finished.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "Finish", ex)
            _lblError.ForeColor = ModernTheme.Danger
            _lblError.Text = UiText.T("تعذّر الحفظ: ") & ex.Message
            _btnNext.Enabled = True
            _btnBack.Enabled = True
        End Try
    End Sub

    Private Sub SaveOwner()
        ' Password is passed through EncryptXl before storage, and the PIN goes to SetPin as
        ' trimmed text.
        If _ownerId <= 0 Then Return
        DA_POS.DA_Users.SetOwnerLogin(_ownerId,
            _txtOwnerName.Text.Trim(), PublicFunctions.EncryptXl(_txtOwnerPass.Text))
        DA_POS.DA_Users.SetPin(_ownerId, _txtOwnerPin.Text.Trim(), 0)
        CrashLog.Trace("FirstRun: owner login set for user " & _ownerId.ToString())
    End Sub

    Private Sub SaveCompany()
        Dim companyDA As New DA_POS.DA_CompanyInformations
        Dim companyTable = companyDA.SelectFirstCompany()
        ' Only an existing first company row is updated. If there is none, the company page's
        ' values are not written.
        If companyTable Is Nothing OrElse companyTable.Rows.Count = 0 Then Return
        ' The first row provides the ID and the fields this wizard does not edit (website, logo,
        ' dates), so the update keeps them as they were.
        Dim row = companyTable.Rows(0)

        ' الصورة والتواريخ تبقى كما هي على القاعدة.
        Dim br As New SELNOLOR.BR_CompanyInformations With {
            .ID = Convert.ToInt32(row("ID")),
            .ArName = _txtCompanyAr.Text.Trim(),
            .EnName = If(_txtCompanyEn.Text.Trim() = "", _txtCompanyAr.Text.Trim(), _txtCompanyEn.Text.Trim()),
            .CompAddress = _txtAddress.Text.Trim(),
            .Phone = _txtPhone.Text.Trim(),
            .Email = _txtEmail.Text.Trim(),
            .Website = Text_(row, "Website"),
            .Fax = _txtIncomeSeq.Text.Trim(),
            .UnderTax = _rdoTaxYes.Checked,
            .TaxNumber = If(_rdoTaxYes.Checked, _txtTaxNumber.Text.Trim(), ""),
            .Logo = If(row.IsNull("Logo"), Nothing, DirectCast(row("Logo"), Byte())),
            .TaxDate = SafeDate(row, "TaxDate"),
            .StartWorkDate = SafeDate(row, "StartWorkDate"),
            .StartWork = SafeDate(row, "StartWork"),
            .EndWork = SafeDate(row, "EndWork")
        }
        ' The English name falls back to the Arabic name when blank. The tax number is cleared
        ' when the business is not taxed, so an old number does not survive a switch to untaxed.
        companyDA.Update(br)
    End Sub

    Private Shared Function SafeDate(row As DataRow, column As String) As Date
        ' A missing column or null date becomes 1 January 1900, so every date property gets a
        ' value.
        If Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return #1/1/1900#
        Return Convert.ToDateTime(row(column))
    End Function

    ''' <summary>يعدّل الفرع والمستودع ونقطة البيع الموجودة فلا يُنشأ فرع ثانٍ.</summary>
    Private Function SaveStation() As Integer
        Dim branchDA As New DA_POS.DA_Branches
        Dim branchTable = branchDA.SelectAll()
        ' Defaults to 1 when there is no branch row; the store and point are then linked to branch
        ' 1 without a branch update.
        Dim branchId = 1
        If branchTable IsNot Nothing AndAlso branchTable.Rows.Count > 0 Then
            branchId = Convert.ToInt32(branchTable.Rows(0)("ID"))
            ' Only the first branch is updated and marked master. Its phone and address come from
            ' the company page.
            Dim brBranch As New SELNOLOR.BR_Branches With {
                .ID = branchId,
                .CompanyID = AppSession.CompanyID,
                .ArName = _txtBranchName.Text.Trim(),
                .Phone1 = _txtPhone.Text.Trim(),
                .Address1 = _txtAddress.Text.Trim(),
                .IsMaster = True
            }
            branchDA.Update(brBranch)
        End If

        Dim storeDA As New DA_POS.DA_Store
        Dim storeTable = storeDA.SelectAll()
        If storeTable IsNot Nothing AndAlso storeTable.Rows.Count > 0 Then
            ' The store is updated only if one exists, and its Arabic and English names get the
            ' same text.
            Dim brStore As New SELNOLOR.BR_Store With {
                .ID = Convert.ToInt32(storeTable.Rows(0)("ID")),
                .BranchID = branchId,
                .ArName = _txtStoreName.Text.Trim(),
                .EnName = _txtStoreName.Text.Trim(),
                .IsMasterStore = True,
                .IsMasterCasher = True
            }
            storeDA.Update(brStore)
        End If

        Dim pointsDA As New DA_POS.DA_Points
        Dim pointsTable = pointsDA.SelectAll()
        ' With no point row nothing is written, not even the station files, and _pointNumber is
        ' returned. Finish then applies the profile only to that number.
        If pointsTable Is Nothing OrElse pointsTable.Rows.Count = 0 Then Return _pointNumber

        ' Updates the first point row. HoldID is carried over from it, and PointKey stores
        ' EncryptXl of this station's name to link the point to the device.
        Dim brPoint As New SELNOLOR.BR_Points With {
            .ID = Convert.ToInt32(pointsTable.Rows(0)("ID")),
            .BranchID = branchId,
            .ArName = _txtPointName.Text.Trim(),
            .EnName = _txtPointName.Text.Trim(),
            .HoldID = Text_(pointsTable.Rows(0), "HoldID"),
            .PointKey = PublicFunctions.EncryptXl(PublicFunctions.StationName())
        }
        ' Gateway credentials are set only when taxed and e-invoicing is checked. An empty
        ' registration number falls back to the company tax number.
        If _rdoTaxYes.Checked AndAlso _chkEInvoice.Checked Then
            brPoint.TaxBaseUrl = TaxGatewayUrl
            brPoint.ClientId = _txtClientId.Text.Trim()
            brPoint.ClientSecret = _txtClientSecret.Text.Trim()
            brPoint.TaxRegistrationNo = If(_txtTaxRegNo.Text.Trim() = "", _txtTaxNumber.Text.Trim(),
                                           _txtTaxRegNo.Text.Trim())
            brPoint.IncomeSourceSeq = _txtIncomeSeq.Text.Trim()
        End If
        pointsDA.Update(brPoint)
        ' تُحدَّث الذاكرة المؤقتة لنقاط البيع بعد الحفظ.
        LookupCache.Invalidate("Points")

        ' Files and session are updated only after the point row is saved. WriteStationFiles
        ' handles its own errors, so Finish continues even if the local write fails.
        WriteStationFiles(brPoint.ID, branchId)
        Return brPoint.ID
    End Function

    ''' <summary>
    ''' يحفظ رقم النقطة والفرع على هذا الجهاز، ثم يحدّث الجلسة الحالية بهما.
    ''' </summary>
    Private Sub WriteStationFiles(pointId As Integer, branchId As Integer)
        Try
            ' A False result from Save becomes an IOException, so it goes through the same
            ' log-and-warn path as a thrown error. In both cases AppSession is left unchanged.
            If Not StationFiles.Save(pointId, branchId) Then Throw New IOException(
                UiText.T("تعذّرت الكتابة في ") & StationFiles.DataFolder)
            AppSession.PointNo = pointId.ToString()
            AppSession.BranchID = branchId
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "WriteStationFiles", ex)
            MessageBox.Show(
                UiText.T("تعذّر حفظ رقم نقطة البيع على هذا الجهاز.") & vbCrLf & vbCrLf &
                UiText.T("شغّل البرنامج بصلاحية مسؤول مرّة واحدة، أو اضبط النقطة من:") & vbCrLf &
                UiText.T("الإعدادات ← نقاط البيع."),
                UiText.T("تنبيه"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
