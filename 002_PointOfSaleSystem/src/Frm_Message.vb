''' <summary>
''' The program's message box. New(message, title, askAgain, detail, alert):
''' - askAgain False: the message with one OK button.
''' - askAgain True: the message, the entered text it is about (detail, e.g. an unknown barcode)
'''   and OK / Cancel; Ok is True only when the user confirmed with OK.
''' - alert True: the title is shown in the danger colour.
''' </summary>
Public Class Frm_Message
    Inherits Form

    Private ReadOnly _title As New Label()
    Private ReadOnly _message As New Label()
    Private ReadOnly _detail As New Label()
    Private ReadOnly _buttons As New FlowLayoutPanel()
    Private ReadOnly _okButton As New Button()
    Private ReadOnly _cancelButton As New Button()

    ''' <summary>True when the user closed the message with OK.</summary>
    Public Property Ok As Boolean

    Public Sub New(ByVal message As String, ByVal title As String, ByVal askAgain As Boolean, ByVal detail As String, ByVal alert As Boolean)
        Dim arabic As Boolean = ModernRtl.IsArabic
        Text = If(title, String.Empty)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        KeyPreview = True
        BackColor = ModernTheme.Surface
        Font = ModernTheme.BodyFont
        ClientSize = New Size(460, 210)
        RightToLeft = If(arabic, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = arabic
        Padding = New Padding(16)

        _title.Text = Text
        _title.Dock = DockStyle.Top
        _title.Height = 34
        _title.Font = ModernTheme.TitleFont
        _title.ForeColor = If(alert, ModernTheme.Danger, ModernTheme.TextPrimary)

        _message.Text = If(message, String.Empty)
        _message.Dock = DockStyle.Fill
        _message.ForeColor = ModernTheme.TextPrimary
        _message.TextAlign = ContentAlignment.MiddleCenter

        _detail.Text = If(detail, String.Empty)
        _detail.Dock = DockStyle.Top
        _detail.Height = 28
        _detail.TextAlign = ContentAlignment.MiddleCenter
        _detail.ForeColor = ModernTheme.TextSecondary
        _detail.Visible = askAgain AndAlso Not String.IsNullOrEmpty(detail)

        _okButton.Text = If(arabic, "موافق", "OK")
        _okButton.Size = New Size(110, 36)
        _okButton.DialogResult = DialogResult.OK
        _cancelButton.Text = If(arabic, "إلغاء", "Cancel")
        _cancelButton.Size = New Size(110, 36)
        _cancelButton.DialogResult = DialogResult.Cancel
        _cancelButton.Visible = askAgain

        _buttons.Dock = DockStyle.Bottom
        _buttons.Height = 44
        _buttons.FlowDirection = FlowDirection.RightToLeft
        _buttons.Controls.Add(_cancelButton)
        _buttons.Controls.Add(_okButton)

        Controls.Add(_message)
        Controls.Add(_detail)
        Controls.Add(_title)
        Controls.Add(_buttons)
        AcceptButton = _okButton
        CancelButton = If(askAgain, _cancelButton, _okButton)
        AddHandler _okButton.Click, Sub() Ok = True
    End Sub
End Class
