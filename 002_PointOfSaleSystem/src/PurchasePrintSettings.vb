' Reads three program settings for the current point and caches them in shared fields: A4 paper,
' the purchase printer, and whether unapproved documents may print. Each public property calls
' EnsureLoaded first, so the first read does the load. Later reads use the cache until Invalidate
' clears the loaded flag. ResolvedPrinterName turns the stored printer name into an installed
' printer's full name, or empty when nothing matches.
Imports DA_POS

''' <summary>
'''  إعدادات الطباعة الخاصة بمستندات المشتريات: حجم الورقة (A4) والطابعة،
'''  نفس الإعدادات التي يستخدمها المستند الافرنجي الأساسي — فلا يُخرج تقريرٌ
'''  عربيٌ حجمَ ورقة مختلفاً عن الباقي.
''' </summary>
Public NotInheritable Class PurchasePrintSettings

    ''' <summary>
    ''' Setting IDs matched against the ID column of the settings table; each value is read from
    ''' that row's Status column.
    ''' </summary>
    Private Const SettingA4 As Integer = 15
    Private Const SettingPurchasePrinter As Integer = 18
    Private Const SettingAllowUnapproved As Integer = 19

    ''' <summary>
    ''' Cache shared by all callers. When loading fails or a setting is absent, these defaults
    ''' apply: A4 off, no printer, and unapproved printing allowed.
    ''' </summary>
    Private Shared _loaded As Boolean = False
    Private Shared _a4 As Boolean = False
    Private Shared _printer As String = String.Empty
    Private Shared _allowUnapproved As Boolean = True

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Only clears the flag; the next property read reloads all three values.
    ''' </summary>
    Public Shared Sub Invalidate()
        _loaded = False
    End Sub

    Private Shared Sub EnsureLoaded()
        If _loaded Then Return
        ' The flag is set before loading, so a failed or Nothing load is not retried until
        ' Invalidate. Until then the defaults, or values from an earlier load, stay in use.
        _loaded = True
        Try
            Dim t = New DA_ProgramSettings().SelectAll(CurrentPoint())
            If t Is Nothing Then Return
            _a4 = BoolSetting(t, SettingA4, False)
            _printer = TextSetting(t, SettingPurchasePrinter, String.Empty)
            _allowUnapproved = BoolSetting(t, SettingAllowUnapproved, True)
            ' Also copies the A4 value into the shared PublicVariables.A4Invoice.
            PublicVariables.A4Invoice = _a4
        Catch ex As Exception
            PublicFunctions.Log_Error("PurchasePrintSettings", "EnsureLoaded", ex)
        End Try
    End Sub

    Private Shared Function CurrentPoint() As Integer
        Dim point As Integer
        ' A PointNo that is not a positive integer, such as empty or "0", falls back to point 1.
        If Integer.TryParse(AppSession.PointNo, point) AndAlso point > 0 Then Return point
        Return 1
    End Function

    ''' <summary>الورقة A4؟</summary>
    Public Shared ReadOnly Property IsA4() As Boolean
        Get
            EnsureLoaded()
            Return _a4
        End Get
    End Property

    ''' <summary>اسم الطابعة المحفوظة (قد يكون الشكل المختصر).</summary>
    Public Shared ReadOnly Property PrinterName() As String
        Get
            EnsureLoaded()
            Return _printer
        End Get
    End Property

    ''' <summary>هل يُسمح بطباعة المستندات غير المعتمدة؟</summary>
    Public Shared ReadOnly Property AllowUnapproved() As Boolean
        Get
            EnsureLoaded()
            Return _allowUnapproved
        End Get
    End Property

    ''' <summary>
    '''  طابعة محفوظة مركّبة فعلاً (بالاسم الكامل على الجهاز). نطابق الاسم
    '''  المخزَّن — وجزء الاختصار بعد «\» — مقابل الطابعات المركّبة.
    ''' </summary>
    Public Shared Function ResolvedPrinterName() As String
        Dim wanted As String = PrinterName
        If String.IsNullOrWhiteSpace(wanted) Then Return String.Empty

        Try
            For Each installed As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If String.Equals(installed, wanted, StringComparison.OrdinalIgnoreCase) Then
                    Return installed
                End If
                ' Matches either the full installed name or the part after its last backslash. So
                ' a stored "Printer1" matches an installed name ending in "\Printer1", and the
                ' full installed name is returned.
                Dim backslash As Integer = installed.LastIndexOf("\"c)
                Dim shortName As String = If(backslash >= 0, installed.Substring(backslash + 1), installed)
                If String.Equals(shortName, wanted, StringComparison.OrdinalIgnoreCase) Then
                    Return installed
                End If
            Next
        Catch ex As Exception
            PublicFunctions.Log_Error("PurchasePrintSettings", "ResolvedPrinterName", ex)
            Return String.Empty
        End Try

        ' Reached only when nothing matched. The miss is logged, and empty is returned so the
        ' caller keeps the default printer.
        PublicFunctions.Log_Error("PurchasePrintSettings", "ResolvedPrinterName",
                                  UiText.T("الطابعة المحفوظة غير مركّبة: ") & wanted)
        Return String.Empty
    End Function

#Region "قراءة الإعداد"

    ''' <summary>
    ''' Returns the Status of the first row whose ID (or id) column parses to the requested number.
    ''' It returns Nothing when the table, the Status column or both ID columns are missing, when no
    ''' row matches, or when the matching Status is DBNull.
    ''' </summary>
    Private Shared Function RawSetting(ByVal settings As DataTable, ByVal id As Integer) As Object
        If settings Is Nothing OrElse Not settings.Columns.Contains("Status") Then Return Nothing
        Dim idColumn As String = If(settings.Columns.Contains("ID"), "ID",
                                   If(settings.Columns.Contains("id"), "id", String.Empty))
        If idColumn.Length = 0 Then Return Nothing

        For Each row As DataRow In settings.Rows
            If IsDBNull(row(idColumn)) Then Continue For
            Dim rowId As Integer
            If Not Integer.TryParse(Convert.ToString(row(idColumn)), rowId) Then Continue For
            If rowId <> id Then Continue For
            If IsDBNull(row("Status")) Then Return Nothing
            Return row("Status")
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Tries "True"/"False" in any case first, then integers, where nonzero means true. For
    ''' example, "1" gives True, "0" gives False, and "yes" gives the fallback.
    ''' </summary>
    Private Shared Function BoolSetting(ByVal settings As DataTable, ByVal id As Integer, ByVal fallback As Boolean) As Boolean
        Dim raw As Object = RawSetting(settings, id)
        If raw Is Nothing Then Return fallback
        Dim text As String = Convert.ToString(raw).Trim()
        If text.Length = 0 Then Return fallback
        Dim parsed As Boolean
        If Boolean.TryParse(text, parsed) Then Return parsed
        Dim number As Integer
        If Integer.TryParse(text, number) Then Return number <> 0
        Return fallback
    End Function

    ''' <summary>
    ''' Unlike BoolSetting, an empty or whitespace value returns empty text rather than the
    ''' fallback.
    ''' </summary>
    Private Shared Function TextSetting(ByVal settings As DataTable, ByVal id As Integer, ByVal fallback As String) As String
        Dim raw As Object = RawSetting(settings, id)
        If raw Is Nothing Then Return fallback
        Return Convert.ToString(raw).Trim()
    End Function

#End Region

End Class
