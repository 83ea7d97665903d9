Imports DA_POS.DA_Accounting

''' <summary>The single source of truth for which accounting ENGINE an action in the app should talk to.
'''
''' <para>The app does NOT post accounting itself; it is a thin client. The answer comes from
''' <c>Acc_Settings ('AccountingMode')</c>, read from the server (<see cref="DA_Accounting.Mode"/>):
'''   - EXTERNAL  iff a separate financial database is configured (<see cref="GeneralApp.Connection.ConStrAcc"/> set)
'''     AND Mode is "External"; the entries are then NOT posted here.
'''   - otherwise, with Mode "Internal", the app asks the server to post each document.</para>
''' </summary>
Public NotInheritable Class AccountingPosting

    '! Cached read of the server-held mode with a short TTL, so a grid page load does not spam the server while a switch
    '! still propagates quickly. A settings page calls ForgetMode() right after it saves.
    Private Shared _mode As String
    ''' <summary>
    ''' MinValue together with a Nothing _mode forces a server read on first use.
    ''' </summary>
    Private Shared _modeAt As DateTime = DateTime.MinValue

    Private Sub New()
    End Sub

    ''' <summary>The server-held accounting mode - "Internal" or "External". Cached for a minute.</summary>
    Public Shared Function Mode() As String
        ' A value read at time t is served until t + 60 s. When the server returns Nothing, the
        ' cache stays empty and every call reads again.
        If _mode Is Nothing OrElse (DateTime.Now - _modeAt).TotalSeconds > 60 Then
            Try
                _mode = New DA_POS.DA_Accounting().Mode()
            Catch ex As Exception
                PublicFunctions.Log_Error("AccountingPosting", "Mode", ex)
                '! an unreadable mode counts as External for this call only
                _mode = Nothing
                Return "External"
            End Try
            ' A failure returns before the time is stamped, so the next call reads again.
            _modeAt = DateTime.Now
        End If
        Return _mode
    End Function

    ''' <summary>Drops the cached mode so the next read goes to the server (call right after saving it).</summary>
    Public Shared Sub ForgetMode()
        ' Clearing _mode alone is enough, because Mode() tests it before the age.
        _mode = Nothing
    End Sub

    ''' <summary>True when accounting is handed to an external engine.</summary>
    Public Shared Function UseExternal() As Boolean
        ' Nothing compares equal to "" in VB, so an unset ConStrAcc counts as empty. With mode
        ' External and no ConStrAcc this returns False, while Post still skips because the mode is
        ' not Internal.
        Return GeneralApp.Connection.ConStrAcc <> "" AndAlso String.Equals(Mode(), "External", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Posts a document into the internal books. Does NOTHING unless the mode is Internal. When the server
    ''' queues the posting instead, a short notice says so; the document itself is never touched by it.</summary>
    ''' <param name="sourceType">SALE, SALE_RETURN, PURCHASE, PURCHASE_RETURN, STOCK_COUNT, RECEIPT, PAYMENT or EXPENSE</param>
    ''' <param name="sourceId">The document's ID</param>
    ''' <param name="branchId">The branch the document belongs to</param>
    Public Shared Sub Post(sourceType As String, sourceId As Long, branchId As Integer)
        ' Any mode other than Internal, compared case-insensitively, skips posting.
        If Not String.Equals(Mode(), "Internal", StringComparison.OrdinalIgnoreCase) Then Return
        Try
            Dim rows As DataRow = New DA_POS.DA_Accounting().PostDocument(sourceType, sourceId, branchId, AppSession.UserID)
            ' Only QUEUED is reported, and any other Result passes silently. A missing row or
            ' column throws and is handled below like a failed posting.
            If Convert.ToString(rows("Result")) = "QUEUED" Then
                '! the document is fine - the BOOKING is what was parked
                Dim why As String = Convert.ToString(rows("Message"))
                PublicFunctions.Log_Error("AccountingPosting", "Queued " & sourceType & ":" & sourceId, why)
                Notify(UiText.T("لم يُرحَّل قيد ") & Describe(sourceType) & " " & sourceId & " — " & why & UiText.T(" (المحاسبة ← المعلّقة)"))
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error("AccountingPosting", "Post " & sourceType & ":" & sourceId, ex)
            '! the document is saved, the posting failed - tell whoever is in front of the screen
            Notify(UiText.T("تعذّر الترحيل المحاسبي لـ ") & Describe(sourceType) & " " & sourceId & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>Reverses whatever was posted for a source document.</summary>
    Public Shared Sub ReverseSource(sourceType As String, sourceId As Long, branchId As Integer)
        If Not String.Equals(Mode(), "Internal", StringComparison.OrdinalIgnoreCase) Then Return
        Try
            ' Only FAILED raises a notice. Exceptions here are logged but never shown.
            Select Case New DA_POS.DA_Accounting().ReverseSource(sourceType, sourceId, branchId, AppSession.UserID)
                Case "FAILED" : Notify(UiText.T("تعذّر عكس قيد ") & Describe(sourceType) & " " & sourceId & UiText.T(" — راجع المحاسبة ← القيود."))
            End Select
        Catch ex As Exception
            PublicFunctions.Log_Error("AccountingPosting", "Reverse " & sourceType & ":" & sourceId, ex)
        End Try
    End Sub

    Private Shared Function Describe(sourceType As String) As String
        Select Case sourceType
            Case "SALE" : Return "الفاتورة"
            Case "SALE_RETURN" : Return "المرتجع"
            Case "PURCHASE" : Return "فاتورة الشراء"
            Case "PURCHASE_RETURN" : Return "مرتجع الشراء"
            Case "STOCK_COUNT" : Return "الجرد"
            Case "RECEIPT" : Return "سند القبض"
            Case "PAYMENT" : Return "سند الصرف"
            Case "EXPENSE" : Return "المصروف"
            Case Else : Return sourceType
        End Select
    End Function

    '! Best effort: toasts need a live owner form; the notice is nice-to-have, the ERROR LOG above is the record
    Private Shared Sub Notify(message As String)
        Try
            ' ActiveForm is Nothing when the app is not in the foreground, and the notice is
            ' dropped then.
            Dim owner As Form = Form.ActiveForm
            If owner IsNot Nothing Then Toast.Warn(owner, message)
        Catch
        End Try
    End Sub

End Class
