Imports System.Data
Imports DA_POS

''' <summary>
''' Helper منفصل لتعبئة وربط ComboBox الموردين بطريقة البحث الذكي.
''' 
''' <para>
''' - يعيد استخدام cache مركزي (لا يقرأ قاعدة البيانات في كل فورم).
''' - يربط الجدول بالـ ComboBox عبر <see cref="SearchableCombo.Attach"/> بدون
'''   تغيير شكل الـ ComboBox (نفس الحدود/الخلفيات/المظهر).
''' - يستمع للحدث <see cref="GeneralApp.DataEvents.Changed"/> فيُبطل الـ cache عند أي
'''   إضافة/تعديل/حذف لأي مورّد، فتُقرأ البيانات المحدّثة عند الربط التالي.
''' </para>
''' 
''' طريقة الاستدعاء من أي Form:
''' <code>
''' SupplierCombo.Bind(cboSupplier, True)   ' true = إضافة صف "اختر" كخيار افتراضي
''' </code>
''' أو ببساطة:
''' <code>
''' SupplierCombo.Bind(cboSupplier)
''' </code>
''' </summary>
Public NotInheritable Class SupplierCombo

    Private Const ValueColumn As String = "ID"
    Private Const DisplayColumn As String = "SuppName"

    ' كاش داخلي - يُبطل تلقائياً عند تغيّر بيانات الموردين عبر GeneralApp.DataEvents.Changed.
    Private Shared _cache As DataTable = Nothing

    Private Sub New()
    End Sub

    ''' <summary>
    ''' This subscribes once, on first use of the class, for the whole process. Any entity name
    ''' starting with "DA_Suppliers." (any letter case) drops the cache.
    ''' </summary>
    Shared Sub New()
        AddHandler GeneralApp.DataEvents.Changed, Sub(entity As String)
                                                      If entity.StartsWith("DA_Suppliers.", StringComparison.OrdinalIgnoreCase) Then
                                                          _cache = Nothing
                                                      End If
                                                  End Sub
    End Sub

    ''' <summary>
    ''' يُبطل الـ cache يدوياً (مثلاً بعد إضافة مورّد من أي مكان في الكود).
    ''' في العادي لا يلزم استدعاؤها لأن الـ DataEvents تقوم بإلغائه تلقائياً.
    ''' </summary>
    Public Shared Sub Invalidate()
        _cache = Nothing
    End Sub

    ''' <summary>
    ''' يعيد جدول الموردين (من الـ cache أو يقرأه مرة واحدة من قاعدة البيانات).
    ''' </summary>
    Public Shared Function Table() As DataTable
        ' One table is shared by every form. If SelectAll returns Nothing, the next call tries
        ' again.
        If _cache IsNot Nothing Then Return _cache
        _cache = New DA_Suppliers().SelectAll()
        Return _cache
    End Function

    ''' <summary>
    ''' يربط ComboBox بجدول الموردين مع تفعيل البحث بالكتابة.
    ''' </summary>
    ''' <param name="combo">combobox موجود في الفورم (لا يغير شكله).</param>
    ''' <param name="includeAllRow">إضافة صف "اختر/الكل" للبداية.</param>
    Public Shared Sub Bind(combo As ComboBox, Optional includeAllRow As Boolean = False)
        If combo Is Nothing Then Exit Sub
        ' Without the "select" row, the cached table itself is bound, so __SearchKey is added
        ' to the shared cache. With it, a copy is bound, so the extra row never reaches the
        ' cache or other combos.
        Dim tbl = Table()
        If tbl Is Nothing Then Exit Sub
        If includeAllRow Then
            tbl = tbl.Copy()
            InsertAllRow(tbl)
        End If
        SearchableCombo.Attach(combo, tbl, ValueColumn, DisplayColumn,
                               UiText.T("اكتب اسم المورّد للبحث…"))
        ' The "select" row sits at index 0. Without it, nothing is selected and the
        ' placeholder shows.
        combo.SelectedIndex = If(includeAllRow, 0, -1)
    End Sub

    Private Shared Sub InsertAllRow(table As DataTable)
        Try
            Dim allRow As DataRow = table.NewRow()
            ' The "select" row carries value -1. Language 1 passes its text through UiText.T,
            ' and any other language gets a fixed "Select".
            allRow(ValueColumn) = -1
            allRow(DisplayColumn) = If(PublicVariables.LanguageID = Languages.Arabic,
                                       UiText.T("اختر"),
                                       "Select")
            table.Rows.InsertAt(allRow, 0)
        Catch ex As Exception
            PublicFunctions.Log_Error("SupplierCombo", "InsertAllRow", ex)
        End Try
    End Sub

End Class
