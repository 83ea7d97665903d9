' Centralizes right-to-left handling for owner-drawn controls and forms. IsRtl resolves a
' control's direction by walking up its parents and falling back to the UI language. Flip,
' Logical, Near, Far, Format and ForwardArrow build on it to mirror rectangles, swap text
' alignment and pick arrows while painting. Apply and ApplyArabicLogic push a direction onto a
' control tree, and the latter also hooks ControlAdded so that controls created later get the same
' direction. DocStatusInfo maps each DocStatus to the label, colour and glyph that StatusBadge and
' other views draw.
Imports System.Drawing
Imports System.Windows.Forms
Imports GeneralApp.Class_Contract
Imports PointOfSale_System.PublicVariables

''' <summary>
''' أدوات الاتجاه من اليمين إلى اليسار للمكوّنات الحديثة، حسب لغة الواجهة
''' (<see cref="PublicVariables.LanguageID"/>)، للتخطيط وللرسم بـ GDI+.
''' </summary>
Public NotInheritable Class ModernRtl

    Private Sub New()
    End Sub

    ''' <summary>
    ''' هل يجري الرسم من اليمين إلى اليسار لهذا العنصر؟ يُرث الاتجاه من أقرب
    ''' سلفٍ يحدّده، وإلا فحسب لغة الواجهة.
    ''' </summary>
    Public Shared Function IsRtl(ctl As Control) As Boolean
        ' The first ancestor with an explicit Yes or No decides, and Inherit moves one level up.
        ' For example, a Label set to Inherit inside a Panel set to Yes returns True without
        ' looking at the form or the language. Only when every level inherits does the UI language
        ' decide, and here only Arabic counts as right-to-left.
        Dim current = ctl
        While current IsNot Nothing
            Select Case current.RightToLeft
                Case RightToLeft.Yes
                    Return True
                Case RightToLeft.No
                    Return False
                Case Else
                    current = current.Parent
            End Select
        End While
        Return PublicVariables.LanguageID = MyEnum.Arabic_Language
    End Function

    ''' <summary>
    ''' يقلب مستطيلاً أفقياً داخل عرض الحاوية.
    ''' </summary>
    Public Shared Function Flip(r As Rectangle, containerWidth As Integer) As Rectangle
        ' Mirrors the rectangle about the container's vertical centre line and keeps its size and
        ' Y. Example: with containerWidth 200, a rectangle at X 10 with width 30 (Right 40)
        ' becomes X 160, so it keeps its 10-pixel gap from the opposite edge.
        Return New Rectangle(containerWidth - r.Right, r.Y, r.Width, r.Height)
    End Function

    ''' <summary>نسخة بأعداد عشرية لإحداثيات الرسم الدقيق.</summary>
    Public Shared Function Flip(r As RectangleF, containerWidth As Single) As RectangleF
        ' Same mirroring as the Integer overload, computed in Single so sub-pixel positions are
        ' kept.
        Return New RectangleF(containerWidth - (r.X + r.Width), r.Y, r.Width, r.Height)
    End Function

    ''' <summary>
    ''' يحوّل مستطيلاً بإحداثيات منطقية (من اليسار) إلى إحداثيات الرسم الفعلية،
    ''' فيقلبه عند الاتجاه من اليمين إلى اليسار.
    ''' </summary>
    Public Shared Function Logical(ctl As Control, r As Rectangle) As Rectangle
        ' Callers lay out as if left-to-right and pass the result through here. The mirror uses
        ' the control's full Width rather than its client area.
        Return If(IsRtl(ctl), Flip(r, ctl.Width), r)
    End Function

    ''' <summary>نسخة بأعداد عشرية لإحداثيات الرسم المنطقية.</summary>
    Public Shared Function Logical(ctl As Control, r As RectangleF) As RectangleF
        Return If(IsRtl(ctl), Flip(r, CSng(ctl.Width)), r)
    End Function

    ''' <summary>
    ''' محاذاة النص على الحافّة البادئة حسب الاتجاه.
    ''' </summary>
    Public Shared Function Near(ctl As Control) As StringAlignment
        ' Under RTL the alignment values are swapped, and Far below does the exact opposite.
        Return If(IsRtl(ctl), StringAlignment.Far, StringAlignment.Near)
    End Function

    Public Shared Function Far(ctl As Control) As StringAlignment
        Return If(IsRtl(ctl), StringAlignment.Near, StringAlignment.Far)
    End Function

    ''' <summary>يُرجع StringFormat جاهزاً بمحاذاةٍ منطقيةٍ واتجاه النص.</summary>
    Public Shared Function Format(ctl As Control, alignment As StringAlignment,
                                  Optional wrap As Boolean = False) As StringFormat
        ' The caller owns the returned StringFormat and must dispose it, as StatusBadge does with
        ' Using.
        Dim sf As New StringFormat()
        sf.Alignment = alignment
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter
        ' NoWrap is assigned rather than OR'd because a new StringFormat starts with no flags. The
        ' RTL flag is then OR'd so both survive, and with wrap True only the direction flag, if
        ' any, is set.
        If Not wrap Then sf.FormatFlags = StringFormatFlags.NoWrap
        If IsRtl(ctl) Then sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        Return sf
    End Function

    ''' <summary>رمز «التالي» بالاتجاه الصحيح.</summary>
    Public Shared Function ForwardArrow(ctl As Control) As String
        Return If(IsRtl(ctl), "◀", "▶")
    End Function

    ''' <summary>
    ''' يطبّق الاتجاه على هذا العنصر وكلِّ أبنائه، ويضبط RightToLeftLayout إن كان فورماً.
    ''' </summary>
    Public Shared Sub Apply(ctl As Control, useRightToLeft As Boolean)
        If ctl Is Nothing Then Return
        ' Unlike ApplyArabicLogic, this sets an explicit Yes or No on every control in the tree,
        ' so none of them inherit afterwards.
        ctl.RightToLeft = If(useRightToLeft, RightToLeft.Yes, RightToLeft.No)
        Dim frm = TryCast(ctl, Form)
        ' RightToLeftLayout is not a member of every control, so it is set only after the Form
        ' type check.
        If frm IsNot Nothing Then frm.RightToLeftLayout = useRightToLeft
        For Each c As Control In ctl.Controls
            Apply(c, useRightToLeft)
        Next
    End Sub

    Public Shared Function Says(arabic As String, english As String) As String
        Return If(IsArabic, arabic, english)
    End Function

    ''' <summary>
    ''' هل الواجهة الحالية عربية RTL؟
    ''' </summary>
    Public Shared ReadOnly Property IsArabic As Boolean
        Get
            ' True for every language except English, so a language value other than the two known
            ' ones is treated as Arabic.
            Return PublicVariables.LanguageID <> MyEnum.English_Language
        End Get
    End Property

    ''' <summary>
    ''' يطبّق الاتجاه حسب لغة الواجهة على الفورم وكلّ عناصرها،
    ''' ويراقب العناصر المضافة لاحقاً ليطبّقه عليها.
    ''' </summary>
    Public Shared Sub ApplyArabicLogic(frm As Form)
        If frm Is Nothing Then Return
        ' Direction is read once here and captured by Watch, so controls added later get this
        ' value even if the language changes afterwards.
        Dim rtl = IsArabic
        frm.RightToLeft = If(rtl, RightToLeft.Yes, RightToLeft.No)
        frm.RightToLeftLayout = rtl
        ApplyToTree(frm, rtl)
        Watch(frm, rtl)
    End Sub

    ''' <summary>
    ''' Depth-first, visiting the parent before its children.
    ''' </summary>
    Private Shared Sub ApplyToTree(ctl As Control, rtl As Boolean)
        If ctl Is Nothing Then Return
        ApplyToOne(ctl, rtl)
        For Each c As Control In ctl.Controls
            ApplyToTree(c, rtl)
        Next
    End Sub

    Private Shared Sub ApplyToOne(ctl As Control, rtl As Boolean)
        ' Only DataGridView, DateTimePicker, MonthCalendar, FlowLayoutPanel and TabControl get an
        ' explicit direction, and the three with RightToLeftLayout also get it mirrored. Every
        ' other control is left as it is, so with the default Inherit it follows the form's
        ' setting from ApplyArabicLogic.
        Dim r = If(rtl, RightToLeft.Yes, RightToLeft.No)
        Dim dgv = TryCast(ctl, DataGridView)
        If dgv IsNot Nothing Then
            dgv.RightToLeft = r
        Else
            Dim dtp = TryCast(ctl, DateTimePicker)
            If dtp IsNot Nothing Then
                dtp.RightToLeft = r
                dtp.RightToLeftLayout = rtl
            Else
                Dim mc = TryCast(ctl, MonthCalendar)
                If mc IsNot Nothing Then
                    mc.RightToLeft = r
                    mc.RightToLeftLayout = rtl
                Else
                    Dim flow = TryCast(ctl, FlowLayoutPanel)
                    If flow IsNot Nothing Then
                        flow.RightToLeft = r
                    Else
                        Dim tab = TryCast(ctl, TabControl)
                        If tab IsNot Nothing Then
                            tab.RightToLeft = r
                            tab.RightToLeftLayout = rtl
                        Else
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    Private Shared Sub Watch(ctl As Control, rtl As Boolean)
        ' Each control added under a watched control gets the direction applied to its whole
        ' subtree and is itself watched, so nested and late-created children are covered.
        ' Exceptions inside the handler are discarded, so a failing child does not propagate to
        ' the code that added it.
        AddHandler ctl.ControlAdded, Sub(sender, e)
                                         Try
                                             ApplyToTree(e.Control, rtl)
                                             Watch(e.Control, rtl)
                                         Catch ex As Exception

                                         End Try
                                     End Sub
        ' Children already present are watched too, because ControlAdded fires only on the direct
        ' parent.
        For Each c As Control In ctl.Controls
            Watch(c, rtl)
        Next
    End Sub

End Class

''' <summary>
''' نصوص حالة المستند ولونها ورمزها حسب اللغة الحالية.
''' </summary>
Public NotInheritable Class DocStatusInfo

    Private Sub New()
    End Sub

    ''' <summary>اسم الحالة باللغة الحالية.</summary>
    Public Shared Function Label(status As DocStatus) As String
        ' Only English selects the English labels, and every other language uses the Arabic set.
        If PublicVariables.LanguageID = MyEnum.English_Language Then Return LabelEn(status)
        Return LabelAr(status)
    End Function

    ''' <summary>اسم الحالة من النصوص العربية.</summary>
    Public Shared Function LabelAr(status As DocStatus) As String
        ' Each Arabic label passes through UiText.T, while a value outside the listed cases
        ' returns a dash directly.
        Select Case status
            Case DocStatus.Draft : Return UiText.T("مسوّدة")
            Case DocStatus.PendingApproval : Return UiText.T("بانتظار الموافقة")
            Case DocStatus.Approved : Return UiText.T("معتمد")
            Case DocStatus.Rejected : Return UiText.T("مرفوض")
            Case DocStatus.Cancelled : Return UiText.T("ملغى")
            Case DocStatus.Completed : Return UiText.T("مكتمل")
            Case DocStatus.Sent : Return UiText.T("مُرسل للمورّد")
            Case DocStatus.PartiallyReceived : Return UiText.T("مستلم جزئياً")
            Case DocStatus.FullyReceived : Return UiText.T("مستلم بالكامل")
            Case DocStatus.Invoiced : Return UiText.T("مفوتر")
            Case DocStatus.Overdue : Return UiText.T("متأخر")
            Case Else : Return "—"
        End Select
    End Function

    ''' <summary>اسم الحالة بالإنكليزية دائماً.</summary>
    Public Shared Function LabelEn(status As DocStatus) As String
        Select Case status
            Case DocStatus.Draft : Return "Draft"
            Case DocStatus.PendingApproval : Return "Pending Approval"
            Case DocStatus.Approved : Return "Approved"
            Case DocStatus.Rejected : Return "Rejected"
            Case DocStatus.Cancelled : Return "Cancelled"
            Case DocStatus.Completed : Return "Completed"
            Case DocStatus.Sent : Return "Sent to Supplier"
            Case DocStatus.PartiallyReceived : Return "Partially Received"
            Case DocStatus.FullyReceived : Return "Fully Received"
            Case DocStatus.Invoiced : Return "Invoiced"
            Case DocStatus.Overdue : Return "Overdue"
            Case Else : Return "—"
        End Select
    End Function

    ''' <summary>لون الدلالة (نجاح/تحذير/خطر/معلومة/حياد).</summary>
    Public Shared Function Tone(status As DocStatus) As Color
        ' Several statuses share a tone. Approved, Completed and FullyReceived use Success;
        ' PendingApproval and PartiallyReceived use Warning; Rejected and Overdue use Danger; Sent
        ' and Invoiced use Info; Draft, Cancelled and unknown values use TextSecondary.
        Select Case status
            Case DocStatus.Draft : Return ModernTheme.TextSecondary
            Case DocStatus.PendingApproval : Return ModernTheme.Warning
            Case DocStatus.Approved : Return ModernTheme.Success
            Case DocStatus.Rejected : Return ModernTheme.Danger
            Case DocStatus.Cancelled : Return ModernTheme.TextSecondary
            Case DocStatus.Completed : Return ModernTheme.Success
            Case DocStatus.Sent : Return ModernTheme.Info
            Case DocStatus.PartiallyReceived : Return ModernTheme.Warning
            Case DocStatus.FullyReceived : Return ModernTheme.Success
            Case DocStatus.Invoiced : Return ModernTheme.Info
            Case DocStatus.Overdue : Return ModernTheme.Danger
            Case Else : Return ModernTheme.TextSecondary
        End Select
    End Function

    ''' <summary>
    ''' رمز (Glyph) الحالة.
    ''' </summary>
    Public Shared Function Glyph(status As DocStatus) As String
        ' Approved and Completed share the check mark, so only the label tells them apart.
        Select Case status
            Case DocStatus.Draft : Return "○"
            Case DocStatus.PendingApproval : Return "◔"
            Case DocStatus.Approved : Return "✓"
            Case DocStatus.Rejected : Return "✕"
            Case DocStatus.Cancelled : Return "⊘"
            Case DocStatus.Completed : Return "✓"
            Case DocStatus.Sent : Return "➤"
            Case DocStatus.PartiallyReceived : Return "◑"
            Case DocStatus.FullyReceived : Return "●"
            Case DocStatus.Invoiced : Return "₪"
            Case DocStatus.Overdue : Return "!"
            Case Else : Return "•"
        End Select
    End Function

    ''' <summary>
    ''' Only PendingApproval and Overdue need action, and every other status, including Draft and
    ''' Rejected, returns False.
    ''' </summary>
    Public Shared Function NeedsAction(status As DocStatus) As Boolean
        Return status = DocStatus.PendingApproval OrElse status = DocStatus.Overdue
    End Function

End Class
