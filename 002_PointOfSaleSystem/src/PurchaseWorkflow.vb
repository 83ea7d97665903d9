''' <summary>
'''  الآلة المنطقية لمراحل المشتريات: أي إجراء متاح لأيّ نوع مستند وحالة معيّنة،
'''  وما الاسم العربي لكلّ فعل، وما اللون الذي يعكس طابعه (موافقة خضراء،
'''  رفض/إلغاء أحمر، زرّ أساسي للإجراء الرئيسي).
'''
'''  تعتمد هذه الآلة ثلاثتها الأنواع الجديدة (طلب شراء، أمر شراء، عرض مورّد)،
'''  وتقبل نوع المستند القديم كما-هو (Purchase) للتوافق العكسي، فتعيد له
'''  نفس سلوك الحالة السابقة دون التأثير على الأنواع الجديدة.
''' </summary>
Public NotInheritable Class PurchaseWorkflow

    Private Sub New()
    End Sub

#Region "تسمية الإجراء"

    ''' <summary>الاسم العربي المعروض على الزر لكل إجراء سلوكي.</summary>
    Public Shared Function ActionLabel(ByVal action As PurchaseAction) As String
        ' LanguageID 2 uses fixed English strings. Every other language goes through UiText.T.
        If PublicVariables.LanguageID = Languages.English Then
            ' إنجليزي
            Select Case action
                Case PurchaseAction.Submit : Return "Submit for Approval"
                Case PurchaseAction.Approve : Return "Approve"
                Case PurchaseAction.Reject : Return "Reject"
                Case PurchaseAction.Cancel : Return "Cancel"
                Case PurchaseAction.Reopen : Return "Reopen"
                Case PurchaseAction.Send : Return "Send to Supplier"
                Case PurchaseAction.Close : Return "Close"
                ' An unknown action shows a dash instead of failing.
                Case Else : Return "—"
            End Select
        Else
            Select Case action
                Case PurchaseAction.Submit : Return UiText.T("إرسال للموافقة")
                Case PurchaseAction.Approve : Return UiText.T("موافقة")
                Case PurchaseAction.Reject : Return UiText.T("رفض")
                Case PurchaseAction.Cancel : Return UiText.T("إلغاء")
                Case PurchaseAction.Reopen : Return UiText.T("إعادة فتح")
                Case PurchaseAction.Send : Return UiText.T("إرسال للمورّد")
                Case PurchaseAction.Close : Return UiText.T("إقفال")
                Case Else : Return "—"
            End Select
        End If
    End Function

    ''' <summary>حالة المستند بعد تنفيذ الإجراء فوراً.</summary>
    Public Shared Function ResultingStatus(ByVal action As PurchaseAction) As DocStatus
        ' The result depends only on the action, not on the document type or current status. The
        ' transition is not validated here; CanPerform does that.
        Select Case action
            Case PurchaseAction.Submit : Return DocStatus.PendingApproval
            Case PurchaseAction.Approve : Return DocStatus.Approved
            Case PurchaseAction.Reject : Return DocStatus.Rejected
            Case PurchaseAction.Cancel : Return DocStatus.Cancelled
            Case PurchaseAction.Reopen : Return DocStatus.Draft
            Case PurchaseAction.Send : Return DocStatus.Sent
            Case PurchaseAction.Close : Return DocStatus.Completed
            ' An unknown action maps to Draft.
            Case Else : Return DocStatus.Draft
        End Select
    End Function

#End Region

#Region "الإجراءات المتاحة لكل حالة"

    ''' <summary>الإجراءات السليمة لهذه الحالة، مرتبة من الرئيسي إلى الثانوي.</summary>
    Public Shared Function AvailableActions(ByVal docType As PurchaseDocType,
                                            ByVal status As DocStatus) As PurchaseAction()

        ' تراجع للمستندات الخفيفة التي لا تخضع للاعتماد — مثل بند المشتريات
        ' القديم: مُستند مرن يمرّ بالمسودة ثم الإقفال مباشرة.
        If Not PurchaseDocTypeInfo.RequiresApproval(docType) Then
            ' Types that need no approval use a short cycle: Draft, then Close to Completed or
            ' Cancel. Completed can still be cancelled, and Cancelled reopens to Draft.
            Select Case status
                Case DocStatus.Draft
                    Return {PurchaseAction.Close, PurchaseAction.Cancel}
                Case DocStatus.Completed
                    Return {PurchaseAction.Cancel}
                Case DocStatus.Cancelled
                    Return {PurchaseAction.Reopen}
                Case Else
                    Return {}
            End Select
        End If

        Select Case status
            Case DocStatus.Draft
                ' The first element is the primary action.
                Return {PurchaseAction.Submit, PurchaseAction.Cancel}

            Case DocStatus.PendingApproval
                Return {PurchaseAction.Approve, PurchaseAction.Reject, PurchaseAction.Cancel}

            Case DocStatus.Approved
                ' أمر الشراء المعتمد يُرسَل للمورّد؛ غيره يُقفل.
                If docType = PurchaseDocType.PurchaseOrder Then
                    Return {PurchaseAction.Send, PurchaseAction.Cancel}
                End If
                Return {PurchaseAction.Close, PurchaseAction.Cancel}

            Case DocStatus.Sent
                Return {PurchaseAction.Close, PurchaseAction.Cancel}

            ' Reopen leads to Draft, so a rejected document has to be submitted and approved
            ' again.
            Case DocStatus.Rejected, DocStatus.Cancelled
                Return {PurchaseAction.Reopen}

            ' PartiallyReceived, FullyReceived, Invoiced and Completed offer no actions for
            ' approval types.
            Case Else
                Return {}
        End Select
    End Function

    ''' <summary>هل الفعل سليم لهذه الحالة؟ (الحراسة الصلبة قبل تنفيذ أيّ إجراء.)</summary>
    Public Shared Function CanPerform(ByVal docType As PurchaseDocType,
                                      ByVal status As DocStatus,
                                      ByVal action As PurchaseAction) As Boolean
        ' Checking against AvailableActions keeps the guard and the offered buttons from
        ' disagreeing.
        For Each available As PurchaseAction In AvailableActions(docType, status)
            If available = action Then Return True
        Next
        return False
    End Function

    ''' <summary>
    '''  هل يُعرض زرّ «تعديل» للمستخدم؟ — مستندات الاعتماد قابلة للتعديل
    '''  في المسودّة فقط، والمستندات التي لا تخضع للاعتماد في المسودّة
    '''  والمقفلة.
    ''' </summary>
    Public Shared Function CanEdit(ByVal docType As PurchaseDocType,
                                   ByVal status As DocStatus) As Boolean
        If Not PurchaseDocTypeInfo.RequiresApproval(docType) Then
            ' A completed document can still be edited, but only for types without approval.
            Return status = DocStatus.Draft OrElse status = DocStatus.Completed
        End If

        Return status = DocStatus.Draft
    End Function

