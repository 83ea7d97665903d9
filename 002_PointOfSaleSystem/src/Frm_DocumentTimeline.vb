' Shows one purchase document's current status and its stage history in a resizable dialog. The
' constructor builds a header, a content area holding the timeline plus loading and error
' overlays, and a footer with a Close button. Both the Load event and the error panel's retry call
' LoadDocument. LoadDocument shows the skeleton, reads status and history on a background thread
' and marshals the results to OnLoaded on the UI thread. OnLoaded then either shows the error
' panel or fills the header and hands the status and history to PurchaseWorkflow.BuildTimeline.
Imports System.Drawing
Imports System.Windows.Forms
Imports DA_POS
Imports GeneralApp.Class_Contract
Imports PointOfSale_System.PublicVariables

''' <summary>
''' مسار المستند — يعرض حالة المستند الحالية وسجلّ مراحله،
''' ويبني المراحل عبر سير العمل (<see cref="PurchaseWorkflow"/>).
''' </summary>
Public Class Frm_DocumentTimeline
    Inherits Form

    Private ReadOnly _invoiceId As Integer
    Private ReadOnly _typeId As Integer
    Private ReadOnly _docType As PurchaseDocType

    Private ReadOnly _header As New DocumentHeaderPanel()
    Private ReadOnly _timeline As New DocumentTimelinePanel()
    Private ReadOnly _skeleton As New SkeletonPanel()
    Private ReadOnly _error As New ErrorStatePanel()

    Public Sub New(invoiceId As Integer, typeId As Integer)
        _invoiceId = invoiceId
        _typeId = typeId

        Try
            ' If the conversion throws, the form falls back to PurchaseRequest so that labels and
            ' number formatting still have a document type.
            _docType = CType(typeId, PurchaseDocType)
        Catch ex As Exception
            _docType = PurchaseDocType.PurchaseRequest
        End Try

        FormBorderStyle = FormBorderStyle.Sizable
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(640, 620)
        MinimumSize = New Size(560, 480)
        BackColor = ModernTheme.Canvas
        RightToLeft = If(PublicVariables.LanguageID = MyEnum.Arabic_Language, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = (RightToLeft = RightToLeft.Yes)
        Text = UiText.T("مسار المستند")

        Dim content As New Panel() With {
            .Dock = DockStyle.Fill,
            .BackColor = ModernTheme.Surface,
            .Padding = New Padding(8)
        }
        _timeline.Dock = DockStyle.Fill
        _skeleton.Rows = 5
        _skeleton.ShowHeader = False
        _skeleton.Visible = False
        _error.Visible = False
        content.Controls.Add(_timeline)
        content.Controls.Add(_skeleton)
        content.Controls.Add(_error)

        Dim footer As New Panel() With {
            .Dock = DockStyle.Bottom,
            .Height = 62,
            .BackColor = ModernTheme.Surface
        }
        Dim btnClose As New Button() With {
            .Text = UiText.T("إغلاق"),
            .Font = ModernTheme.BodyFont,
            .FlatStyle = FlatStyle.Flat,
            .Size = New Size(110, 38),
            .Location = New Point(20, 12),
            .DialogResult = DialogResult.OK
        }
        btnClose.FlatAppearance.BorderColor = ModernTheme.BorderStrong
        footer.Controls.Add(btnClose)

        _header.Dock = DockStyle.Top
        ' The content panel is added first and the header last. WinForms docks in reverse z-order,
        ' so the Top header and Bottom footer take their space before the Fill panel gets the
        ' rest.
        Controls.Add(content)
        Controls.Add(footer)
        Controls.Add(_header)
        CancelButton = btnClose
        ' Applies direction through the whole tree and watches for controls added later.
        ModernRtl.ApplyArabicLogic(Me)

        AddHandler _error.RetryClicked, Sub() LoadDocument()
        AddHandler Load, Sub() LoadDocument()
    End Sub

    Private Sub LoadDocument()
        _skeleton.Visible = True
        _skeleton.BringToFront()
        _error.Visible = False

        ' Copied to locals so the worker lambda reads plain values instead of the form's fields.
        Dim invoiceId = _invoiceId
        Dim typeId = _typeId

        Dim worker As New Threading.Thread(
            Sub()
                Dim status As DataTable = Nothing
                Dim history As DataTable = Nothing
                Dim failure As String = Nothing
                ' An exception from either read leaves its message in failure. Status may already
                ' be filled while history stays Nothing, but OnLoaded checks failure first.
                Try
                    Dim da As New DA_PurchaseWorkflow()
                    status = da.GetStatus(invoiceId, typeId)
                    history = da.GetTimeline(invoiceId, typeId)
                Catch ex As Exception
                    failure = ex.Message
                End Try

                Try
                    ' Invoke blocks the worker until OnLoaded finishes on the UI thread. If Invoke
                    ' throws, for example because the form has been closed, the result is dropped.
                    Invoke(New Action(Sub() OnLoaded(status, history, failure)))
                Catch ex As Exception
                End Try
            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub OnLoaded(status As DataTable, history As DataTable, failure As String)
        _skeleton.Visible = False

        If failure IsNot Nothing Then
            _error.Visible = True
            _error.BringToFront()
            _error.ShowError(UiText.T("تعذّر تحميل بيانات المستند."), failure, Text)
            Return
        End If

        ' Draft is the fallback when there is no row, or when DocStatus is null or cannot be
        ' converted, and the timeline is still built from it.
        Dim current As DocStatus = DocStatus.Draft
        If status IsNot Nothing AndAlso status.Rows.Count > 0 Then
            Dim dr As DataRow = status.Rows(0)
            Try
                If Not IsDBNull(dr("DocStatus")) Then
                    current = CType(Convert.ToInt32(dr("DocStatus")), DocStatus)
                End If
            Catch ex As Exception
            End Try

            _header.DocumentType = PurchaseDocTypeInfo.Label(_docType)
            _header.DocumentNumber = PurchaseDocTypeInfo.FormatNumber(_docType, _invoiceId)
            _header.Status = current
            _header.PartyLabel = UiText.T("المورّد")
            ' Only SupplierName is checked for existence. InvoiceDate and TotalValue are read
            ' directly, so the status table must contain those columns.
            If status.Columns.Contains("SupplierName") AndAlso Not IsDBNull(dr("SupplierName")) Then
                _header.PartyName = Convert.ToString(dr("SupplierName"))
            End If
            If Not IsDBNull(dr("InvoiceDate")) Then
                _header.DateText = Convert.ToDateTime(dr("InvoiceDate")).ToString("yyyy/MM/dd")
            End If
            If Not IsDBNull(dr("TotalValue")) Then
                _header.AmountLabel = UiText.T("القيمة")
                ' N2 formats two decimals with group separators in the current culture, for
                ' example 1234.5 becomes 1,234.50 under en-US.
                _header.AmountText = Convert.ToDouble(dr("TotalValue")).ToString("N2")
            End If
        End If

        _timeline.SetSteps(PurchaseWorkflow.BuildTimeline(_docType, current, history))

        ' This runs after the header is filled, so for a rejected document the reject reason
        ' replaces the supplier in the party slot.
        If current = DocStatus.Rejected AndAlso status IsNot Nothing AndAlso status.Rows.Count > 0 Then
            If status.Columns.Contains("RejectReason") AndAlso Not IsDBNull(status.Rows(0)("RejectReason")) Then
                _header.PartyLabel = UiText.T("سبب الرفض")
                _header.PartyName = Convert.ToString(status.Rows(0)("RejectReason"))
            End If
        End If
    End Sub

End Class
