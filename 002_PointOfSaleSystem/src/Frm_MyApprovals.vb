' Loads the signed-in approver's pending purchase documents on a background thread and lets the
' user approve, reject or open a timeline for the selected one. Form load, Refresh, the error
' panel's Retry and every completed action all go through LoadApprovals, which starts a worker
' that calls GetPending and hands the result back to the UI thread through OnLoaded. OnLoaded
' picks one display state with ShowState (skeleton, empty, error or grid) and rebuilds the grid's
' columns through BindGrid and AddColumn. CellFormatting turns raw column values into display
' text. Perform and btnView_Click read the grid's current row, which only exists once a load has
' bound data.
Imports System.Threading

''' <summary>
''' Approver's own queue of pending purchase documents, scoped to the
''' signed-in user and the user's branch filter.
''' </summary>
Public Class Frm_MyApprovals
    ''' <summary>
    ''' These three overlay panels are added to pnlBody in BuildUi, and ShowState keeps at most one
    ''' of them visible at a time.
    ''' </summary>
    Private ReadOnly _skeleton As New SkeletonPanel()
    Private ReadOnly _empty As New EmptyStatePanel()
    Private ReadOnly _error As New ErrorStatePanel()
    ''' <summary>
    ''' True from the start of a fetch until OnLoaded runs, so a Refresh or Retry that arrives while
    ''' a fetch is running is ignored rather than starting a second worker.
    ''' </summary>
    Private _loading As Boolean = False

    Public Sub New()
        ' A stored setting of 1 selects Arabic and any other value selects English; BuildUi later
        ' reads LanguageID to choose the right-to-left layout.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
        ' BuildUi runs after InitializeComponent because it restyles and repositions the controls
        ' the designer creates.
        BuildUi()
        ModernRtl.ApplyArabicLogic(Me)
    End Sub

    Private Sub BuildUi()
        ModernRtl.Apply(Me, LanguageID = Languages.Arabic)
        Me.BackColor = ModernTheme.Canvas
        pnlHeader.BackColor = ModernTheme.Surface
        pnlFooter.BackColor = ModernTheme.Surface
        pnlBody.BackColor = ModernTheme.Canvas

        lblTitle.Font = ModernTheme.TitleFont
        lblTitle.ForeColor = ModernTheme.TextPrimary
        lblCount.Font = ModernTheme.BodyFont
        lblCount.ForeColor = ModernTheme.TextSecondary

        ModernLayout.Accent(btnApprove)
        btnApprove.BackColor = ModernTheme.Success
        ModernLayout.Secondary(btnReject)
        btnReject.ForeColor = ModernTheme.Danger
        ModernLayout.Secondary(btnView)
        ModernLayout.Secondary(btnClose)
        ModernLayout.Secondary(btnRefresh)
        btnRefresh.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ' Places Refresh 64 pixels in from the header's right edge, and the right anchor keeps
        ' that gap when the form is resized.
        btnRefresh.Left = pnlHeader.ClientSize.Width - btnRefresh.Width - 64

        ModernSkin.SkinGrid(gv_data)
        gv_data.RowTemplate.Height = 40

        ' Each overlay is added hidden and brought in front of the grid, so whichever one
        ' ShowState reveals covers it.
        For Each c As Control In {CType(_skeleton, Control), CType(_empty, Control), CType(_error, Control)}
            c.Visible = False
            pnlBody.Controls.Add(c)
            c.BringToFront()
        Next
        _skeleton.Rows = 7

        _empty.Glyph = "✓"
        _empty.Title = UiText.T("لا توجد موافقات معلّقة")
        _empty.Description = UiText.T("كل الطلبات التي تخصّك تمّ البتّ فيها. ستظهر هنا الطلبات الجديدة فور إرسالها.")
        _empty.ActionText = ""

        ' Retry reruns the full load, including the in-progress guard.
        AddHandler _error.RetryClicked, Sub() LoadApprovals()
    End Sub

    ''' <summary>
    ''' Pass one of the three panels to show it, or Nothing to show the grid. The action buttons are
    ''' enabled only while the grid is showing, so approve, reject and view cannot run against a
    ''' grid that is hidden or stale.
    ''' </summary>
    Private Sub ShowState(panel As Control)
        _skeleton.Visible = (panel Is _skeleton)
        _empty.Visible = (panel Is _empty)
        _error.Visible = (panel Is _error)
        Dim onGrid As Boolean = (panel Is Nothing)
        gv_data.Visible = onGrid
        btnApprove.Enabled = onGrid
        btnReject.Enabled = onGrid
        btnView.Enabled = onGrid
        If panel IsNot Nothing Then panel.BringToFront()
    End Sub

    Private Sub Frm_MyApprovals_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadApprovals()
    End Sub

    Private Sub LoadApprovals()
        If _loading Then Return
        _loading = True
        ShowState(_skeleton)
        lblCount.Text = UiText.T("جارٍ التحميل…")

        ' Session values are copied on the UI thread before the worker starts, so the query uses
        ' the user and branch that were in effect when the load began.
        Dim userId As Integer = AppSession.UserID
        Dim branchFilter As Integer = AppSession.BranchFilter
        Dim worker As New Thread(
            Sub()
                Dim data As DataTable = Nothing
                Dim failure As String = Nothing
                ' A data-access exception is turned into a message string so that OnLoaded, not
                ' the worker thread, decides how to show it.
                Try
                    Dim da As New DA_POS.DA_PurchaseWorkflow()
                    data = da.GetPending(userId, branchFilter)
                Catch ex As Exception
                    failure = ex.Message
                End Try
                Try
                    ' Invoke marshals the result onto the UI thread. The empty Catch absorbs the
                    ' exception Invoke raises when the form's handle no longer exists, for example
                    ' after the form has closed.
                    Invoke(New Action(Sub() OnLoaded(data, failure)))
                Catch
                End Try
            End Sub)
        ' A background thread does not keep the process alive if the application exits while a
        ' query is still running.
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub OnLoaded(data As DataTable, failure As String)
        _loading = False
        ' A failure takes precedence over any data. A Nothing table and a table with zero rows
        ' both lead to the empty state; otherwise, for example, 5 rows give a count label that
        ' starts with "5".
        If failure IsNot Nothing Then
            lblCount.Text = String.Empty
            ShowState(_error)
            _error.ShowError(UiText.T("تعذّر تحميل قائمة الموافقات. تحقّق من الاتصال بقاعدة البيانات."),
                             failure, Me.Text)
            Return
        End If
        If data Is Nothing OrElse data.Rows.Count = 0 Then
            lblCount.Text = UiText.T("لا توجد طلبات بانتظارك")
            ShowState(_empty)
        Else
            BindGrid(data)
            lblCount.Text = data.Rows.Count.ToString() & UiText.T(" طلباً بانتظار قرارك")
            ShowState(Nothing)
        End If
    End Sub

    Private Sub BindGrid(data As DataTable)
        ' Columns are rebuilt on every bind, and turning off auto-generation means only the listed
        ' fields appear, whatever else the query returns.
        gv_data.AutoGenerateColumns = False
        gv_data.Columns.Clear()
        AddColumn("InvoiceID", UiText.T("الرقم"), 90)
        AddColumn("TypeID", UiText.T("النوع"), 120)
        AddColumn("SupplierName", UiText.T("المورّد"), 180)
        AddColumn("DepartmentName", UiText.T("القسم"), 140)
        AddColumn("RequestedBy", UiText.T("الطالب"), 140)
        AddColumn("InvoiceDate", UiText.T("التاريخ"), 110)
        AddColumn("TotalValue", UiText.T("القيمة"), 120)
        ' The stage columns are added only when the result set has PendingLevel. TotalLevels stays
        ' hidden but must exist, because PendingLevel's formatting reads it from the same row.
        If data IsNot Nothing AndAlso data.Columns.Contains("PendingLevel") Then
            AddColumn("PendingLevel", UiText.T("المرحلة"), 100)
            AddColumn("TotalLevels", UiText.T("المراحل"), 60)
            gv_data.Columns("Col_TotalLevels").Visible = False
        End If
        AddColumn("WaitingDays", UiText.T("منتظر منذ"), 110)
        gv_data.DataSource = data
    End Sub

    ''' <summary>
    ''' The "Col_" prefix is the naming convention that CellFormatting, Perform and btnView_Click
    ''' rely on when they look up cells by name.
    ''' </summary>
    Private Sub AddColumn(field As String, header As String, width As Integer)
        Dim col As New DataGridViewTextBoxColumn()
        col.Name = "Col_" & field
        col.DataPropertyName = field
        col.HeaderText = header
        col.Width = width
        col.SortMode = DataGridViewColumnSortMode.Automatic
        gv_data.Columns.Add(col)
    End Sub

    Private Sub gv_data_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gv_data.CellFormatting
        ' Header rows and null or DBNull values keep their default display. In each case below, a
        ' failed conversion is caught and the raw value is shown.
        If e.RowIndex < 0 OrElse e.Value Is Nothing OrElse IsDBNull(e.Value) Then Return
        Select Case gv_data.Columns(e.ColumnIndex).Name
            Case "Col_TypeID"
                Try
                    e.Value = PurchaseDocTypeInfo.Label(CType(Convert.ToInt32(e.Value), PurchaseDocType))
                    e.FormattingApplied = True
                Catch ex As Exception
                End Try
            Case "Col_TotalValue"
                Try
                    ' For example, 1234.5 becomes "1,234.50"; the group and decimal separators
                    ' follow the current culture.
                    e.Value = Convert.ToDouble(e.Value).ToString("N2")
                    e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    e.CellStyle.Font = ModernTheme.BodyBoldFont
                    e.FormattingApplied = True
                Catch ex As Exception
                End Try
            Case "Col_InvoiceDate"
                Try
                    e.Value = Convert.ToDateTime(e.Value).ToString("yyyy/MM/dd")
                    e.FormattingApplied = True
                Catch ex As Exception
                End Try
            Case "Col_PendingLevel"
                ' Shows the step the request is currently WAITING on, so a
                ' level 3 request reads "3 من 4" (stage 3 of 4) instead of
                ' a confusing bare "3". A single-stage chain simply shows
                ' the bare level.
                Try
                    Dim level As Integer = Convert.ToInt32(e.Value)
                    ' If the hidden column is missing or holds DBNull, total stays 0 and only the
                    ' bare level is shown.
                    Dim totalCell = If(gv_data.Columns.Contains("Col_TotalLevels"), gv_data.Rows(e.RowIndex).Cells("Col_TotalLevels"), Nothing)
                    Dim total As Integer = 0
                    If totalCell IsNot Nothing AndAlso Not IsDBNull(totalCell.Value) Then total = Convert.ToInt32(totalCell.Value)
                    e.Value = If(total > 1, level.ToString() & UiText.T(" من ") & total.ToString(), level.ToString())
                    e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' Level 2 of 4 is drawn in the warning colour; level 4 of 4 keeps the default
                    ' colour.
                    If total > 1 AndAlso level < total Then e.CellStyle.ForeColor = ModernTheme.Warning
                    e.FormattingApplied = True
                Catch ex As Exception
                End Try
            Case "Col_WaitingDays"
                Try
                    Dim days As Integer = Convert.ToInt32(e.Value)
                    ' Zero or negative days show the "today" text. From 3 to 6 days the cell uses
                    ' the warning colour, and 7 or more uses bold danger colour; for example, 5
                    ' shows "5" plus the day suffix in warning colour.
                    e.Value = If(days <= 0, UiText.T("اليوم"), days.ToString() & UiText.T(" يوم"))
                    e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If days >= 7 Then
                        e.CellStyle.ForeColor = ModernTheme.Danger
                        e.CellStyle.Font = ModernTheme.BodyBoldFont
                    ElseIf days >= 3 Then
                        e.CellStyle.ForeColor = ModernTheme.Warning
                    End If
                    e.FormattingApplied = True
                Catch ex As Exception
                End Try
        End Select
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadApprovals()
    End Sub

    Private Sub btnApprove_Click(sender As Object, e As EventArgs) Handles btnApprove.Click
        Perform(PurchaseAction.Approve)
    End Sub

    Private Sub btnReject_Click(sender As Object, e As EventArgs) Handles btnReject.Click
        Perform(PurchaseAction.Reject)
    End Sub

    Private Sub gv_data_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellDoubleClick
        If e.RowIndex < 0 Then Return
        ' A double-click on a data row takes the approve path, which still opens the confirmation
        ' dialog before anything is saved.
        Perform(PurchaseAction.Approve)
    End Sub

    ''' <summary>
    ''' Reads the document id, type and total from the selected row and shows Frm_ApprovalReason.
    ''' Anything other than OK cancels without a call. The dialog's reason then travels as the
    ''' comment along with the session user. On a false return, DA Perform's message is shown and
    ''' the queue is left as it is. On success, the reload removes the handled document from the
    ''' list.
    ''' </summary>
    Private Sub Perform(action As PurchaseAction)
        Dim row = CurrentRow()
        If row Is Nothing Then
            Toast.Warn(Me, UiText.T("اختر طلباً من القائمة أولاً."))
            Return
        End If
        Dim invoiceId As Integer = Convert.ToInt32(row.Cells("Col_InvoiceID").Value)
        Dim typeId As Integer = Convert.ToInt32(row.Cells("Col_TypeID").Value)
        ' The total is formatted with N2 only for display in the dialog.
        Dim totalTxt As String = Convert.ToDouble(row.Cells("Col_TotalValue").Value).ToString("N2")

        Dim reason As String = String.Empty
        If PurchaseWorkflow.RequiresReason(action) Then
            Using dlg As New Frm_ApprovalReason(action, invoiceId, typeId, totalTxt)
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                reason = dlg.Reason
            End Using
        Else
            Using dlg As New Frm_ApprovalReason(action, invoiceId, typeId, totalTxt)
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                reason = dlg.Reason
            End Using
        End If

        Dim wf As New SELNOLOR.BR_PurchaseWorkflow With {
            .InvoiceID = invoiceId,
            .TypeID = typeId,
            .ActionID = action,
            .UserID = AppSession.UserID,
            .Comment = reason
        }
        Dim msg As String = String.Empty
        Dim da As New DA_POS.DA_PurchaseWorkflow()
        ' The data layer reports failure through its return value and fills msg rather than
        ' throwing.
        If Not da.Perform(wf, msg) Then
            MessageBox.Show(msg, UiText.T("تعذّر التنفيذ"),
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim done As String = If(action = PurchaseAction.Approve,
            UiText.T("تمت الموافقة على الطلب ") & invoiceId.ToString(),
            UiText.T("تم رفض الطلب ") & invoiceId.ToString())
        Toast.Success(Me, done)
        LoadApprovals()
    End Sub

    ''' <summary>
    ''' Opens the approval timeline for the selected document, identified by both invoice id and
    ''' type id.
    ''' </summary>
    Private Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click
        Dim row = CurrentRow()
        If row Is Nothing Then
            Toast.Warn(Me, UiText.T("اختر طلباً من القائمة أولاً."))
            Return
        End If
        Using dlg As New Frm_DocumentTimeline(
                Convert.ToInt32(row.Cells("Col_InvoiceID").Value),
                Convert.ToInt32(row.Cells("Col_TypeID").Value))
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Returns Nothing when the grid has no current row, so each caller can warn the user instead
    ''' of reading cells.
    ''' </summary>
    Private Function CurrentRow() As DataGridViewRow
        If gv_data.CurrentRow Is Nothing Then Return Nothing
        If gv_data.CurrentRow.Index < 0 Then Return Nothing
        Return gv_data.CurrentRow
    End Function

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