#End Region

#Region "سلوك الإدخال (سبب الرفض، التعليق، التأكيد)"

    ''' <summary>هل يجب على المستخدم ملء سبب قبل التنفيذ؟ (الرفض، الإلغاء.)</summary>
    Public Shared Function RequiresReason(ByVal action As PurchaseAction) As Boolean
        ' Reject and Cancel are the same pair in RequiresReason and NeedsConfirmation. Change both
        ' together.
        Return action = PurchaseAction.Reject OrElse action = PurchaseAction.Cancel
    End Function

    ''' <summary>
    '''  هل نضع تعليقاً مُقترحاً (يستطيع المستخدم تعديله قبل الحفظ)؟
    '''  نحصر ذلك في الموافقة وإعادة الفتح كي لا نزيد ازدحام النوافذ.
    ''' </summary>
    Public Shared Function SuggestsComment(ByVal action As PurchaseAction) As Boolean
        Return action = PurchaseAction.Approve OrElse action = PurchaseAction.Reopen
    End Function

    ''' <summary>
    '''  هل يحتاج الإجراء استيضاحاً إضافياً (رسالة تأكيد) قبل التنفيذ؟  الأفعال
    '''  الهدّامة (إلغاء، رفض) تُأكّد بضغطة ثانية لئلا تنفذ بالخطأ.
    ''' </summary>
    Public Shared Function NeedsConfirmation(ByVal action As PurchaseAction) As Boolean
        Return action = PurchaseAction.Cancel OrElse action = PurchaseAction.Reject
    End Function

#End Region

#Region "لون الإجراء"

    ''' <summary>اللون الذي يُرمز به للإجراء (زرّ الموافقة أخضر، الرفض/الإلغاء أحمر…).</summary>
    Public Shared Function ActionTone(ByVal action As PurchaseAction) As Color
        Select Case action
            Case PurchaseAction.Approve
                Return ModernTheme.Success
            Case PurchaseAction.Reject, PurchaseAction.Cancel
                Return ModernTheme.Danger
            Case PurchaseAction.Submit, PurchaseAction.Send
                Return ModernTheme.Info
            Case Else
                ' Reopen, Close and unknown actions use the secondary text colour.
                Return ModernTheme.TextSecondary
        End Select
    End Function

#End Region

