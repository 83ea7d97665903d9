Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Threading
Imports DA_POS

''' <summary>حدث اختيار سجل من عنصر البحث — يحمل السجل المختار كاملاً.
''' كل شاشة تقرأ منه ما يكفيها.</summary>
Public Class LookupSelectedEventArgs
    Inherits EventArgs
    Public ReadOnly Row As DataRow
    Public Sub New(selectedRow As DataRow)
        Me.Row = selectedRow
    End Sub
    Public ReadOnly Property Id As Integer
        Get
            ' The row must have ID, Code and Name columns. Convert.ToInt32 throws on DBNull
            ' here.
            Return Convert.ToInt32(Row("ID"))
        End Get
    End Property
    Public ReadOnly Property Code As String
        Get
            Return Convert.ToString(Row("Code"))
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return Convert.ToString(Row("Name"))
        End Get
    End Property
End Class

''' <summary>
''' عنصر تحكم واحد نحرّر به كل عناصر الاختيار، مع قائمة اقتراح منسدلة تحته.
'''
''' العقد البرمجي:
'''   - الحدث <see cref="ItemSelected"/> يُطلَق حين يُختار سجل، مهما كان طريق
'''     الاختيار. يحمل صف النتيجة كاملاً.
'''   - <see cref="SelectedRow"/> يحفظ آخر صف مُختار.
'''   - <see cref="Options"/> مقيد بالمخزن و/أو المجموعة و/أو المستخدم. <see cref="StoreIdProvider"/> يعطيه الشاشات التي يتغيّر فيها مخزن العمل.
'''   - إن وُجدت الخاصية <see cref="LocalSearch"/> تتولى الشاشة البحث بنفسها
'''     (مصدر بيانات معدّ أصلاً في الذاكرة)؛ وغير ذلك يبحث عنصر التحكم عن بعد
'''     في قاعدة البيانات.
''' </summary>
<DefaultEvent("ItemSelected")>
Public Class LookupBox
    Inherits UserControl

    Public Event ItemSelected As EventHandler(Of LookupSelectedEventArgs)
    ''' <summary>تُطلَق حين يُلغى التحديد بتغيير النص.</summary>
    Public Event SelectionCleared As EventHandler
    ''' <summary>تُطلَق بمفتاح الإدخال حين يكون الحقل فارغاً (لا نص) — فتضع
    ''' شاشتك معالجها هنا وتفتح مثلاً عنصر بحث بلا نص.</summary>
    Public Event EmptyEnter As EventHandler

    Private ReadOnly _text As New TextBox
    Private ReadOnly _button As New Button
    Private ReadOnly _timer As New System.Windows.Forms.Timer
    Private ReadOnly _tip As New ToolTip

    Private _popup As LookupPopup
    Private _cts As CancellationTokenSource
    Private _seq As Integer
    Private _searching As Boolean
    Private _suppress As Boolean
    Private _selected As DataRow
    Private _hooked As Form
    Private _placeholder As String = ""

    ' رسالة CueBanner في TextBox: لا تُرسم إلا حين يكون الحقل خاوياً.
    Private Const EM_SETCUEBANNER As Integer = &H1501

    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Unicode)>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As String) As IntPtr
    End Function

    Public Sub New()
        Height = 28
        MinimumSize = New Size(120, 24)
        Font = ModernTheme.BodyFont

        _text.BorderStyle = BorderStyle.FixedSingle
        _text.Dock = DockStyle.Fill
        _text.Font = ModernTheme.BodyFont

        _button.Text = "…"
        _button.Width = 34
        _button.FlatStyle = FlatStyle.Flat
        _button.FlatAppearance.BorderColor = ModernTheme.Border
        _button.BackColor = ModernTheme.Surface
        _button.TabStop = False
        _button.Cursor = Cursors.Hand
        _tip.SetToolTip(_button, UiText.T("بحث متقدّم (F4)"))

        Controls.Add(_text)
        Controls.Add(_button)
        PlaceButton()

        AddHandler _text.TextChanged, AddressOf OnInputChanged
        AddHandler _text.Leave, Sub()
                                    ' Leave fires before focus settles. Posting defers the
                                    ' check, so focus moving inside this control, such as to
                                    ' the "…" button, keeps the list open.
                                    SafeUI.Post(Me, Sub()
                                                        If Not ContainsFocus Then HidePopup()
                                                    End Sub)
                                End Sub
        AddHandler _button.Click, AddressOf OpenDialog
        ' نقر داخل حقل فارغ يفتح جدول عناصر هذا النوع كاملاً، ما لم تكن
        ' القائمة مفتوحة أصلاً.
        AddHandler _text.MouseUp, Sub()
                                      ' An empty click search only runs for an editable,
                                      ' enabled field with blank text.
                                      If Not (Not _text.ReadOnly AndAlso _text.Enabled) _
                                         OrElse _text.Text.Trim().Length > 0 Then Return
                                      If _popup IsNot Nothing AndAlso _popup.Visible Then Return
                                      StartSearch(String.Empty, False, True)
                                  End Sub
        AddHandler _timer.Tick, Sub()
                                    ' Stopping first makes the debounce fire once per pause in
                                    ' typing.
                                    _timer.Stop()
                                    StartSearch(_text.Text.Trim(), False)
                                End Sub
    End Sub

#Region " الخصائص "

    <Category("Lookup")> Public Property Kind As DA_Lookup.Kinds = DA_Lookup.Kinds.Item
    <Category("Lookup")> Public Property MinChars As Integer = 2
    <Category("Lookup")> Public Property DebounceMs As Integer = 300
    <Category("Lookup")> Public Property MaxResults As Integer = 200
    <Category("Lookup")> Public Property ClearAfterSelect As Boolean
    <Browsable(False)> Public Property Options As New DA_Lookup.Options

    ''' <summary>مصدر معرف المخزن الحالي عند شاشات تغيّر المخزن داخل نفس
    ''' الشاشة مثل استعلام الأرصدة. إذا أعادت القيمة Nothing فلا يُطبّق فلتر
    ''' المخزن ولا تظهر كمية المخزن في النتائج.</summary>
    <Browsable(False)> Public Property StoreIdProvider As Func(Of Integer?)
    ''' <summary>مصدر بيانات محلي تتولى الشاشة البحث فيه (الجدول المحمّل في
    ''' الذاكرة). مُعامِلا الدالة: نص البحث والحد الأقصى للنتائج.</summary>
    <Browsable(False)> Public Property LocalSearch As Func(Of String, Integer, DataTable)
    ''' <summary>إجراء يُستدعى حين لا يُسفر البحث بمفتاح الإدخال عن أي نتيجة —
    ''' مثلاً فتح شاشة إضافة عنصر جديد. المُعامِل هو النص المكتوب.</summary>
    <Browsable(False)> Public Property NoMatchAction As Action(Of String)
    <Category("Lookup")> Public Property NoMatchHint As String = "لا توجد نتائج"
    <Category("Lookup")> Public Property PopupWidth As Integer = 640
    <Category("Lookup")> Public Property PopupRows As Integer = 10
    <Category("Lookup")> Public Property PopupRowHeight As Integer = 26
    ''' <summary>حجم خط صفوف نافذة النتائج المنسدلة (pt) — 0 يعني خط الواجهة الافتراضي.</summary>
    <Category("Lookup")> Public Property PopupFontSize As Single = 0

    <Category("Lookup")>
    Public Property ShowAdvanced As Boolean
        Get
            Return _button.Visible
        End Get
        Set(value As Boolean)
            _button.Visible = value
        End Set
    End Property

    ''' <summary>نص كامن يظهر حين يكون الصندوق فارغاً.</summary>
    <Category("Lookup")>
    Public Property Placeholder As String
        Get
            Return _placeholder
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so the cue message always receives a
            ' string.
            _placeholder = If(value, "")
            ApplyCueBanner()
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return _text.Text
        End Get
        Set(value As String)
            _text.Text = value
        End Set
    End Property

    ''' <summary>آخر صف مُختار.</summary>
    <Browsable(False)> Public ReadOnly Property SelectedRow As DataRow
        Get
            Return _selected
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property SelectedId As Integer?
        Get
            ' A DBNull ID is reported as Nothing rather than throwing.
            Return If(_selected Is Nothing OrElse IsDBNull(_selected("ID")),
                      CType(Nothing, Integer?), Convert.ToInt32(_selected("ID")))
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property SelectedCode As String
        Get
            Return If(_selected Is Nothing, Nothing, Convert.ToString(_selected("Code")))
        End Get
    End Property

    ''' <summary>حقل الإدخال نفسه، للشاشات التي تتحكم فيه من الخارج.</summary>
    <Browsable(False)> Public ReadOnly Property Input As TextBox
        Get
            Return _text
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property IsPopupOpen As Boolean
        Get
            Return _popup IsNot Nothing AndAlso _popup.Visible
        End Get
    End Property

