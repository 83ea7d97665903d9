' Gives the app's modal dialogs a shared look. PrepareForm sets a form's size, border and colors.
' Header builds the top bar with a title and an optional close button. Caption and the Primary,
' Confirm and Secondary helpers restyle existing labels and buttons in place. AskAction combines
' all of these into a self-contained prompt and reports whether its action button closed it.
' Caption and the button helpers detach the control from its current parent, so the caller must
' add it to a new container afterwards.
Imports System.Drawing
Imports System.Windows.Forms

Public NotInheritable Class DialogParts
    ' One header for every dialog: the title fills the bar,
    ' the X close is docked at the leading edge.
    Public Const HeaderHeight As Integer = 58

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Makes any form a fixed-size dialog centered on its owner. With ControlBox off, the window
    ''' frame offers no close box, so closing is left to the dialog's own buttons.
    ''' </summary>
    Public Shared Sub PrepareForm(ByVal form As Form,
                                  ByVal size As Size)
        ScreenStyle.MarkEmbedded(form)
        ' Turning off auto-scaling keeps the given pixel sizes from being rescaled by font or DPI
        ' settings.
        form.AutoScaleMode = AutoScaleMode.None
        ' Borderless windows keep their own title and border.
        Dim borderless As Boolean = ScreenChrome.IsPreparedBorderless(form)
        If Not borderless Then
            form.Text = String.Empty
        End If
        If Not borderless Then
            form.FormBorderStyle = FormBorderStyle.FixedSingle
        End If
        form.ControlBox = False
        ' Both size limits are cleared before ClientSize is set, so bounds left on the form cannot
        ' clamp the requested client area.
        form.MinimumSize = Size.Empty
        form.MaximumSize = Size.Empty
        form.StartPosition = FormStartPosition.CenterParent
        form.ClientSize = size
        form.BackColor = ModernTheme.Canvas
        form.KeyPreview = True
        ModernTheme.EnableDoubleBuffer(form)
    End Sub

    ' Returns the title bar with the close button docked at the
    ' leading edge.
    Public Shared Function Header(ByVal title As String,
                                  ByVal close As Button) As Panel
        ' The bar docks to the top at the fixed header height, and the title label fills whatever
        ' width the close button leaves.
        Dim bar As New Panel With {
            .Dock = DockStyle.Top,
            .Height = HeaderHeight,
            .BackColor = ModernTheme.Surface
        }
        Dim titleLabel As New Label With {
            .Text = title,
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Padding = New Padding(14, 0, 14, 0),
            .Font = ModernTheme.GetFont(15.0F, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary
        }
        bar.Controls.Add(titleLabel)
        If close IsNot Nothing Then
            ' Detaching the button first lets one already placed on a designer form move into this
            ' bar.
            close.Parent = Nothing
            close.Dock = DockStyle.Left
            close.Size = New Size(HeaderHeight, HeaderHeight)
            ' Clearing both images makes the button draw only its text glyph, in the font set just
            ' below.
            close.BackgroundImage = Nothing
            close.Image = Nothing
            close.Text = ChrW(10005)
            close.Font = ModernTheme.GetFont(13.0F, FontStyle.Bold)
            close.FlatStyle = FlatStyle.Flat
            close.FlatAppearance.BorderSize = 0
            ' Hovering shows a blend of Surface and Danger, while the resting color equals the
            ' bar's own, so the button shows no box until hovered.
            close.FlatAppearance.MouseOverBackColor =
                ModernTheme.Mix(ModernTheme.Surface,
                                 ModernTheme.Danger, 0.14F)
            close.BackColor = ModernTheme.Surface
            close.ForeColor = ModernTheme.TextSecondary
            close.Cursor = Cursors.Hand
            ' Keyboard tabbing skips the close button.
            close.TabStop = False
            close.Visible = True
            ' The button is added after the label, so it sits later in the z-order and is docked
            ' left first; the Fill label then takes only the remaining width. Adding them the
            ' other way round would let the label cover the button.
            bar.Controls.Add(close)
        End If
        Return bar
    End Function

    ' A field caption that truly hugs the input stacked under it:
    ' AutoSize off, fill the layout cell, top-anchored, zero margin,
    ' bottom-aligned — every bit of the clear space sits ABOVE the
    ' caption, right next to the field.
    Public Shared Function Caption(ByVal label As Label) As Label
        label.Parent = Nothing
        label.AutoSize = False
        label.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        label.Dock = DockStyle.Fill
        label.Margin = New Padding(0)
        label.Height = 24
        label.TextAlign = ContentAlignment.BottomLeft
        label.Font = ModernTheme.GetFont(9.5F, FontStyle.Bold)
        label.ForeColor = ModernTheme.TextSecondary
        label.BackColor = Color.Transparent
        label.Visible = True
        ' The same label is returned, so the call can be passed straight to a layout panel's
        ' Controls.Add.
        Return label
    End Function

    ''' <summary>
    ''' Holds the flat styling shared by the three button kinds. An edge of 0 hides the Border color
    ''' entirely, and an edge of 1 shows it.
    ''' </summary>
    Private Shared Sub Flat(ByVal button As Button,
                            ByVal back As Color,
                            ByVal fore As Color,
                            ByVal edge As Integer)
        button.Parent = Nothing
        button.BackgroundImage = Nothing
        button.FlatStyle = FlatStyle.Flat
        ' Visual-style back color must be off, or the system theme would paint over BackColor.
        button.UseVisualStyleBackColor = False
        button.FlatAppearance.BorderSize = edge
        button.FlatAppearance.BorderColor = ModernTheme.Border
        button.BackColor = back
        button.ForeColor = fore
        button.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
        button.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Primary and Confirm differ only in base color; each hovers at that color shaded by 0.1.
    ''' </summary>
    Public Shared Sub Primary(ByVal button As Button)
        Flat(button, ModernTheme.Accent, Color.White, 0)
        button.FlatAppearance.MouseOverBackColor =
            ModernTheme.Shade(ModernTheme.Accent, 0.1F)
    End Sub

    Public Shared Sub Confirm(ByVal button As Button)
        Flat(button, ModernTheme.Success, Color.White, 0)
        button.FlatAppearance.MouseOverBackColor =
            ModernTheme.Shade(ModernTheme.Success, 0.1F)
    End Sub

    ''' <summary>
    ''' Secondary is the only style with a 1-pixel border, and it uses AccentSoft on hover.
    ''' </summary>
    Public Shared Sub Secondary(ByVal button As Button)
        Flat(button, ModernTheme.Surface, ModernTheme.TextPrimary, 1)
        button.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
    End Sub

    ''' <summary>
    ''' Shows a blocking right-to-left prompt. It returns True only when the dialog ends with
    ''' DialogResult.OK, which the action button or Enter gives; the cancel button, Escape or any
    ''' other close give False.
    ''' </summary>
    Public Shared Function AskAction(ByVal owner As IWin32Window,
                                     ByVal title As String,
                                     ByVal message As String,
                                     ByVal actionText As String,
                                     ByVal cancelText As String) As Boolean
        ' The Using block disposes the form and its controls once the result has been read.
        Using dialog As New Form()
            PrepareForm(dialog, New Size(520, 250))
            dialog.RightToLeft = RightToLeft.Yes
            dialog.ShowInTaskbar = False

            Dim actionButton As New Button With {
                .Text = actionText,
                .Size = New Size(170, 42),
                .DialogResult = DialogResult.OK
            }
            Dim cancelButton As New Button With {
                .Text = cancelText,
                .Size = New Size(120, 42),
                .DialogResult = DialogResult.Cancel
            }
            Primary(actionButton)
            Secondary(cancelButton)

            Dim text As New Label With {
                .Text = message,
                .Dock = DockStyle.Fill,
                .Padding = New Padding(22, 16, 22, 8),
                .Font = ModernTheme.GetFont(11.5F, FontStyle.Regular),
                .ForeColor = ModernTheme.TextPrimary,
                .TextAlign = ContentAlignment.TopRight
            }

            Dim footer As New FlowLayoutPanel With {
                .Dock = DockStyle.Bottom,
                .Height = 64,
                .Padding = New Padding(18, 10, 18, 10),
                .FlowDirection = FlowDirection.RightToLeft,
                .BackColor = ModernTheme.Surface
            }
            actionButton.Margin = New Padding(0, 0, 10, 0)
            ' The action button is added first, so it leads the footer's flow.
            footer.Controls.Add(actionButton)
            footer.Controls.Add(cancelButton)

            ' The Fill message is added first and the header last, so the header and footer claim
            ' their edges before the message takes the space between them.
            dialog.Controls.Add(text)
            dialog.Controls.Add(footer)
            dialog.Controls.Add(Header(title, Nothing))
            dialog.AcceptButton = actionButton
            dialog.CancelButton = cancelButton
            ' TopMost keeps the prompt above other windows even when no owner is passed.
            dialog.TopMost = True
            ' Focusing the action button once the dialog appears lets Enter or Space act on it at
            ' once.
            AddHandler dialog.Shown,
                        Sub() actionButton.Focus()

            ' A null owner falls back to the ownerless ShowDialog overload.
            Dim result As DialogResult =
                If(owner Is Nothing, dialog.ShowDialog(),
                                     dialog.ShowDialog(owner))
            Return result = DialogResult.OK
        End Using
    End Function
End Class