#Region "بناء المسار الزمني"

    ''' <summary>
    '''  بناء **المسار الزمني** لمستند.
    '''
    '''  *  الخطوات المنجزة تأتي من سجل الأحداث (history) مع اسم المستخدم
    '''    والتاريخ والتعليق.
    '''  *  المراحل التالية تُضاف كـ«مستقبلية» بحسب نوع المستند.
    '''  *  آخر خطوة منجزة تُعلّم «حالية».
    ''' </summary>
    Public Shared Function BuildTimeline(ByVal docType As PurchaseDocType,
                                         ByVal currentStatus As DocStatus,
                                         ByVal history As DataTable) As List(Of TimelineStep)
        Dim steps As New List(Of TimelineStep)()

        ' الخطوات المنجزة.
        If history IsNot Nothing Then
            ' Rows are kept in table order and are not sorted by ActionDate here.
            For Each row As DataRow In history.Rows
                Dim action As PurchaseAction
                Try
                    ' A missing, null or non-numeric ActionID throws here and the row is skipped.
                    ' An unknown number still passes and gets the dash label.
                    action = CType(Convert.ToInt32(row("ActionID")), PurchaseAction)
                Catch ex As Exception
                    Continue For ' صف تالف أو قيمة غير معروفة.
                End Try

                Dim step_ As New TimelineStep() With {
                    .Title = ActionLabel(action),
                    .Tone = ActionTone(action)
                }
                ' Optional columns are checked for each row. If one is absent or null, that field
                ' of the step stays empty.
                If history.Columns.Contains("UserName") AndAlso Not IsDBNull(row("UserName")) Then
                    step_.UserName = Convert.ToString(row("UserName"))
                End If
                If history.Columns.Contains("ActionDate") AndAlso Not IsDBNull(row("ActionDate")) Then
                    step_.When = Convert.ToDateTime(row("ActionDate"))
                End If
                If history.Columns.Contains("Comment") AndAlso Not IsDBNull(row("Comment")) Then
                    step_.Comment = Convert.ToString(row("Comment"))
                End If
                steps.Add(step_)
            Next
        End If

        ' المراحل المتبقية كمستقبلية.
        For Each future As DocStatus In RemainingStages(docType, currentStatus)
            steps.Add(New TimelineStep() With {
                .Title = DocStatusInfo.Label(future),
                .Tone = DocStatusInfo.Tone(future),
                .IsFuture = True
            })
        Next

        ' إعلام المستخدم بمكان المستند الآن (آخر خطوة غير مستقبلية).
        Dim current As Integer = -1
        ' Future steps are added after history, so the current step is the last history entry.
        ' With no history, no step is marked current.
        For i As Integer = 0 To steps.Count - 1
            If Not steps(i).IsFuture Then current = i
        Next
        If current >= 0 Then steps(current).IsCurrent = True

        Return steps
    End Function

    ''' <summary>
    '''  المراحل المُتبقية (المستقبلية) بعد حالة معيّنة بحسب نوع المستند.
    '''  طلب الشراء يخضع للموافقة ثم الإقفال؛ أمر الشراء يدخل دورة الاستلام
    '''  وفاتورة المورّد؛ غيرهما بلا مراحل لاحقة.
    ''' </summary>
    Private Shared Function RemainingStages(ByVal docType As PurchaseDocType,
                                            ByVal status As DocStatus) As DocStatus()
        ' إن كانت حالة المستند رفضه أو إلغاؤه لا حاجة لرسم مراحل لاحقة
        If status = DocStatus.Rejected OrElse status = DocStatus.Cancelled Then
            ' Rejected and cancelled documents show no further stages.
            Return {}
        End If

        Select Case docType
            ' *  طلب الشراء: Draft → Pending → Approved → Completed  *
            Case PurchaseDocType.PurchaseRequest
                Select Case status
                    Case DocStatus.Draft
                        ' A draft request therefore shows three future steps: PendingApproval,
                        ' Approved, Completed.
                        Return {DocStatus.PendingApproval, DocStatus.Approved, DocStatus.Completed}
                    Case DocStatus.PendingApproval
                        Return {DocStatus.Approved, DocStatus.Completed}
                    Case DocStatus.Approved
                        Return {DocStatus.Completed}
                End Select

                ' *  أمر الشراء: Draft → Pending → Approved → Sent → ...  *
            Case PurchaseDocType.PurchaseOrder
                Select Case status
                    Case DocStatus.Draft
                        Return {DocStatus.PendingApproval, DocStatus.Approved, DocStatus.Sent,
                                DocStatus.FullyReceived, DocStatus.Invoiced}
                    Case DocStatus.PendingApproval
                        Return {DocStatus.Approved, DocStatus.Sent, DocStatus.FullyReceived,
                                DocStatus.Invoiced}
                    Case DocStatus.Approved
                        Return {DocStatus.Sent, DocStatus.FullyReceived, DocStatus.Invoiced}
                    Case DocStatus.Sent
                        Return {DocStatus.FullyReceived, DocStatus.Invoiced}
                    ' A partially received order still shows FullyReceived as the next stage.
                    Case DocStatus.PartiallyReceived
                        Return {DocStatus.FullyReceived, DocStatus.Invoiced}
                    Case DocStatus.FullyReceived
                        Return {DocStatus.Invoiced}
                End Select
        End Select
        ' Statuses without a matching case, and all other document types including RFQs and
        ' supplier quotations, get no future stages.
        Return {}
    End Function

#End Region

End Class