#End Region

#Region " الوصول البرمجي "

    Public Sub Clear()
        ' _suppress keeps OnInputChanged from clearing the selection or starting a search for
        ' this programmatic text change.
        _suppress = True
        _text.Text = ""
        _suppress = False
        ' Clear resets the selection without raising SelectionCleared.
        _selected = Nothing
        HidePopup()
    End Sub

    ''' <summary>تحديد سجل من خارج العنصر دون إطلاق الحدث.</summary>
    Public Sub SetSelection(row As DataRow)
        ' لا يُطلق الحدث عمداً: هو تحديد برمجي يعكس اختياراً جرى مسبقاً،
        ' لا اختياراً جديداً.
        _selected = row
        _suppress = True
        _text.Text = If(row Is Nothing, "", Convert.ToString(row("Name")))
        _suppress = False
    End Sub

    Public Function CurrentOptions() As DA_Lookup.Options
        ' A fresh Options object is built per call, so the search thread works on its own
        ' instance rather than on the shared Options property.
        Dim o As New DA_Lookup.Options() With {
            .IncludeInactive = Options.IncludeInactive,
            .ProductScope = Options.ProductScope,
            .GroupID = Options.GroupID,
            .PostableOnly = Options.PostableOnly,
            .UserID = If(Options.UserID, If(AppSession.UserID <= 0, CType(Nothing, Integer?), AppSession.UserID)),
            .StoreID = Options.StoreID
        }
        ' When a provider is set it always overrides Options.StoreID, even when it returns
        ' Nothing. Nothing drops the store filter.
        If StoreIdProvider IsNot Nothing Then o.StoreID = StoreIdProvider.Invoke()
        Return o
    End Function

    ''' <summary>فتح نافذة البحث المتقدّم.</summary>
    Public Sub OpenDialog()
        HidePopup()
        _timer.Stop()
        CancelRunning()
        ' The dialog is disposed when it closes. Choose runs only for OK with a row.
        Using dlg As New LookupDialog(Kind, _text.Text.Trim(), CurrentOptions())
            If dlg.ShowDialog(FindForm()) = DialogResult.OK AndAlso dlg.SelectedRow IsNot Nothing Then
                Choose(dlg.SelectedRow)
            End If
        End Using
        ' Focus always returns to the text box, even when the dialog is canceled.
        _text.Focus()
    End Sub

