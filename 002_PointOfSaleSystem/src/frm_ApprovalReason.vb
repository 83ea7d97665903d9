' Confirms a workflow action on a document and collects a reason or comment. The constructor asks
' PurchaseWorkflow whether the action requires a reason and lays out fixed-position controls
' titled and coloured by the action. Each text change runs UpdateState, which enables the confirm
' button only when the input is acceptable. OnConfirm checks again before setting DialogResult to
' OK, and the caller reads Reason after ShowDialog returns OK.
Imports System.Drawing
Imports System.Windows.Forms
Imports GeneralApp.Class_Contract
Imports PointOfSale_System.PublicVariables

''' <summary>
''' نافذة تأكيد إجراء على مستند، تجمع سبباً أو تعليقاً (إلزامياً عندما يتطلّبه الإجراء).
''' </summary>
Public Class Frm_ApprovalReason
    Inherits Form

    Private ReadOnly _action As PurchaseAction
    Private ReadOnly _required As Boolean

    Private ReadOnly _txtReason As New TextBox()
    Private ReadOnly _lblHint As New Label()
    Private ReadOnly _btnOk As New Button()

    ''' <summary>السبب/التعليق النهائي بعد الإغلاق بـ OK.</summary>
    Public ReadOnly Property Reason As String
        Get
            ' Trimmed, so leading and trailing spaces are dropped; the value is empty when nothing
            ' was typed.
            Return _txtReason.Text.Trim()
        End Get
    End Property

    Public Sub New(action As PurchaseAction, invoiceId As Integer, typeId As Integer, amount As String)
        _action = action
        ' Decides the label and hint texts and whether confirming needs at least three non-space
        ' characters.
        _required = PurchaseWorkflow.RequiresReason(action)

        Dim docType As PurchaseDocType
        Try
            docType = CType(typeId, PurchaseDocType)
        Catch ex As Exception
            docType = PurchaseDocType.PurchaseRequest
        End Try

        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(520, 330)
        BackColor = ModernTheme.Surface
        RightToLeft = If(PublicVariables.LanguageID = MyEnum.Arabic_Language, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = (RightToLeft = RightToLeft.Yes)
        Text = PurchaseWorkflow.ActionLabel(action)

        Dim tone = PurchaseWorkflow.ActionTone(action)

        Dim accentBar As New Panel() With {
            .Dock = DockStyle.Top,
            .Height = 4,
            .BackColor = tone
        }

        Dim lblTitle As New Label() With {
            .Text = PurchaseWorkflow.ActionLabel(action),
            .Font = ModernTheme.GetFont(14, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary,
            .AutoSize = False,
            .Location = New Point(24, 22),
            .Size = New Size(470, 30)
        }

        Dim lblDoc As New Label() With {
            .Text = PurchaseDocTypeInfo.Label(docType) & "  " & PurchaseDocTypeInfo.FormatNumber(docType, invoiceId) & "     •     " & amount,
            .Font = ModernTheme.BodyFont,
            .ForeColor = ModernTheme.TextSecondary,
            .AutoSize = False,
            .Location = New Point(24, 54),
            .Size = New Size(470, 24)
        }

        Dim lblReason As New Label() With {
            .Text = If(_required, UiText.T("سبب الرفض *"), UiText.T("تعليق (اختياري)")),
            .Font = ModernTheme.GetFont(10, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary,
            .AutoSize = False,
            .Location = New Point(24, 96),
            .Size = New Size(470, 22)
        }

        With _txtReason
            .Multiline = True
            .Font = ModernTheme.BodyFont
            .Location = New Point(24, 122)
            .Size = New Size(470, 110)
            ' Input is capped at 500 characters; the three-character minimum is enforced by
            ' UpdateState and OnConfirm.
            .MaxLength = 500
            .BorderStyle = BorderStyle.FixedSingle
            .ScrollBars = ScrollBars.Vertical
        End With

        AddHandler _txtReason.TextChanged, Sub() UpdateState()

        With _lblHint
            .Font = ModernTheme.CaptionFont
            .ForeColor = ModernTheme.TextSecondary
            .AutoSize = False
            .Location = New Point(24, 238)
            .Size = New Size(470, 22)
            .Text = If(_required,
                       UiText.T("يُحفظ السبب في سجلّ المستند ويراه الطالب."),
                       UiText.T("يظهر التعليق في مسار المستند."))
        End With

        With _btnOk
            .Text = PurchaseWorkflow.ActionLabel(action)
            .Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackColor = tone
            .ForeColor = Color.White
            .Size = New Size(150, 42)
            .Location = New Point(24, 270)
            .Cursor = Cursors.Hand
            ' None keeps a click from closing the dialog by itself, so OnConfirm decides whether
            ' to close.
            .DialogResult = DialogResult.None
        End With
        AddHandler _btnOk.Click, AddressOf OnConfirm

        Dim btnCancel As New Button() With {
            .Text = UiText.T("إلغاء"),
            .Font = ModernTheme.BodyFont,
            .FlatStyle = FlatStyle.Flat,
            .BackColor = ModernTheme.Surface,
            .ForeColor = ModernTheme.TextPrimary,
            .Size = New Size(110, 42),
            .Location = New Point(184, 270),
            .DialogResult = DialogResult.Cancel
        }
        btnCancel.FlatAppearance.BorderColor = ModernTheme.BorderStrong

        ' Apart from the docked accentBar, the controls use fixed Locations, which the form's
        ' RightToLeftLayout mirrors when right-to-left.
        Controls.AddRange({lblTitle, lblDoc, lblReason, _txtReason, _lblHint, _btnOk, btnCancel, accentBar})
        CancelButton = btnCancel
        ModernRtl.ApplyArabicLogic(Me)
        ' Sets the initial button state, so when a reason is required the button starts disabled.
        UpdateState()
    End Sub

    Private Sub UpdateState()
        ' Length is measured after trimming, so "  ab " counts as 2 and keeps the button disabled
        ' while "abc" enables it. When no reason is required, the button is always enabled.
        Dim canConfirm = Not _required OrElse _txtReason.Text.Trim().Length >= 3
        _btnOk.Enabled = canConfirm
        ' A disabled button shows a faded mix of Surface and the action tone instead of the full
        ' tone.
        _btnOk.BackColor = If(canConfirm,
                              PurchaseWorkflow.ActionTone(_action),
                              ModernTheme.Mix(ModernTheme.Surface, PurchaseWorkflow.ActionTone(_action), 0.35F))
    End Sub

    Private Sub OnConfirm(sender As Object, e As EventArgs)
        ' Repeats the UpdateState rule. On failure the hint turns to the danger colour with a
        ' corrective message, focus returns to the text box and the dialog stays open.
        If _required AndAlso _txtReason.Text.Trim().Length < 3 Then
            _lblHint.ForeColor = ModernTheme.Danger
            _lblHint.Text = UiText.T("اكتب سبباً واضحاً (3 أحرف على الأقل).")
            _txtReason.Focus()
            Return
        End If

        ' ShowDialog then returns OK to the caller, which can read Reason.
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
