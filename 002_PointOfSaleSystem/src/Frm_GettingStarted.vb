' Shows a setup checklist form in which each step pairs a live database check with an action that
' opens the matching screen. The constructor builds the fixed header, footer and scrolling list
' first, then fills the shared _steps list, then renders it; Refresh_ depends on both being ready.
' Refresh_ rebuilds every card from scratch by running each step's IsDone check, and it runs again
' after a screen opened through Show_ returns without error, or when the footer button is clicked.
' All status checks are shared functions that turn any failure into "not done".
Imports System.Data.SqlClient
Imports DA_POS

Public Class Frm_GettingStarted

    ' ---------------------------------------------------------------------------
    ' Frm_GettingStarted — دليل البدء  (onboarding checklist)
    '
    ' A guided setup checklist. A manager sees one card per prerequisite, in the
    ' order the data must exist (a sale needs items, items need a group, and so
    ' on). Each card shows done / not-done, with a direct button to open the
    ' relevant screen. With every card green the system is ready.
    '
    ' Every step is a live check against the database, so the list is always
    ' honest: a step is only ticked when the underlying data actually exists.
    ' ---------------------------------------------------------------------------

    Private ReadOnly _steps As New List(Of Step_)()

    ' ==========================================================================
    ' Construction
    ' ==========================================================================
    Public Sub New()
        MyBase.New()
        ' A saved setting of 1 stays 1 and any other value becomes 2; this is assigned before any
        ' controls or text are built.
        LanguageID = If(My.Settings.LanguagID = 1, 1, 2)
        BuildShell()
        BuildSteps()
        Refresh_()
    End Sub

    Private Sub BuildShell()
        Text = UiText.T("دليل البدء")
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(920, 700)
        MinimumSize = New Size(820, 600)
        BackColor = ModernTheme.Canvas
        MinimizeBox = False
        MaximizeBox = True
        FormBorderStyle = FormBorderStyle.Sizable
        RightToLeft = RightToLeft.Yes

        Dim head As New Panel() With {.Dock = DockStyle.Top, .Height = 100, .BackColor = ModernTheme.SidebarTop}
        Controls.Add(head)

        Dim lblTitle As New Label() With {
            .Text = UiText.T("دليل البدء"),
            .Font = ModernTheme.GetFont(19, FontStyle.Bold),
            .ForeColor = ModernTheme.TextOnDark,
            .AutoSize = False, .Size = New Size(400, 34),
            .TextAlign = ContentAlignment.MiddleRight
        }
        head.Controls.Add(lblTitle)
        ' The header labels are positioned from the right edge by RtlLayout, 28 pixels in and at
        ' increasing top offsets (14, 48, 72), which stacks title, subtitle and progress text.
        RtlLayout.PlaceRight(lblTitle, head, 28, 14)

        Dim lblSub As New Label() With {
            .Text = UiText.T("أنجِز هذه الخطوات بالترتيب ليصير النظام جاهزاً للبيع."),
            .Font = ModernTheme.GetFont(10.5, FontStyle.Regular),
            .ForeColor = ModernTheme.TextOnDarkMuted,
            .AutoSize = False, .Size = New Size(500, 22),
            .TextAlign = ContentAlignment.MiddleRight
        }
        head.Controls.Add(lblSub)
        RtlLayout.PlaceRight(lblSub, head, 28, 48)

        _lblProgress.Font = ModernTheme.GetFont(11, FontStyle.Bold)
        _lblProgress.ForeColor = ModernTheme.TextOnDark
        _lblProgress.AutoSize = False
        _lblProgress.Size = New Size(300, 22)
        _lblProgress.TextAlign = ContentAlignment.MiddleRight
        head.Controls.Add(_lblProgress)
        RtlLayout.PlaceRight(_lblProgress, head, 28, 72)

        ' ---- Bottom bar (refresh) -------------------------------------------
        Dim foot As New Panel() With {.Dock = DockStyle.Bottom, .Height = 64, .BackColor = ModernTheme.Surface}
        Controls.Add(foot)

        Dim bRef As New Button() With {
            .Text = UiText.T("تحديث"),
            .Size = New Size(120, 40),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = ModernTheme.SurfaceAlt,
            .ForeColor = ModernTheme.TextPrimary,
            .Font = ModernTheme.GetFont(10.5, FontStyle.Regular),
            .Cursor = Cursors.Hand
        }
        bRef.FlatAppearance.BorderSize = 1
        ' Refresh_ takes no parameters, so VB's relaxed delegate conversion lets it serve directly
        ' as the Click handler.
        AddHandler bRef.Click, AddressOf Refresh_
        foot.Controls.Add(bRef)
        RtlLayout.PlaceRight(bRef, foot, 28, 12)

        ' ---- Scrolling body -------------------------------------------------
        _list.Dock = DockStyle.Fill
        _list.FlowDirection = FlowDirection.TopDown
        ' With wrapping off and a top-down flow, cards stack in one column and the panel scrolls
        ' vertically once they exceed its height.
        _list.WrapContents = False
        _list.AutoScroll = True
        _list.Padding = New Padding(24, 18, 24, 18)
        _list.BackColor = ModernTheme.Canvas
        Controls.Add(_list)
        ' WinForms docks controls in reverse z-order, so bringing the Fill-docked list to the
        ' front makes it dock last and take only the space left between the header and footer
        ' panels.
        _list.BringToFront()

        ScreenChrome.AddExitButton(Me, Nothing)
    End Sub

    ' ==========================================================================
    ' The checklist — declared in the order the system must build the data, so
    ' the guide both lists prerequisites and tells a user what comes next.
    ' ==========================================================================
    Private Sub BuildSteps()

        ' 1. Company information ---------------------------------------------
        _steps.Add(New Step_() With {
            .Title = UiText.T("١ · بيانات المنشأة"),
            .Hint = UiText.T("الاسم والعنوان والهاتف والشعار — تظهر على كل فاتورة."),
            .IsDone = Function() CompanyNamed(),
            .Open = Sub() Show_(New Frm_Company())
        })

        ' 2. Point bound to this machine -------------------------------------
        _steps.Add(New Step_() With {
            .Title = UiText.T("٢ · نقطة البيع مربوطة بهذا الجهاز"),
            .Hint = UiText.T("بدون الربط لا يستطيع البرنامج إصدار فاتورة من هذا الكاشير."),
            .IsDone = Function() PointBound(),
            .Open = Sub() Show_(New Frm_Points())
        })

        ' 3. Item groups — items reference them, so this comes first --------
        _steps.Add(New Step_() With {
            .Title = UiText.T("٣ · مجموعات الأصناف"),
            .Hint = UiText.T("صنّف بضاعتك أولاً — كل صنف يحتاج مجموعة. مثال: مشروبات، ألبان، منظّفات."),
            .IsDone = Function() CountOf("Tbl_GroupItems") > 1,
            .Open = Sub() Show_(New Frm_ItemsGroup())
        })

        ' 4. Products & prices — must follow groups --------------------------
        ' Import from Excel is offered here beside manual entry.
        _steps.Add(New Step_() With {
            .Title = UiText.T("٤ · الأصناف والأسعار"),
            .Hint = UiText.T("أضف بضاعتك: الباركود والاسم والتكلفة وسعر البيع."),
            .IsDone = Function() CountOf("Tbl_Products") > 1,
            .Open = Sub() Show_(Sub() AppPermissions.ShowAsMenuScreen(New Frm_Products(), Me)),
            .ImportLabel = "استيراد من إكسل",
            .ImportAction = Sub() Show_(Sub() Frm_ImportProducts.Launch(Me))
        })

        ' 5. Suppliers — purchase invoices reference them --------------------
        _steps.Add(New Step_() With {
            .Title = UiText.T("٥ · الموردون"),
            .Hint = UiText.T("من تشتري منه. مطلوب قبل تسجيل أول فاتورة شراء."),
            .IsDone = Function() CountOf("Tbl_Suppliers") > 1,
            .Open = Sub() Show_(New Frm_Suppliers())
        })

        ' 6. Users & permissions ---------------------------------------------
        _steps.Add(New Step_() With {
            .Title = UiText.T("٦ · المستخدمون والصلاحيات"),
            .Hint = UiText.T("أضف الكاشيرية، وحدّد ما يستطيع كلٌّ منهم فعله. وغيّر كلمة مرور المدير."),
            .IsDone = Function() CountOf("Tbl_Gen_Users") > 2,
            .Open = Sub() Show_(New Frm_Users())
        })

        ' 7. Opening stock ----------------------------------------------------
        _steps.Add(New Step_() With {
            .Title = UiText.T("٧ · أدخل رصيدك الافتتاحي"),
            .Hint = UiText.T("سجّل ما في المستودع الآن كفاتورة شراء، ليصير الجرد صحيحاً من اليوم الأول."),
            .IsDone = Function() CountOf("Tbl_MasterPurchase") > 0,
            .Open = Sub() Show_(New Frm_Purchase())
        })

        ' 8. First sale — the whole point of the app -------------------------
        _steps.Add(New Step_() With {
            .Title = UiText.T("٨ · أول فاتورة بيع"),
            .Hint = UiText.T("جرّب البيع مرّة قبل أن تفتح للزبائن، وتأكّد أن الطابعة تطبع."),
            .IsDone = Function() CountOf("Tbl_MasterInvoice") > 0,
            .Open = Sub() Show_(New Frm_SalesPOS())
        })

    End Sub

    ' Open one of the setup screens as a form, then refresh the checklist so a
    ' step the user just completed ticks immediately when they come back.
    Private Sub Show_(screen As Form)
        ' Wraps the form in a guarded-show action so both overloads share one error-handling and
        ' refresh path.
        Show_(Sub() AppPermissions.ShowGuarded(screen, Me))
    End Sub

    Private Sub Show_(open As Action)
        Try
            open.Invoke()
            ' Refresh_ is skipped when opening throws, so the checklist keeps its previous state
            ' and the user gets a warning instead.
            Refresh_()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "Show_", ex)
            MessageBox.Show(UiText.T("تعذّر فتح الشاشة.") & vbCrLf & ex.Message,
                            UiText.T("خطأ"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ' ==========================================================================
    ' Status checks — all read-only count/query. A read failure is treated as
    ' "not done" so a broken connection never silently ticks a setup step.
    ' ==========================================================================
    Private Shared Function CountOf(tableName As String) As Integer
        Try
            Using cn As New SqlConnection(GeneralApp.Connection.ConStr),
                  cmd As New SqlCommand("SELECT COUNT(*) FROM dbo." & tableName, cn)
                cmd.CommandTimeout = 15
                cn.Open()
                ' ExecuteScalar returns COUNT(*) as a boxed integer; an empty table gives 0.
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_GettingStarted", "CountOf:" & tableName, ex)
            ' Returning 0 makes every threshold in BuildSteps evaluate to false, so an unreachable
            ' database shows every count-based step as pending. For example, a timeout after 15
            ' seconds on Tbl_Products leaves step 4 unticked.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Done only when the first company row has a non-blank Arabic name that also differs from one
    ''' fixed literal; a missing table, no rows or any exception all give False, without logging.
    ''' </summary>
    Private Shared Function CompanyNamed() As Boolean
        Try
            Dim da As New DA_CompanyInformations()
            Dim dt = da.SelectFirstCompany()
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False
            Dim ar = Convert.ToString(dt.Rows(0)("ArName")).Trim()
            Return ar <> "" AndAlso ar <> "منشأتي"
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans every point row and succeeds as soon as one row's key, once passed through DecryptXl,
    ''' equals this computer's name, ignoring case and surrounding spaces.
    ''' </summary>
    Private Shared Function PointBound() As Boolean
        Try
            Dim da As New DA_Points()
            Dim dt = da.SelectAll()
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False
            Dim machine = Environment.MachineName.Trim()
            For Each r As DataRow In dt.Rows
                If r.IsNull("PointKey") Then Continue For
                Dim key = Convert.ToString(r("PointKey"))
                ' Null and blank keys are skipped before decryption, so empty rows neither match
                ' nor reach DecryptXl.
                If key.Trim() = "" Then Continue For
                ' The stored key is compared in its decrypted form.
                If String.Equals(PublicFunctions.DecryptXl(key).Trim(), machine,
                                 StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        Catch
            ' Any failure, including a DecryptXl error on one row, ends the scan and reports the
            ' step as not done.
            Return False
        End Try
    End Function

    ' ==========================================================================
    ' Render the checklist.
    ' ==========================================================================
    Private Sub Refresh_()
        Try
            Cursor = Cursors.WaitCursor
            _list.SuspendLayout()
            ' When the list is empty, the upper bound is -1 and VB creates a zero-length array, so
            ' the copy and dispose loop do nothing.
            Dim oldCards(_list.Controls.Count - 1) As Control
            _list.Controls.CopyTo(oldCards, 0)
            ' Clear only detaches the cards, so they are first copied out and then disposed.
            ' Disposing them while iterating Controls directly would change the collection during
            ' the loop.
            _list.Controls.Clear()
            For Each oldCard In oldCards
                oldCard.Dispose()
            Next
            Dim done = 0
            For Each st In _steps
                Dim ok = False
                ' Each check gets its own Try so one throwing lambda marks only that card as
                ' pending and the remaining cards still render.
                Try
                    ok = st.IsDone.Invoke()
                Catch
                    ok = False
                End Try
                If ok Then done += 1
                _list.Controls.Add(BuildCard(st, ok))
            Next
            ' The count covers all eight steps added in BuildSteps; with three checks passing the
            ' label reads the localized form of "3 of 8".
            _lblProgress.Text = UiText.T("أنجزت ") & done & UiText.T(" من ") & _steps.Count
            _list.ResumeLayout()
        Catch ex As Exception
            PublicFunctions.Log_Error(Text, "Refresh_", ex)
        Finally
            ' Runs even after an error, so the wait cursor never stays on.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Function BuildCard(step_ As Step_, isDone As Boolean) As Panel
        ' The card is as wide as the scrolling list's inner width, with a floor
        ' so a not-yet-laid-out client area still yields a sane width.
        Dim cardWidth = Math.Max(520, _list.ClientSize.Width - _list.Padding.Horizontal - 24)
        Dim card As New Panel() With {
            .Size = New Size(cardWidth, 80),
            .BackColor = ModernTheme.Surface,
            .Margin = New Padding(0, 0, 0, 10),
            .RightToLeft = RightToLeft.Yes
        }
        ' The lambda captures isDone and card, so each card repaints its own green or neutral
        ' border. The −1 keeps the right and bottom edges inside the client area.
        AddHandler card.Paint, Sub(s, e)
                                   Using p As New Pen(If(isDone, ModernTheme.Success, ModernTheme.Border))
                                       e.Graphics.DrawRectangle(p, 0, 0, card.Width - 1, card.Height - 1)
                                   End Using
                               End Sub

        ' Status glyph, pinned to the far right edge of the card.
        Dim lblMark As New Label() With {
            .Text = If(isDone, "✔", "○"),
            .Font = ModernTheme.GetSymbolFont(17, FontStyle.Bold),
            .ForeColor = If(isDone, ModernTheme.Success, ModernTheme.BorderStrong),
            .AutoSize = False,
            .Size = New Size(40, 30),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Location = New Point(cardWidth - 52, 16)
        }
        card.Controls.Add(lblMark)
        ' Title + hint: placed just left of the glyph, text right-aligned.
        Dim bodyW = Math.Max(180, cardWidth - 300)
        card.Controls.Add(New Label() With {
            .Text = step_.Title,
            .Font = ModernTheme.GetFont(11.5, FontStyle.Bold),
            .ForeColor = If(isDone, ModernTheme.TextSecondary, ModernTheme.TextPrimary),
            .AutoSize = False,
            .Size = New Size(bodyW, 24),
            .TextAlign = ContentAlignment.MiddleRight,
            .Location = New Point(cardWidth - 56 - bodyW, 12)
        })
        card.Controls.Add(New Label() With {
            .Text = step_.Hint,
            .Font = ModernTheme.GetFont(9.5, FontStyle.Regular),
            .ForeColor = ModernTheme.TextSecondary,
            .AutoSize = False,
            .Size = New Size(bodyW, 34),
            .TextAlign = ContentAlignment.TopRight,
            .Location = New Point(cardWidth - 56 - bodyW, 38)
        })

        ' Action buttons on the left edge: [open screen] [optional import].
        Dim x = 14
        Dim b As New Button() With {
            .Text = If(isDone, UiText.T("مراجعة"), UiText.T("ابدأ")),
            .Size = New Size(96, 36),
            .Location = New Point(x, 22),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = If(isDone, ModernTheme.SurfaceAlt, ModernTheme.Accent),
            .ForeColor = If(isDone, ModernTheme.TextPrimary, Color.White),
            .Font = ModernTheme.GetFont(10, FontStyle.Bold),
            .Cursor = Cursors.Hand
        }
        b.FlatAppearance.BorderSize = If(isDone, 1, 0)
        ' The handler calls the step's Open action, which goes through Show_, so clicking a card
        ' both opens the screen and re-renders the list. That disposes this card, including the
        ' button that was clicked.
        AddHandler b.Click, Sub() step_.Open.Invoke()
        card.Controls.Add(b)
        ' Moves the next button 106 pixels right: the 96-pixel width of the first button plus a
        ' 10-pixel gap.
        x += 106

        ' Only step 4 sets ImportAction, so only that card gets the second button.
        If step_.ImportAction IsNot Nothing Then
            Dim bi As New Button() With {
                .Size = New Size(130, 36),
                .Location = New Point(x, 22)
            }
            ' The shared styling helper runs before the text is set, so the step's own label is
            ' the one shown.
            Frm_ImportProducts.StyleLaunchButton(bi)
            bi.Text = step_.ImportLabel
            AddHandler bi.Click, Sub() step_.ImportAction.Invoke()
            card.Controls.Add(bi)
        End If

        Return card
    End Function

    ' ==========================================================================
    ' A single checklist row.
    ' ==========================================================================
    Private Class Step_
        ''' <summary>
        ''' Title and Hint are shown as given; BuildSteps already passes them through UiText.T.
        ''' </summary>
        Public Property Title As String
        Public Property Hint As String
        ''' <summary>
        ''' Evaluated again on every Refresh_, never cached, so each render reflects the current
        ''' database.
        ''' </summary>
        Public Property IsDone As Func(Of Boolean)
        Public Property Open As Action
        ''' <summary>
        ''' ImportAction is optional; when it is Nothing, BuildCard adds no import button and
        ''' ignores ImportLabel.
        ''' </summary>
        Public Property ImportAction As Action
        Public Property ImportLabel As String
    End Class

End Class