#End Region

#Region " الإدخال "
    'أحداث الشاشة بالنسبة إلى Text
    Private Sub OnInputChanged(sender As Object, e As EventArgs)
        If _suppress Then Return

        ' اتركه عند اختلاف النص عن المُختار إلى أن يكتب ويُختار شيء جديد.
        If _selected IsNot Nothing Then
            _selected = Nothing
            RaiseEvent SelectionCleared(Me, EventArgs.Empty)
        End If

        _timer.Stop()
        CancelRunning()

        ' Math.Max keeps at least one character required. A MinChars of 0 or less behaves as
        ' 1.
        If _text.Text.Trim().Length < Math.Max(1, MinChars) Then
            HidePopup()
        Else
            ' المصدر المحلي يُبحث فيه فوراً مع كل حرف مكتوب.
            If LocalSearch IsNot Nothing Then
                StartSearch(_text.Text.Trim(), False)
            Else
                ' Timer.Interval rejects values of 0 or less, so the debounce is clamped.
                ' DebounceMs = 0 gives 50 ms, and 300 stays 300.
                _timer.Interval = Math.Max(50, DebounceMs)
                _timer.Start()
            End If
        End If
    End Sub

    ''' <summary>إلغاء الاستجابة الجارية، وإلا فجّرت استجابة لنص سبق كتابته
    ''' على نتائج لا تخصّه.</summary>
    Private Sub CancelRunning()
        If _cts IsNot Nothing Then
            ' Cancel can throw if a callback registered on the token throws. The source is
            ' disposed regardless.
            Try : _cts.Cancel() : Catch : End Try
            _cts.Dispose()
            _cts = Nothing
            _seq += 1
        End If
        ' Clearing the flag lets Enter pick from the list again after a cancel.
        _searching = False
    End Sub

    Private Sub StartSearch(searchText As String, chooseWhenSure As Boolean, Optional allowEmpty As Boolean = False)
        ' AndAlso binds tighter than OrElse. The search is skipped when the text is empty and
        ' allowEmpty is False, or when there is no handle yet, because BeginInvoke needs one.
        If String.IsNullOrEmpty(searchText) AndAlso Not allowEmpty OrElse Not IsHandleCreated Then Return

        CancelRunning()

        ' المصدر المحلي يتولّاه المستدعي نفسه — مثلاً الأصناف محمّلة في
        ' الذاكرة. فرع قاعدة البيانات يعود بالنتيجة إلى خيط الواجهة.
        If LocalSearch IsNot Nothing Then
            _seq += 1
            EnsurePopup()
            ' The local search runs synchronously on the UI thread for every keystroke. Its
            ' table goes straight to Present without a sequence check.
            Present(LocalSearch.Invoke(searchText, Math.Max(1, MaxResults)), searchText, chooseWhenSure)
        Else
            _seq += 1
            Dim mySeq As Integer = _seq
            _cts = New CancellationTokenSource()
            Dim token = _cts.Token
            Dim opts = CurrentOptions()
            Dim searchKind = Me.Kind
            Dim take = Math.Max(1, MaxResults)
            _searching = True

            EnsurePopup()
            ' The list opens with a loading state before any rows arrive.
            _popup.ShowLoading(Me)

            ' The kind, options and row limit are read into locals on the UI thread. The
            ' background search never touches control properties, and later changes to them do
            ' not affect a search already running.
            Task.Run(Function() New DA_Lookup().Search(searchKind, searchText, take, 0, opts, token)) _
                .ContinueWith(
                    Sub(t As Task)
                        ' الشاشة إن أُغلقت أو لم يُنشأ مقبض التحكّم بعد.
                        If IsDisposed OrElse Not IsHandleCreated Then Return
                        Try
                            ' The handle can be destroyed between the check above and this
                            ' call. BeginInvoke then throws, and the result is dropped with no
                            ' UI to update.
                            BeginInvoke(Sub() OnResults(mySeq, searchText, DirectCast(t, Task(Of DataTable)), chooseWhenSure))
                        Catch
                        End Try
                    End Sub)
        End If
    End Sub

    Private Sub OnResults(mySeq As Integer, searchText As String, t As Task(Of DataTable), chooseWhenSure As Boolean)
        ' Results from any search other than the latest are dropped. Every StartSearch and
        ' every local search increments _seq, so a slow database reply for older text never
        ' replaces newer results.
        If mySeq <> _seq Then Return
        _searching = False

        ' A canceled task carries no exception, so it only closes the list. A faulted one is
        ' logged and its message shown in the list.
        If t.IsFaulted OrElse t.IsCanceled Then
            Dim ex = If(t.Exception Is Nothing, Nothing, t.Exception.GetBaseException())
            If ex IsNot Nothing Then
                PublicFunctions.Log_Error("LookupBox", "Search " & DA_Lookup.KindName(Kind), ex)
                _popup.ShowMessage(Me, UiText.T("تعذّر البحث: ") & ex.Message)
            Else
                HidePopup()
            End If
            Return
        End If

        Present(t.Result, searchText, chooseWhenSure)
    End Sub

    Private Sub Present(rows As DataTable, searchText As String, chooseWhenSure As Boolean)
        ' عند طلب الاختيار: إن وُجدت نتيجة واحدة أو طابق رمز الأولى النص
        ' المكتوب اختيرت تلقائياً.
        If chooseWhenSure AndAlso rows.Rows.Count > 0 Then
            ' Only the first row's Code is compared, ignoring case. With several rows and no
            ' exact code on the first, the list is shown instead of choosing.
            Dim only As DataRow = rows.Rows(0)
            If rows.Rows.Count = 1 OrElse
               String.Equals(Convert.ToString(only("Code")), searchText, StringComparison.OrdinalIgnoreCase) Then
                Choose(only)
                Return
            End If
        End If

        If rows.Rows.Count = 0 Then
            If chooseWhenSure AndAlso NoMatchAction IsNot Nothing Then
                HidePopup()
                NoMatchAction.Invoke(searchText)
            Else
                _popup.ShowMessage(Me, NoMatchHint)
            End If
        Else
            ' The store quantity column is requested only when a store ID is in effect.
            _popup.ShowRows(Me, rows, Kind, CurrentOptions().StoreID.HasValue)
        End If
    End Sub


    ''' <summary>اختيار سجل.</summary>
    Private Sub Choose(row As DataRow)
        _timer.Stop()
        CancelRunning()
        HidePopup()
        _selected = row

        _suppress = True
        ' The text is set before ItemSelected, so handlers see the final text. SelectAll comes
        ' after, so typing replaces the chosen name.
        _text.Text = If(ClearAfterSelect, "", Convert.ToString(row("Name")))
        _suppress = False

        RaiseEvent ItemSelected(Me, New LookupSelectedEventArgs(row))

        If Not ClearAfterSelect Then _text.SelectAll()
    End Sub

#End Region

#Region " المفاتيح "

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Keys are handled only while the inner text box has focus.
        If _text.Focused AndAlso HandleKey(keyData) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Friend Function HandleKey(keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Down, Keys.Up, Keys.PageDown, Keys.PageUp
                If IsPopupOpen AndAlso _popup.HasRows Then
                    ' Down moves 1 row, Up moves -1, PageDown moves 8, and PageUp moves -8.
                    _popup.MoveSelection(If(keyData = Keys.Down, 1,
                                            If(keyData = Keys.Up, -1,
                                            If(keyData = Keys.PageDown, 8, -8))))
                    Return True
                End If
                ' Down with text but no open list reruns the search at once, skipping the
                ' debounce.
                If keyData = Keys.Down AndAlso _text.Text.Trim().Length > 0 Then
                    _timer.Stop()
                    StartSearch(_text.Text.Trim(), False)
                    Return True
                End If

            Case Keys.Enter
                ' Enter takes the highlighted row only when no search is running and no
                ' debounce is pending. Otherwise that row could belong to text that has since
                ' changed.
                If IsPopupOpen AndAlso _popup.HasRows AndAlso
                   Not _searching AndAlso Not _timer.Enabled Then
                    Choose(_popup.Current)
                    Return True
                End If
                If _text.Text.Trim().Length > 0 Then
                    ' Returning False lets Enter reach the form when a record is already
                    ' chosen and the list is closed, so the key is not swallowed here.
                    If _selected IsNot Nothing AndAlso Not IsPopupOpen Then Return False
                    _timer.Stop()
                    StartSearch(_text.Text.Trim(), True)
                    Return True
                End If
                ' حقل فارغ: تُطلَق EmptyEnter لتتصرّف الشاشة.
                RaiseEvent EmptyEnter(Me, EventArgs.Empty)
                ' Enter on a blank field is always consumed, whether or not EmptyEnter has
                ' handlers.
                Return True

            Case Keys.Escape
                If IsPopupOpen Then
                    _timer.Stop()
                    CancelRunning()
                    HidePopup()
                    Return True
                End If

            Case Keys.F4
                If _button.Visible Then OpenDialog()
                ' F4 is consumed even when the advanced button is hidden.
                Return True
        End Select
        Return False
    End Function

#End Region

#Region " النافذة المنبثقة "

    Private Sub EnsurePopup()
        ' A popup that was disposed is recreated, with a fresh Picked handler.
        If _popup IsNot Nothing AndAlso Not _popup.IsDisposed Then Return
        _popup = New LookupPopup()
        AddHandler _popup.Picked, Sub(row)
                                      Choose(row)
                                      ' Focus returns to the text box after a mouse pick, so
                                      ' keyboard entry can continue.
                                      _text.Focus()
                                  End Sub
    End Sub

    Private Sub HidePopup()
        If _popup IsNot Nothing AndAlso Not _popup.IsDisposed AndAlso _popup.Visible Then _popup.Hide()
    End Sub

    ' الزر على يسار الحقل في الاتجاه من اليمين إلى اليسار، وعلى يمينه خلاف ذلك.
    Private Sub PlaceButton()
        ' In right-to-left layout the button docks left of the field, otherwise right.
        _button.Dock = If(RightToLeft = RightToLeft.Yes, DockStyle.Left, DockStyle.Right)
    End Sub

    Protected Overrides Sub OnRightToLeftChanged(e As EventArgs)
        MyBase.OnRightToLeftChanged(e)
        PlaceButton()
    End Sub

#End Region

#Region " دورة الحياة "
    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        ' FindForm can return Nothing until the control is placed on a form. Hooking is
        ' retried on parent change and on handle creation.
        HookForm()
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        HookForm()
        ApplyCueBanner()
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Visible Then HidePopup()
    End Sub

    Private Sub HookForm()
        Dim f = FindForm()
        ' The same form is never subscribed twice.
        If f Is _hooked Then Return
        If _hooked IsNot Nothing Then
            RemoveHandler _hooked.Move, AddressOf OnFormChanged
            RemoveHandler _hooked.Resize, AddressOf OnFormChanged
            RemoveHandler _hooked.Deactivate, AddressOf OnFormChanged
        End If
        _hooked = f
        If f IsNot Nothing Then
            AddHandler f.Move, AddressOf OnFormChanged
            AddHandler f.Resize, AddressOf OnFormChanged
            AddHandler f.Deactivate, AddressOf OnFormChanged
        End If
    End Sub

    Private Sub OnFormChanged(sender As Object, e As EventArgs)
        ' Moving, resizing or deactivating the form closes the list.
        HidePopup()
    End Sub

    Private Sub ApplyCueBanner()
        ' The cue banner needs a handle. OnHandleCreated applies it again once the handle
        ' exists.
        If Not _text.IsHandleCreated Then Return
        ' A wParam of 1 keeps the cue text visible while the empty box has focus.
        SendMessage(_text.Handle, EM_SETCUEBANNER, New IntPtr(1), _placeholder)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            _timer.Stop()
            CancelRunning()
            _timer.Dispose()
            _tip.Dispose()
            If _popup IsNot Nothing Then _popup.Dispose()
            ' Unhooking stops the form's events from referencing this disposed control.
            HookFormRelease()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub HookFormRelease()
        If _hooked Is Nothing Then Return
        RemoveHandler _hooked.Move, AddressOf OnFormChanged
        RemoveHandler _hooked.Resize, AddressOf OnFormChanged
        RemoveHandler _hooked.Deactivate, AddressOf OnFormChanged
        _hooked = Nothing
    End Sub

#End Region

End Class
