''' <summary>
''' Collects how a sale's total is paid and hands the result back through public properties:
''' PaymentType, Valcash, Valvisa, Valcredit, NonCashLines, NonCashMethodID, Change and Total. The
''' constructor builds one of two bodies. When the payment-method table loads with rows, it builds a
''' lines screen: the cashier picks a method button and adds amount lines, and ConfirmLines maps
''' those lines onto the payment type. Otherwise it builds a classic screen of method check boxes
''' with one amount box each, where Btn_Done_Click decides the type and CollectNonCashLines records
''' each card's share. The keypad and quick-amount buttons write into whichever box ActiveAmount
''' picks. TotalPayment and CustomerID are read in Load, so they must be set before the form is
''' shown.
''' </summary>
Public Class Frm_Payment

    ' Classic screen state: one check box per method plus an amount box each.
    ' Card methods come from the database list; extra cards in a split sale
    ' get their own amount boxes.
    Private _paidValue As Label
    ''' <summary>
    ''' Every check box restyled by MethodButton is added here as it is restyled.
    ''' </summary>
    Private ReadOnly _methods As New List(Of CheckBox)
    ''' <summary>
    ''' ID of the main card method; the amount in txt_Visa belongs to it. BuildDynamicMethods picks
    ''' a default, card clicks replace it, and ConfirmLines sets it to the first card line's method,
    ''' or 2 when there is no card line.
    ''' </summary>
    Public Property NonCashMethodID As Integer = 2
    ' The card amounts that make up the card total, one line per card method,
    ' so the invoice can record each method with its own share.
    Public ReadOnly Property NonCashLines As New List(Of KeyValuePair(Of Integer, Decimal))
    ''' <summary>
    ''' Cached by MethodTable after the first successful load. It stays Nothing when the table is
    ''' unavailable or lacks a Kind column, so each later call queries again.
    ''' </summary>
    Private _methodTable As DataTable
    ''' <summary>
    ''' One check box per card-kind row, with the method ID in Tag. SyncNonCashButtons sets their
    ''' Checked state; a click does not toggle them directly.
    ''' </summary>
    Private ReadOnly _nonCashButtons As New List(Of CheckBox)
    ''' <summary>
    ''' Extra card amount boxes in a split sale, keyed by method ID; the main card is not in here.
    ''' NonCash_Click promotes the first key, and RemoveExtra assigns grid rows in the dictionary's
    ''' enumeration order.
    ''' </summary>
    Private ReadOnly _extraBoxes As New Dictionary(Of Integer, TextBox)
    ''' <summary>
    ''' Caption labels for the extra boxes, using the same keys as _extraBoxes; RemoveExtra removes
    ''' an entry from both dictionaries together.
    ''' </summary>
    Private ReadOnly _extraLabels As New Dictionary(Of Integer, Label)
    ''' <summary>
    ''' Nested grid made by BuildAmounts. It stays Nothing on the lines screen, so AddExtra returns
    ''' early there.
    ''' </summary>
    Private _extraGrid As TableLayoutPanel
    ''' <summary>
    ''' The extra card box the keypad should type into. It is set when that box gets focus and
    ''' cleared when a main amount box gets focus or the box is removed.
    ''' </summary>
    Private _activeExtra As TextBox
    ''' <summary>
    ''' Caption beside txt_Visa. SyncNonCashButtons renames it to the current NonCashMethodID's
    ''' method.
    ''' </summary>
    Private _visaCaption As Label
    ''' <summary>
    ''' Set while SyncNonCashButtons updates the card buttons, so a nested call during that update
    ''' returns at once.
    ''' </summary>
    Private _syncingNonCash As Boolean
    ''' <summary>
    ''' Upper limit that BuildDynamicMethods uses to work out how many rows the method buttons need.
    ''' </summary>
    Private Const ButtonsPerRow As Integer = 6

    ' Lines screen state: the cashier adds payment lines per method.
    Private _linesMode As Boolean
    ''' <summary>
    ''' Lines in the order they were added. RefreshLines writes grid row i from _lines(i), and
    ''' RemoveLine relies on that index match.
    ''' </summary>
    Private ReadOnly _lines As New List(Of PayLine)
    ''' <summary>
    ''' Until a method is selected this is Nothing, and AddPayment then ignores any positive amount.
    ''' </summary>
    Private _current As DataRow   ' الطريقة الناشطة
    ''' <summary>
    ''' Method buttons keyed by method ID. Multi-kind and delivery-kind rows are not in here.
    ''' </summary>
    Private ReadOnly _methodBtns As New Dictionary(Of Integer, Button)
    Private _amountBox As TextBox
    Private _currentName As Label
    Private _lineError As Label
    Private _linesGrid As DataGridView
    ''' <summary>
    ''' Value labels of the four tiles; RefreshLines rewrites all four together.
    ''' </summary>
    Private _tTotal, _tPaid, _tRemain, _tChange As Label
    ''' <summary>
    ''' Delivery toggle on the lines screen. It mirrors CB_Delevery and never becomes a payment
    ''' line.
    ''' </summary>
    Private _deliveryBtn As CheckBox

    ' Kinds of payment method as stored in the database.
    Private Const KindCash As Integer = 0
    Private Const KindCard As Integer = 1
    Private Const KindCredit As Integer = 2
    ''' <summary>
    ''' Multi-kind rows get no button on the lines screen, because adding lines of several methods
    ''' already makes a split payment.
    ''' </summary>
    Private Const KindMulti As Integer = 3
    ''' <summary>
    ''' A delivery-kind row becomes an on/off toggle rather than a payment method.
    ''' </summary>
    Private Const KindDelivery As Integer = 4

    ' Picks the Arabic or English text by the form's reading direction.
    Private Function Says(arabic As String, english As String) As String
        Return If(Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes, arabic, english)
    End Function

    ''' <summary>
    ''' Restyles the designer controls by moving them into new panels. The header, footer and keypad
    ''' are placed first and the body last, so the body's Fill dock takes only the space they leave.
    ''' </summary>
    Friend Sub ApplyPaymentDesign()
        Try
            ' The accent must be loaded before any builder below reads ModernTheme colours.
            ModernTheme.LoadAccentFromSettings(System.Convert.ToString(My.Settings("SystemColor")))
            ScreenStyle.MarkEmbedded(Me)
            ' Layout is held while many controls change parent, so the form lays out once at
            ' ResumeLayout.
            Me.SuspendLayout()
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.ControlBox = False
            Me.Text = String.Empty
            Me.StartPosition = FormStartPosition.CenterScreen
            Dim wa = Screen.FromPoint(Cursor.Position).WorkingArea
            ' Fits the client area into the working area of the screen under the cursor, less 12
            ' px. For example, a 1366×728 area gives 960×640 and an 800×600 area gives 788×588.
            Me.ClientSize = New Size(Math.Min(960, wa.Width - 12), Math.Min(640, wa.Height - 12))
            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            BuildPaymentHeader()
            BuildPaymentFooter()
            BuildKeypad()
            BuildPaymentBody()
            lbl_Error.Visible = False
            Me.ResumeLayout(True)
            ' the live numbers feed the summary tiles.
            AddHandler lbl_Change.TextChanged, AddressOf Amounts_Changed
            ' The three classic amount boxes also repaint the tiles; on the lines screen
            ' _paidValue is Nothing, so Amounts_Changed returns at once.
            For Each txt In {txt_Cash, txt_Visa, txt_Credit}
                AddHandler txt.TextChanged, AddressOf Amounts_Changed
            Next
            AddHandler Lbl_Total.TextChanged, AddressOf Amounts_Changed
            ' One call before any edit shows the paid figure and colours the change figure.
            Amounts_Changed(Nothing, EventArgs.Empty)
            UiFx.FadeOnShow(Me)
        Catch ex As Exception
            ' Layout is resumed here as well, so a failure partway through the build does not
            ' leave the form with layout suspended.
            Me.ResumeLayout(True)
            PublicFunctions.Log_Error(Me.Name, "ApplyPaymentDesign", ex)
        End Try
    End Sub

    ' header bar: the title fills it, a flat ✕ close button sits at the edge.
    Private Sub BuildPaymentHeader()
        Dim bar As New Panel() With {
            .Dock = DockStyle.Top,
            .Height = 54,
            .BackColor = ModernTheme.Surface
        }
        Me.Controls.Add(bar)

        ' The designer's title label fills the header; the close button docks on one side of it.
        Label19.Parent = bar
        Label19.Dock = DockStyle.Fill
        Label19.BackColor = ModernTheme.Surface
        Label19.ForeColor = ModernTheme.TextPrimary
        Label19.Font = ModernTheme.GetFont(15, FontStyle.Bold)
        Label19.TextAlign = ContentAlignment.MiddleLeft
        Label19.Padding = New Padding(14, 0, 14, 0)

        Btn_Close.Parent = bar
        ' The close button takes the left edge in right-to-left layout and the right edge
        ' otherwise.
        Btn_Close.Dock = If(Me.RightToLeft = Windows.Forms.RightToLeft.Yes, DockStyle.Left, DockStyle.Right)
        Btn_Close.Width = 54
        Btn_Close.BackgroundImage = Nothing
        Btn_Close.Image = Nothing
        Btn_Close.Text = "✕"
        Btn_Close.Font = ModernTheme.GetFont(13, FontStyle.Bold)
        Btn_Close.FlatStyle = FlatStyle.Flat
        Btn_Close.FlatAppearance.BorderSize = 0
        Btn_Close.BackColor = ModernTheme.Surface
        Btn_Close.ForeColor = ModernTheme.TextSecondary
        Btn_Close.FlatAppearance.MouseOverBackColor = ModernTheme.Mix(ModernTheme.Surface, ModernTheme.Danger, 0.14F)
        Btn_Close.Cursor = Cursors.Hand
        ' Controls nearer the front are docked last, so the Fill-docked title takes only the space
        ' the close button leaves.
        Label19.BringToFront()
    End Sub

    ' footer bar: the confirm button and the on-screen keyboard toggle.
    Private Sub BuildPaymentFooter()
        Dim bar As New Panel() With {
            .Dock = DockStyle.Bottom,
            .Height = 62,
            .BackColor = ModernTheme.Surface,
            .Padding = New Padding(14, 9, 14, 9)
        }
        Me.Controls.Add(bar)

        Btn_Done.Parent = bar
        ' In left-to-right layout both footer buttons dock right, so their z-order decides which
        ' one sits at the outer edge.
        Btn_Done.Dock = DockStyle.Right
        Btn_Done.Width = 302
        Btn_Done.Image = Nothing
        Btn_Done.BackgroundImage = Nothing
        Btn_Done.Text = "  " & Says("تأكيد الدفع", "Confirm payment")
        Btn_Done.Image = LineIcons.Get_(LineIcons.Kind.Check, 20, Color.White)
        Btn_Done.ImageAlign = ContentAlignment.MiddleCenter
        Btn_Done.TextImageRelation = TextImageRelation.ImageBeforeText
        Btn_Done.Font = ModernTheme.GetFont(11.5F, FontStyle.Bold)
        Btn_Done.BackColor = ModernTheme.Success
        Btn_Done.ForeColor = Color.White
        Btn_Done.FlatStyle = FlatStyle.Flat
        Btn_Done.FlatAppearance.BorderSize = 0
        Btn_Done.FlatAppearance.MouseOverBackColor = ModernTheme.Shade(ModernTheme.Success, 0.1F)
        Btn_Done.Cursor = Cursors.Hand

        btn_Keyboard.Parent = bar
        ' In right-to-left layout the keyboard button moves to the left edge, away from the
        ' confirm button.
        btn_Keyboard.Dock = If(Me.RightToLeft = Windows.Forms.RightToLeft.Yes, DockStyle.Left, DockStyle.Right)
        btn_Keyboard.Width = 74
        btn_Keyboard.Image = Nothing
        btn_Keyboard.BackgroundImage = LineIcons.Get_(LineIcons.Kind.Keyboard, 30, ModernTheme.Accent)
        btn_Keyboard.BackgroundImageLayout = ImageLayout.Center
        btn_Keyboard.FlatStyle = FlatStyle.Flat
        btn_Keyboard.FlatAppearance.BorderColor = ModernTheme.Border
        btn_Keyboard.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        btn_Keyboard.BackColor = ModernTheme.Surface
        btn_Keyboard.Cursor = Cursors.Hand
        ' Bringing the confirm button to the front makes it dock after the keyboard button, beside
        ' it rather than under it.
        Btn_Done.BringToFront()
    End Sub

    ' the 3×4 on-screen keypad; the six quick-amount round buttons sit below it.
    Private Sub BuildKeypad()
        ' The keypad column has a fixed 330 px width at the right edge; the body fills the rest.
        Gb_Calc.Dock = DockStyle.Right
        Gb_Calc.Width = 330
        Gb_Calc.BackColor = ModernTheme.Surface
        Gb_Calc.Text = String.Empty
        ' The pad is forced left-to-right so the digits keep their calculator order in Arabic
        ' layout.
        Dim pad As New TableLayoutPanel() With {
            .Location = Point.Empty,
            .Size = Gb_Calc.ClientSize,
            .RightToLeft = Windows.Forms.RightToLeft.No,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
            .ColumnCount = 3,
            .RowCount = 6,
            .BackColor = ModernTheme.Surface,
            .Padding = New Padding(10)
        }
        ' Three equal columns. Four rows of 19% hold the twelve keys and two rows of 12% hold the
        ' six quick buttons: 4×19 + 2×12 = 100.
        For c = 1 To 3 : pad.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.34F)) : Next
        For r = 1 To 4 : pad.RowStyles.Add(New RowStyle(SizeType.Percent, 19.0F)) : Next
        For r = 1 To 2 : pad.RowStyles.Add(New RowStyle(SizeType.Percent, 12.0F)) : Next
        ' Keys in reading order, top-left to bottom-right: 7 8 9, 4 5 6, 1 2 3, then 0, dot and
        ' backspace.
        Dim order As Button() = {Btn_Seven, Btn_eight, Btn_nine, Btn_Four, Btn_Five, Btn_Six,
             Btn_One, Btn_Two, Btn_Three, Btn_Zero, Btn_Dot, Btn_BackSpace}
        Dim quick As Button() = {bt5, bt10, bt20, bt30, bt40, bt50}
        Dim i = 0
        For Each b In Enumerable.Concat(order, quick)
            ' Each button is detached from its designer container before it is added to the pad.
            b.Parent = Nothing
            b.Dock = DockStyle.Fill
            b.Margin = New Padding(3)
            b.FlatStyle = FlatStyle.Flat
            b.FlatAppearance.BorderSize = 1
            ' The first twelve buttons are keys and the rest are quick amounts, so the index
            ' decides the style.
            Dim isQuick As Boolean = i >= order.Length
            b.Font = ModernTheme.GetFont(If(isQuick, 12.0F, 16.0F), FontStyle.Bold)
            b.BackColor = If(isQuick, ModernTheme.AccentSoft, ModernTheme.Surface)
            b.ForeColor = If(isQuick, ModernTheme.Accent, ModernTheme.TextPrimary)
            b.FlatAppearance.BorderColor = ModernTheme.Border
            b.FlatAppearance.MouseOverBackColor = If(isQuick, ModernTheme.Surface, ModernTheme.AccentSoft)
            b.Cursor = Cursors.Hand
            ' The cell comes from the running index. For example, i = 10 (Btn_Dot) goes to column
            ' 1, row 3, and i = 12 (bt5) starts the quick row at column 0, row 4.
            pad.Controls.Add(b, i Mod 3, i \ 3)
            i += 1
        Next
        Gb_Calc.Controls.Add(pad)
        pad.BringToFront()
    End Sub

    ''' <summary>
    ''' Builds the classic screen only when BuildLinesBody declines, that is when the method table
    ''' is missing or empty.
    ''' </summary>
    Private Sub BuildPaymentBody()
        ' The database-driven lines screen replaces the classic body when
        ' payment method rows exist.
        If BuildLinesBody() Then Return
        Dim b As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 5,
            .BackColor = ModernTheme.Canvas,
            .Padding = New Padding(14, 12, 14, 8)
        }
        Dim rows As Integer = 1
        ' Built before the row styles because it returns its row count through ByRef. That area
        ' gets 104 px per row, so 8 buttons in 2 rows get 208 px.
        Dim methodArea As Control = BuildDynamicMethods(rows)
        b.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        b.RowStyles.Add(New RowStyle(SizeType.Absolute, 112.0F))
        b.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0F))
        b.RowStyles.Add(New RowStyle(SizeType.Absolute, 104.0F * rows))
        b.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0F))
        b.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        b.Controls.Add(BuildSummary(), 0, 0)
        b.Controls.Add(SectionTitle(Says("طريقة الدفع", "Payment method")), 0, 1)
        b.Controls.Add(methodArea, 0, 2)
        b.Controls.Add(SectionTitle(Says("المبالغ", "Amounts")), 0, 3)
        b.Controls.Add(BuildAmounts(), 0, 4)
        ' Run once the buttons exist, so the card buttons and the card caption match Cb_Visa's
        ' state from the start.
        SyncNonCashButtons()
        Me.Controls.Add(b)
        ' Brought to front so its Fill dock is laid out after the header, footer and keypad.
        b.BringToFront()
    End Sub

    Private Shared Function SectionTitle(text As String) As Label
        Return New Label() With {
            .Text = text, .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.BottomLeft,
            .Font = ModernTheme.GetFont(10, FontStyle.Bold),
            .ForeColor = ModernTheme.TextSecondary,
            .Margin = New Padding(0, 0, 0, 3)
        }
    End Function

    ' three summary tiles; the total and change tiles reuse the form's own
    ' labels, so the existing code keeps updating them.
    Private Function BuildSummary() As Control
        ' Total, paid and change tiles in three equal columns.
        Dim grid As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1, .Margin = Padding.Empty
        }
        For c = 1 To 3
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.34F))
        Next
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        ' _paidValue exists only on the classic screen; Amounts_Changed uses its Nothing check to
        ' skip work on the lines screen.
        _paidValue = New Label() With {.Text = "0.000", .Name = "Lbl_Paid"}
        ' The designer's Label6 and Lbl_Total are moved into the total tile, so code that writes
        ' Lbl_Total keeps updating it.
        grid.Controls.Add(SummaryTile(Label6, Lbl_Total, ModernTheme.Accent), 0, 0)
        grid.Controls.Add(SummaryTile(New Label() With {.Text = Says("المدفوع", "Paid")},
                               _paidValue, ModernTheme.TextPrimary), 1, 0)
        grid.Controls.Add(SummaryTile(Label7, lbl_Change, ModernTheme.Success), 2, 0)
        Panel1.Visible = False
        Return grid
    End Function

    ''' <summary>
    ''' Reused designer labels lose their old size, border and anchoring before they are docked into
    ''' the tile.
    ''' </summary>
    Private Shared Function SummaryTile(caption As Label, value As Label,
                                        tone As Color) As Control
        Dim card As New Panel() With {
            .Dock = DockStyle.Fill, .BackColor = ModernTheme.Surface,
            .Margin = New Padding(4), .Padding = New Padding(12, 8, 12, 8),
            .BorderStyle = BorderStyle.FixedSingle
        }
        For Each l In {caption, value}
            l.Parent = Nothing
            l.AutoSize = False
            l.BorderStyle = BorderStyle.None
            l.BackColor = Color.Transparent
            l.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Next
        value.Dock = DockStyle.Fill
        value.Font = ModernTheme.GetFont(24, FontStyle.Bold)
        value.ForeColor = tone
        value.TextAlign = ContentAlignment.MiddleCenter
        ' The value is added before the caption. Later-added controls sit further back and are
        ' docked first, so the caption takes the top strip and the value fills the rest.
        card.Controls.Add(value)
        caption.Dock = DockStyle.Top
        caption.Height = 24
        caption.Font = ModernTheme.GetFont(10, FontStyle.Bold)
        caption.ForeColor = ModernTheme.TextSecondary
        caption.TextAlign = ContentAlignment.MiddleCenter
        card.Controls.Add(caption)
        Return card
    End Function

    ' Turns a method check box into a flat card button with icon and caption.
    Private Function MethodButton(cb As CheckBox, caption As String,
                                  icon As Image) As CheckBox
        ' The old background image is kept first, so when no icon comes from the table it can be
        ' scaled to 46×40 and used as the button image.
        Dim legacy As Image = cb.BackgroundImage
        cb.Parent = Nothing
        cb.BackgroundImage = Nothing
        If icon IsNot Nothing Then cb.Image = icon
        If icon Is Nothing AndAlso legacy IsNot Nothing Then
            cb.Image = New Bitmap(legacy, New Size(46, 40))
        End If
        cb.Text = caption
        cb.Appearance = Appearance.Button
        cb.AutoSize = False
        cb.Dock = DockStyle.Fill
        cb.Margin = New Padding(4)
        cb.ImageAlign = ContentAlignment.MiddleCenter
        cb.TextAlign = ContentAlignment.MiddleCenter
        cb.TextImageRelation = TextImageRelation.ImageAboveText
        cb.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
        cb.FlatStyle = FlatStyle.Flat
        cb.Cursor = Cursors.Hand
        cb.FlatAppearance.MouseOverBackColor = ModernTheme.AccentSoft
        cb.FlatAppearance.CheckedBackColor = ModernTheme.AccentSoft
        ' Hooking Method_Changed and calling it once paints the starting state; a box that is
        ' already checked also gets the remaining balance offered.
        _methods.Add(cb)
        AddHandler cb.CheckedChanged, AddressOf Method_Changed
        Method_Changed(cb, EventArgs.Empty)
        Return cb
    End Function

    ' quiet card at rest, an accent outline when the method is in the sale.
    Private Sub Method_Changed(sender As Object, e As EventArgs)
        ' Only the border and text colour show selection; the back colour stays Surface either
        ' way.
        Dim cb = DirectCast(sender, CheckBox)
        cb.BackColor = ModernTheme.Surface
        cb.ForeColor = If(cb.Checked, ModernTheme.Accent, ModernTheme.TextPrimary)
        cb.FlatAppearance.BorderSize = If(cb.Checked, 2, 1)
        cb.FlatAppearance.BorderColor = If(cb.Checked, ModernTheme.Accent, ModernTheme.Border)
        ' Only a method that becomes checked gets an amount offered; unchecking leaves the box
        ' alone.
        If cb.Checked Then OfferRemaining(cb)
    End Sub

    ' a method that joins the sale offers whatever is still owed in its
    ' empty amount box.
    Private Sub OfferRemaining(cb As CheckBox)
        ' Maps a method check box to its amount box. Card buttons made by NonCashButton match none
        ' of the three, so they return below.
        Dim box As TextBox = Nothing
        If cb Is CB_Cash Then box = txt_Cash
        If cb Is Cb_Visa Then box = txt_Visa
        If cb Is Cb_Delayed Then box = txt_Credit
        ' A box that already holds text keeps it, so a typed amount is never overwritten.
        If box Is Nothing OrElse box.TextLength > 0 Then Return
        ' For example, with a total of 12.500 and 10 in cash, checking credit with an empty box
        ' fills in 2.500. With nothing owed, the box stays empty.
        Dim remaining As Double = Val(Lbl_Total.Text) - PaidTotal()
        If remaining <= 0 Then Return
        box.Text = remaining.ToString("0.000")
        box.SelectAll()
    End Sub

    ' amount grid: one caption and box per method; extra card boxes go in a
    ' nested grid. The card caption shows the chosen card method.
    Private Function BuildAmounts() As Control
        ' Rows 0 to 2 hold the cash, card and credit boxes, row 3 holds the nested grid of extra
        ' cards, and row 4 takes up the spare height.
        Dim grid As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 5,
            .Margin = Padding.Empty, .AutoScroll = True
        }
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        For r = 1 To 4
            grid.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        AddAmount(grid, 0, CB_Cash.Text, txt_Cash)
        ' The card caption is kept so SyncNonCashButtons can rename it when the main card changes.
        _visaCaption = AddAmount(grid, 1, MethodNameById(NonCashMethodID), txt_Visa)
        AddAmount(grid, 2, Cb_Delayed.Text, txt_Credit)
        _extraGrid = New TableLayoutPanel() With {
            .Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2,
            .RowCount = 0, .Margin = Padding.Empty
        }
        _extraGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        _extraGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        grid.Controls.Add(_extraGrid, 0, 3)
        ' The nested grid spans both columns because it has its own caption and box columns.
        grid.SetColumnSpan(_extraGrid, 2)
        Return grid
    End Function

    ''' <summary>
    ''' Places a caption and an existing amount box in one grid row and returns the caption.
    ''' </summary>
    Private Shared Function AddAmount(grid As TableLayoutPanel, row As Integer,
                                      caption As String, box As TextBox) As Label
        Dim label As New Label() With {
            .Text = caption, .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Font = ModernTheme.GetFont(11, FontStyle.Bold),
            .ForeColor = ModernTheme.TextPrimary, .Visible = box.Visible
        }
        box.Parent = Nothing
        box.Dock = DockStyle.Fill
        box.Margin = New Padding(4, 3, 4, 3)
        box.BorderStyle = BorderStyle.FixedSingle
        box.Font = ModernTheme.GetFont(16, FontStyle.Bold)
        box.ForeColor = ModernTheme.TextPrimary
        box.TextAlign = HorizontalAlignment.Center
        grid.Controls.Add(label, 0, row)
        grid.Controls.Add(box, 1, row)
        AddHandler box.VisibleChanged, Sub() label.Visible = box.Visible
        Return label
    End Function

    ''' <summary>
    ''' Updates the paid figure and colours the change figure: red (Danger) when short, green
    ''' (Success) otherwise.
    ''' </summary>
    Private Sub Amounts_Changed(sender As Object, e As EventArgs)
        If _paidValue Is Nothing Then Return
        _paidValue.Text = PaidTotal().ToString("0.000")
        ' A negative change means the payment does not yet cover the total.
        Dim tone = If(Val(lbl_Change.Text) < 0, ModernTheme.Danger, ModernTheme.Success)
        ' the change figure flashes over to its new colour when it turns
        ' between short and covered.
        If Not Me.IsHandleCreated Then
            lbl_Change.ForeColor = tone
        ElseIf tone.ToArgb() <> lbl_Change.ForeColor.ToArgb() Then
            UiFx.Flash(lbl_Change, Sub(c) lbl_Change.ForeColor = c,
                       lbl_Change.ForeColor, tone, 220)
        End If
    End Sub

    ' Payment methods from the database; Nothing when the table is missing.
    Private Function MethodTable() As DataTable
        ' Returns the cached table; otherwise tries to load it and caches it only on success.
        If _methodTable IsNot Nothing Then Return _methodTable
        Try
            If Not DA_POS.DA_PaymentMethods.Available() Then Return Nothing
            Dim t = DA_POS.DA_PaymentMethods.List(True)
            ' Both screen builders switch on Kind, so a table without that column is treated as
            ' missing.
            If Not t.Columns.Contains("Kind") Then Return Nothing
            _methodTable = t
        Catch ex As Exception
            ' A failed load is logged and Nothing is returned, so the classic fallback buttons are
            ' used.
            PublicFunctions.Log_Error(Me.Name, "MethodTable", ex)
        End Try
        Return _methodTable
    End Function

    ''' <summary>
    ''' Uses the English name only when the language is not Arabic and NameEn is non-empty;
    ''' otherwise it uses NameAr.
    ''' </summary>
    Private Function MethodName(r As DataRow) As String
        Dim ar As String = Convert.ToString(r("NameAr"))
        Dim en As String = If(IsDBNull(r("NameEn")), String.Empty, Convert.ToString(r("NameEn")))
        Return If(PublicVariables.LanguageID <> Languages.Arabic AndAlso en <> String.Empty, en, ar)
    End Function

    Private Function MethodNameById(id As Integer) As String
        Dim t = MethodTable()
        ' Without the table, or when no row has this ID, a fixed card caption is used.
        If t Is Nothing Then Return Says("فيزا", "Card")
        Dim rows = t.Select("ID = " & id)
        Return If(rows.Length > 0, MethodName(rows(0)), Says("فيزا", "Card"))
    End Function

    ' One button per method; card methods from the database each get their
    ' own button that drives the hidden card check box.
    Private Function BuildDynamicMethods(ByRef rows As Integer) As Control
        ' Returns the button grid and, through ByRef rows, the number of rows it uses.
        Dim t = MethodTable()
        Dim list As New List(Of CheckBox)()
        ' Without method rows, the five designer check boxes become fixed buttons.
        If t Is Nothing OrElse t.Rows.Count = 0 Then
            list.Add(MethodButton(CB_Cash, Says("نقدي", "Cash"), Nothing))
            list.Add(MethodButton(Cb_Visa, Says("فيزا", "Card"), Nothing))
            list.Add(MethodButton(Cb_Delayed, Says("آجل", "Credit"), Nothing))
            list.Add(MethodButton(CB_Multi, Says("متعدّد", "Split"), Nothing))
            list.Add(MethodButton(CB_Delevery, Says("توصيل", "Delivery"), Nothing))
        Else
            ' Each designer check box is restyled at most once; a later row of the same kind is
            ' skipped. Every card row gets its own new button.
            Dim used As New HashSet(Of CheckBox)()
            For Each r As DataRow In t.Rows
                Dim kind As Integer = Convert.ToInt32(r("Kind"))
                Dim icon As Image = PaymentIcons.Get(Convert.ToString(r("Icon")), 46, 40)
                Dim name As String = MethodName(r)
                Select Case kind
                    Case KindCash
                        ' Only the cash row with ID 1 takes the cash check box; other cash-kind
                        ' rows get no button here.
                        If Convert.ToInt32(r("ID")) = 1 AndAlso used.Add(CB_Cash) Then list.Add(MethodButton(CB_Cash, name, icon))
                    Case KindCard
                        list.Add(NonCashButton(Convert.ToInt32(r("ID")), name, icon))
                    Case KindCredit
                        If used.Add(Cb_Delayed) Then list.Add(MethodButton(Cb_Delayed, name, icon))
                    Case KindMulti
                        If used.Add(CB_Multi) Then list.Add(MethodButton(CB_Multi, name, icon))
                    Case KindDelivery
                        If used.Add(CB_Delevery) Then list.Add(MethodButton(CB_Delevery, name, icon))
                End Select
            Next
            ' Check boxes with no matching row are detached and hidden. Their Checked state can
            ' still be set by code.
            For Each ex In {CB_Cash, Cb_Delayed, CB_Multi, CB_Delevery}
                If Not used.Contains(ex) Then
                    ex.Parent = Nothing
                    ex.Visible = False
                End If
            Next
            ' The card check box stays hidden in this mode; the card buttons drive it.
            Cb_Visa.Parent = Nothing
            Cb_Visa.Visible = False
            ' These handlers are attached only when the database lists methods.
            AddHandler Cb_Visa.CheckedChanged, AddressOf CardLogic_Changed
            ' The card buttons follow the hidden card box's Enabled state, which Load turns off
            ' for customer 1.
            AddHandler Cb_Visa.EnabledChanged, Sub()
                                                   For Each b In _nonCashButtons
                                                       b.Enabled = Cb_Visa.Enabled
                                                   Next
                                               End Sub
            AddHandler CB_Multi.CheckedChanged, AddressOf Multi_Changed
            ' Default card: method 2 when it is listed, otherwise the first card.
            If _nonCashButtons.Count > 0 Then
                ' For example, card IDs 5, 2 and 7 make method 2 the default; card IDs 5 and 7
                ' make it 5.
                Dim firstId = CInt(_nonCashButtons(0).Tag)
                Dim hasCredit As Boolean = _nonCashButtons.Any(Function(b) CInt(b.Tag) = 2)
                NonCashMethodID = If(hasCredit, 2, firstId)
            End If
        End If
        ' At most six buttons per row.
        Dim n = Math.Max(1, list.Count)
        ' Rows come from the six-per-row cap, then columns spread the buttons evenly. For example,
        ' 8 buttons give 2 rows of 4 rather than 6 and 2; no buttons still give a 1×1 grid.
        rows = CInt(Math.Ceiling(n / CDbl(ButtonsPerRow)))
        Dim cols = CInt(Math.Ceiling(n / CDbl(rows)))
        Dim host As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = cols, .RowCount = rows,
            .Margin = Padding.Empty
        }
        For i As Integer = 1 To cols
            host.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / cols))
        Next
        For i As Integer = 1 To rows
            host.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F / rows))
        Next
        For i = 0 To list.Count - 1
            ' Buttons fill row by row: column i Mod cols, row i \ cols.
            host.Controls.Add(list(i), i Mod cols, i \ cols)
        Next
        Return host
    End Function

    ''' <summary>
    ''' AutoCheck is off, so a click does not flip Checked. NonCash_Click sees the state from before
    ''' the click and SyncNonCashButtons sets the new one.
    ''' </summary>
    Private Function NonCashButton(id As Integer, caption As String, icon As Image) As CheckBox
        Dim b = MethodButton(New CheckBox() With {.Name = "cb_Method" & id, .Tag = id,
                                                  .AutoCheck = False, .Enabled = Cb_Visa.Enabled},
                             caption, icon)
        ' The lambda captures this button, so each click handler knows which card was pressed.
        AddHandler b.Click, Sub() NonCash_Click(b)
        _nonCashButtons.Add(b)
        Return b
    End Function

    ' A card button: in a single-method sale it makes that card the card
    ' method; in a split sale it adds or removes the card. Removing the main
    ' card hands its place and amount to another added card, if any.
    Private Sub NonCash_Click(cb As CheckBox)
        ' cb.Checked still holds the state from before this click.
        Dim id = CInt(cb.Tag)
        If Not CB_Multi.Checked Then
            ' single mode: one card method replaces the previous one.
            NonCashMethodID = id
            ' If the card box is already checked, no CheckedChanged fires, so the buttons are
            ' synced here; otherwise checking it syncs them through CardLogic_Changed.
            If Cb_Visa.Checked Then
                SyncNonCashButtons()
            Else
                Cb_Visa.Checked = True
            End If
        Else
            ' split mode: cards toggle in and out of the sale.
            If cb.Checked Then
                If id = NonCashMethodID AndAlso Cb_Visa.Checked Then
                    If _extraBoxes.Count > 0 Then
                        ' the main card is removed: the next added card
                        ' takes its place together with its amount.
                        Dim nextId = _extraBoxes.Keys.First()
                        ' For example, with main card 2 holding 4.000 and extra card 5 holding
                        ' 3.000, clicking card 2 makes 5 the main card with txt_Visa set to 3.000,
                        ' and card 2's 4.000 is dropped.
                        Dim carriedAmount = _extraBoxes(nextId).Text
                        ' The extra box is removed before the ID changes, so card 5 does not stay
                        ' both main and extra.
                        RemoveExtra(nextId)
                        NonCashMethodID = nextId
                        txt_Visa.Text = carriedAmount
                        SyncNonCashButtons()
                    Else
                        ' no other card: the card method switches off.
                        Cb_Visa.Checked = False
                    End If
                Else
                    ' An extra card is removed, and the change is recalculated inside RemoveExtra.
                    RemoveExtra(id)
                    SyncNonCashButtons()
                End If
            Else
                ' The first card added to a split sale becomes the main card.
                If Not Cb_Visa.Checked Then
                    NonCashMethodID = id
                    Cb_Visa.Checked = True
                Else
                    ' A further card gets its own amount box, filled with whatever is still owed.
                    AddExtra(id)
                    SyncNonCashButtons()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unchecking the card method drops every extra card with it.
    ''' </summary>
    Private Sub CardLogic_Changed(sender As Object, e As EventArgs)
        If Not Cb_Visa.Checked Then ClearExtras()
        SyncNonCashButtons()
    End Sub

    ''' <summary>
    ''' Leaving split mode drops every extra card, because a single-method sale has one card at
    ''' most.
    ''' </summary>
    Private Sub Multi_Changed(sender As Object, e As EventArgs)
        If Not CB_Multi.Checked Then ClearExtras()
        SyncNonCashButtons()
    End Sub

    ''' <summary>
    ''' A card button shows as checked only while the card method is on and its ID is the main card
    ''' or an extra. For example, with main card 2 and extra card 5, buttons 2 and 5 light up and
    ''' all others clear.
    ''' </summary>
    Private Sub SyncNonCashButtons()
        If _syncingNonCash Then Return
        _syncingNonCash = True
        Try
            For Each b In _nonCashButtons
                Dim id = CInt(b.Tag)
                b.Checked = Cb_Visa.Checked AndAlso
                            (id = NonCashMethodID OrElse _extraBoxes.ContainsKey(id))
            Next
            If _visaCaption IsNot Nothing Then
                _visaCaption.Text = MethodNameById(NonCashMethodID)
            End If
        Finally
            _syncingNonCash = False
        End Try
    End Sub

    Private Sub AddExtra(id As Integer)
        ' Does nothing on the lines screen or when this card already has a box.
        If _extraGrid Is Nothing OrElse _extraBoxes.ContainsKey(id) Then Return
        Dim label As New Label() With {.Text = MethodNameById(id), .Dock = DockStyle.Fill,
                .TextAlign = ContentAlignment.MiddleLeft,
                .Font = ModernTheme.GetFont(11, FontStyle.Bold), .ForeColor = ModernTheme.TextPrimary}
        Dim box As New TextBox() With {.Name = "txt_Method" & id, .Dock = DockStyle.Fill,
                .Margin = New Padding(4, 3, 4, 3), .BorderStyle = BorderStyle.FixedSingle,
                .Font = ModernTheme.GetFont(16, FontStyle.Bold), .ForeColor = ModernTheme.TextPrimary,
                .TextAlign = HorizontalAlignment.Center, .RightToLeft = Windows.Forms.RightToLeft.No}
        ' Uses the same key filter as the main amount boxes.
        AddHandler box.KeyPress, AddressOf PublicFunctions.Text_Double_Validation
        AddHandler box.TextChanged, AddressOf RecalcChange
        ' Focusing the box makes it the keypad target and clears the main-box focus flags that
        ' ActiveAmount checks.
        AddHandler box.Enter, Sub()
                                  _activeExtra = box
                                  ISFocusCash = False
                                  ISFocusVisa = False
                                  ISFocusCredit = False
                              End Sub
        ' The target is kept while focus moves to the keypad buttons inside the form; it is
        ' cleared only when focus leaves the form.
        AddHandler box.Leave, Sub() If _activeExtra Is box AndAlso Not Me.ContainsFocus Then _activeExtra = Nothing
        _extraBoxes(id) = box
        _extraLabels(id) = label
        ' The new row index is the box count less one, so a third extra card goes in row 2.
        _extraGrid.RowCount = _extraBoxes.Count
        _extraGrid.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        _extraGrid.Controls.Add(label, 0, _extraBoxes.Count - 1)
        _extraGrid.Controls.Add(box, 1, _extraBoxes.Count - 1)
        ' حقل المتبقي: مدفوع الطريقة = إجمالي الفاتورة − المدفوع بالفعل.
        Dim remaining = Val(Lbl_Total.Text) - PaidTotal()
        ' The new empty box counts as 0 in PaidTotal. For example, a total of 12.500 with 8.000
        ' already entered offers 4.500.
        If remaining > 0 Then box.Text = remaining.ToString("0.000")
        box.Focus()
        box.SelectAll()
    End Sub

    ''' <summary>
    ''' Removes the box and caption, disposes them, then repacks the remaining rows from 0 in
    ''' enumeration order. For example, extras at rows 0, 1 and 2 lose the middle one, and the last
    ''' moves up to row 1.
    ''' </summary>
    Private Sub RemoveExtra(id As Integer)
        Dim box As TextBox = Nothing
        If Not _extraBoxes.TryGetValue(id, box) Then Return
        If _activeExtra Is box Then _activeExtra = Nothing
        _extraGrid.Controls.Remove(box)
        _extraGrid.Controls.Remove(_extraLabels(id))
        box.Dispose()
        _extraLabels(id).Dispose()
        _extraBoxes.Remove(id)
        _extraLabels.Remove(id)
        Dim row As Integer = 0
        For Each kv In _extraBoxes
            _extraGrid.SetCellPosition(_extraLabels(kv.Key), New TableLayoutPanelCellPosition(0, row))
            _extraGrid.SetCellPosition(kv.Value, New TableLayoutPanelCellPosition(1, row))
            row += 1
        Next
        ' The removed amount no longer counts, so change and paid are recalculated.
        RecalcChange()
    End Sub

    Private Sub ClearExtras()
        ' The keys are copied first because RemoveExtra changes the dictionary during the loop.
        For Each id In _extraBoxes.Keys.ToList()
            RemoveExtra(id)
        Next
    End Sub

    Private Function ExtraPaid() As Double
        Dim paid As Double = 0
        For Each box In _extraBoxes.Values
            ' Val reads an empty box as 0.
            paid += Val(box.Text)
        Next
        Return paid
    End Function

    ' Total tendered across every amount box, extra cards included.
    Private Function PaidTotal() As Double
        ' Hidden or cleared boxes are empty and add 0, so only visible amounts count.
        Return Val(txt_Cash.Text) + Val(txt_Visa.Text) + Val(txt_Credit.Text) + ExtraPaid()
    End Function

    ' Change = paid across all boxes minus the invoice total.
    Private Sub RecalcChange()
        Dim paid As Double = PaidTotal()
        ' For example, a total of 12.500 gives change 7.500 when 20 is paid and -2.500 when 10 is
        ' paid. Nothing paid shows 0.000 rather than -12.500.
        lbl_Change.Text = If(paid > 0, (paid - Val(Lbl_Total.Text)).ToString("0.000"), "0.000")
        Amounts_Changed(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rebuilds the per-card list from the classic screen; cash and credit sales leave it empty.
    ''' </summary>
    Private Sub CollectNonCashLines()
        NonCashLines.Clear()
        ' A single card takes the full total whatever was typed in txt_Visa.
        If PaymentType = PublicVariables.PaymentType.Visa Then  ' a single card covers the whole invoice total
            NonCashLines.Add(New KeyValuePair(Of Integer, Decimal)(NonCashMethodID, CDec(Val(Lbl_Total.Text))))
        ElseIf PaymentType = PublicVariables.PaymentType.Multi Then  ' split: every card's own share
            If Cb_Visa.Checked AndAlso Val(txt_Visa.Text) > 0 Then
                NonCashLines.Add(New KeyValuePair(Of Integer, Decimal)(NonCashMethodID, CDec(Val(txt_Visa.Text))))
            End If
            ' Zero or empty extra boxes are skipped. For example, main card 2 at 4.000 and extra
            ' card 5 at 3.000 give two lines and Valvisa 7.000.
            For Each kv In _extraBoxes
                If Val(kv.Value.Text) > 0 Then
                    NonCashLines.Add(New KeyValuePair(Of Integer, Decimal)(kv.Key, CDec(Val(kv.Value.Text))))
                End If
            Next
            ' The card total becomes the sum of every card line.
            Valvisa = CDbl(NonCashLines.Sum(Function(l) l.Value))
        End If
    End Sub

    ' ─── Lines screen: the cashier adds one payment line per method and
    ' amount; confirming maps the lines onto the payment type and amounts
    ' the invoice form reads. ───
    Private NotInheritable Class PayLine
        ''' <summary>
        ''' Kind and Name are copied from the method row when the line is added, so totals by kind
        ''' need no table lookup.
        ''' </summary>
        Public MethodID As Integer
        Public Kind As Integer
        Public Name As String
        Public Amount As Decimal
    End Class

    ' tiles on top, method buttons, the amount row and the lines list below.
    Private Function BuildLinesBody() As Boolean
        ' Returns False so the caller builds the classic screen instead.
        Dim t = MethodTable()
        If t Is Nothing OrElse t.Rows.Count = 0 Then Return False
        ' Set first so ActiveAmount and Btn_Done_Click switch to the lines logic.
        _linesMode = True
        Dim body As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 4,
            .BackColor = ModernTheme.Canvas,
            .Padding = New Padding(12, 10, 12, 6)
        }
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        ' The tiles (92 px) and the amount row (78 px) are fixed; the method area and the lines
        ' list share the rest 46:54.
        body.RowStyles.Add(New RowStyle(SizeType.Absolute, 92.0F))
        body.RowStyles.Add(New RowStyle(SizeType.Percent, 46.0F))
        body.RowStyles.Add(New RowStyle(SizeType.Absolute, 78.0F))
        body.RowStyles.Add(New RowStyle(SizeType.Percent, 54.0F))
        body.Controls.Add(BuildTiles(), 0, 0)
        body.Controls.Add(BuildMethodArea(t), 0, 1)
        body.Controls.Add(BuildAmountRow(), 0, 2)
        body.Controls.Add(BuildLinesList(), 0, 3)
        Me.Controls.Add(body)
        body.BringToFront()
        ' The designer check boxes and amount boxes are detached but kept. Load and the Multi
        ' handler still set their state, and LinesShown reads it.
        For Each c As Control In New Control() {CB_Cash, Cb_Visa, Cb_Delayed, CB_Multi, CB_Delevery,
                                                txt_Cash, txt_Visa, txt_Credit}
            c.Parent = Nothing
        Next
        If Panel1 IsNot Nothing Then Panel1.Visible = False
        AddCancelToFooter()
        ' LinesShown runs on Shown, after Load has applied the customer's limits to the designer
        ' check boxes.
        AddHandler Me.Shown, AddressOf LinesShown
        Return True
    End Function

    ' four tiles: total, paid, remaining, change
    Private Function BuildTiles() As Control
        ' Four equal tiles showing total, paid, remaining and change; the value labels are kept in
        ' fields.
        Dim g As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 4,
                                              .RowCount = 1, .Margin = Padding.Empty}
        For i = 1 To 4 : g.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0F)) : Next
        g.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        _tTotal = Tile(g, 0, Says("الإجمالي", "Total"), ModernTheme.Accent)
        _tPaid = Tile(g, 1, Says("المدفوع", "Paid"), ModernTheme.TextPrimary)
        _tRemain = Tile(g, 2, Says("المتبقي", "Remaining"), ModernTheme.Danger)
        _tChange = Tile(g, 3, Says("الباقي للعميل", "Change"), ModernTheme.Success)
        Return g
    End Function

    ''' <summary>
    ''' Returns the value label so RefreshLines can write to it.
    ''' </summary>
    Private Shared Function Tile(host As TableLayoutPanel, col As Integer,
                                 caption As String, tone As Color) As Label
        Dim p As New Panel() With {.Dock = DockStyle.Fill, .Margin = New Padding(3),
                                   .BackColor = ModernTheme.Surface, .Padding = New Padding(6, 4, 6, 4)}
        Dim cap As New Label() With {.Dock = DockStyle.Top, .Height = 24, .Text = caption,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Font = ModernTheme.GetFont(10, FontStyle.Bold),
            .ForeColor = ModernTheme.TextSecondary}
        Dim val As New Label() With {.Dock = DockStyle.Fill, .Text = "0.000",
            .TextAlign = ContentAlignment.MiddleCenter, .AutoEllipsis = True,
            .Font = ModernTheme.GetFont(19, FontStyle.Bold), .ForeColor = tone}
        ' The value is added before the caption so the caption docks first at the top, as in
        ' SummaryTile.
        p.Controls.Add(val)
        p.Controls.Add(cap)
        host.Controls.Add(p, col, 0)
        Return val
    End Function

    Private Function BuildMethodArea(t As DataTable) As Control
        ' Buttons wrap and scroll; their flow follows the form's reading direction.
        Dim pnl As New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .AutoScroll = True,
            .WrapContents = True,
            .Margin = New Padding(0, 4, 0, 4),
            .BackColor = ModernTheme.Canvas,
            .Padding = New Padding(0),
            .Name = "pnl_PayMethods"
        }
        pnl.FlowDirection = If(Me.RightToLeft = Windows.Forms.RightToLeft.Yes,
                               FlowDirection.RightToLeft, FlowDirection.LeftToRight)
        For Each r As DataRow In t.Rows
            Dim kind As Integer = Convert.ToInt32(r("Kind"))
            ' Multi-kind rows get no button here.
            If kind = KindMulti Then Continue For
            Dim icon As Image = PaymentIcons.Get(Convert.ToString(r("Icon")), 34, 30)
            If kind = KindDelivery Then
                _deliveryBtn = New CheckBox() With {
                    .Appearance = Appearance.Button,
                    .Text = MethodName(r), .Image = icon,
                    .Name = "cb_PayDelivery"
                }
                StyleMethodButton(_deliveryBtn)
                ' Toggling mirrors the flag onto CB_Delevery, whose handler sets ISDelivery, then
                ' repaints the buttons.
                AddHandler _deliveryBtn.CheckedChanged, Sub()
                                                            CB_Delevery.Checked = _deliveryBtn.Checked
                                                            PaintSelection()
                                                        End Sub
                pnl.Controls.Add(_deliveryBtn)
                Continue For
            End If
            ' The click handler captures this local, so each button selects its own row.
            Dim row = r
            Dim b As New Button() With {
                .Text = MethodName(r), .Image = icon,
                .Tag = Convert.ToInt32(r("ID")),
                .Name = "btn_PayMethod" & Convert.ToString(r("ID"))
            }
            StyleMethodButton(b)
            AddHandler b.Click, Sub() SelectMethod(row)
            ' Keyed by method ID; LinesShown and PaintSelection look buttons up by that key.
            _methodBtns(Convert.ToInt32(r("ID"))) = b
            pnl.Controls.Add(b)
        Next
        Return pnl
    End Function

    ' common look of the method buttons
    Private Shared Sub StyleMethodButton(b As ButtonBase)
        ' Takes ButtonBase so the same look fits the method Buttons and the delivery CheckBox.
        b.Size = New Size(118, 72)
        b.Margin = New Padding(4)
        b.TextImageRelation = TextImageRelation.ImageAboveText
        b.ImageAlign = ContentAlignment.MiddleCenter
        b.TextAlign = ContentAlignment.MiddleCenter
        b.Font = ModernTheme.GetFont(11, FontStyle.Bold)
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 1
        b.FlatAppearance.BorderColor = ModernTheme.Border
        b.BackColor = ModernTheme.Surface
        b.ForeColor = ModernTheme.TextPrimary
        b.Cursor = Cursors.Hand
    End Sub

    ' amount row: selected method's name · the amount field · add
    Private Function BuildAmountRow() As Control
        ' The columns hold the method name (120 px), the amount box (fill) and the add button (136
        ' px); a 20 px row below spans all three for errors.
        Dim r As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 2,
                                              .Margin = Padding.Empty, .BackColor = ModernTheme.Surface}
        r.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        r.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        r.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 136.0F))
        r.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        r.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0F))
        _currentName = New Label() With {.Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleCenter, .AutoEllipsis = True,
            .Font = ModernTheme.GetFont(12, FontStyle.Bold), .ForeColor = ModernTheme.Accent,
            .Name = "lbl_PayMethod"}
        _amountBox = New TextBox() With {.Dock = DockStyle.Fill,
            .Margin = New Padding(4, 8, 4, 2), .TextAlign = HorizontalAlignment.Center,
            .Font = ModernTheme.GetFont(18, FontStyle.Bold), .BorderStyle = BorderStyle.FixedSingle,
            .RightToLeft = Windows.Forms.RightToLeft.No, .Name = "txt_PayAmount"}
        ' Reuses the classic boxes' key filter, so typing follows the same rules.
        AddHandler _amountBox.KeyPress, AddressOf txt_Cash_KeyPress
        ' Enter adds the line, or confirms the sale once nothing is owed.
        AddHandler _amountBox.KeyDown, AddressOf AmountBox_KeyDown
        Dim btn As New Button() With {.Dock = DockStyle.Fill,
            .Margin = New Padding(4, 6, 4, 2), .Text = Says("إضافة دفعة", "Add payment"),
            .Image = LineIcons.Get_(LineIcons.Kind.Add, 18, Color.White),
            .TextImageRelation = TextImageRelation.ImageBeforeText,
            .Font = ModernTheme.GetFont(11, FontStyle.Bold), .FlatStyle = FlatStyle.Flat,
            .BackColor = ModernTheme.Accent, .ForeColor = Color.White, .Cursor = Cursors.Hand,
            .Name = "btn_AddPayment"}
        btn.FlatAppearance.BorderSize = 0
        ' The button passes False, so it only adds and never confirms.
        AddHandler btn.Click, Sub() AddPayment(False)
        _lineError = New Label() With {.Dock = DockStyle.Fill,
            .ForeColor = ModernTheme.Danger, .TextAlign = ContentAlignment.MiddleCenter,
            .Font = ModernTheme.GetFont(9, FontStyle.Bold), .AutoEllipsis = True,
            .Name = "lbl_PayError"}
        r.Controls.Add(_currentName, 0, 0)
        r.Controls.Add(_amountBox, 1, 0)
        r.Controls.Add(btn, 2, 0)
        r.Controls.Add(_lineError, 0, 1)
        r.SetColumnSpan(_lineError, 3)
        Return r
    End Function

    ' lines list: method, amount and a remove button per line
    Private Function BuildLinesList() As Control
        _linesGrid = New DataGridView() With {.Dock = DockStyle.Fill,
            .Margin = New Padding(0, 6, 0, 0), .ReadOnly = True,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
            .AllowUserToResizeRows = False, .RowHeadersVisible = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
            .BackgroundColor = ModernTheme.Surface, .BorderStyle = BorderStyle.None,
            .ScrollBars = ScrollBars.Vertical, .Name = "gv_Payments"}
        _linesGrid.RowTemplate.Height = 40
        _linesGrid.DefaultCellStyle.Font = ModernTheme.GetFont(12, FontStyle.Bold)
        _linesGrid.ColumnHeadersDefaultCellStyle.Font = ModernTheme.GetFont(10, FontStyle.Bold)
        _linesGrid.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "Method",
            .HeaderText = Says("الطريقة", "Method"), .FillWeight = 55})
        _linesGrid.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "Amount",
            .HeaderText = Says("المبلغ", "Amount"), .FillWeight = 35})
        _linesGrid.Columns.Add(New DataGridViewButtonColumn() With {.Name = "Del",
            .HeaderText = "", .Text = "✕", .UseColumnTextForButtonValue = True,
            .FillWeight = 14, .FlatStyle = FlatStyle.Flat})
        AddHandler _linesGrid.CellContentClick, Sub(s, e)
                                                    If Not GridGuard.IsDataRow(s, e) Then Return
                                                    ' The grid row index is passed to RemoveLine as the
                                                    ' _lines index.
                                                    If e.ColumnIndex = _linesGrid.Columns("Del").Index Then RemoveLine(e.RowIndex)
                                                End Sub
        Return _linesGrid
    End Function

    ' a cancel button in the footer, acting like the close button
    Private Sub AddCancelToFooter()
        ' The cancel button goes into the same footer as the confirm button, docked to the
        ' opposite side.
        Dim footer = Btn_Done.Parent
        ' Returns when the confirm button has no parent yet.
        If footer Is Nothing Then Return
        Dim cancel As New Button() With {.Text = Says("إلغاء", "Cancel"), .Width = 130,
            .Dock = DockStyle.Left, .Font = ModernTheme.GetFont(11, FontStyle.Bold),
            .FlatStyle = FlatStyle.Flat, .Name = "btn_CancelPayment",
            .BackColor = ModernTheme.Surface, .ForeColor = ModernTheme.TextPrimary,
            .Cursor = Cursors.Hand}
        cancel.FlatAppearance.BorderColor = ModernTheme.Border
        ' Runs the close button's handler, so the form closes without an OK result.
        AddHandler cancel.Click, Sub() Btn_Close.PerformClick()
        footer.Controls.Add(cancel)
    End Sub

    Private Function TotalDue() As Decimal
        ' Val reads the total label, so an empty label counts as 0.
        Return CDec(Val(Lbl_Total.Text))
    End Function

    Private Function PaidSum() As Decimal
        ' Sums every line of every method, including cash over the total.
        Return _lines.Sum(Function(l) l.Amount)
    End Function

    ' ما ما زال مستحقّاً بعد الخطوط المضافة.
    Private Function Remaining() As Decimal
        ' Never negative. For example, a total of 12.500 with 15.000 in lines leaves 0.
        Return Math.Max(Decimal.Zero, TotalDue() - PaidSum())
    End Function

    ' التغيير لا يتجاوز خطوط النقد؛ وإلا فمن الخطوط غير النقدية لا يوجد تغيير.
    Private Function ChangeDue() As Decimal
        Dim cash As Decimal = _lines.Where(Function(l) l.Kind = KindCash).Sum(Function(l) l.Amount)
        ' For example, a total of 12.500 paid with 20 in cash gives min(20, 7.5) = 7.500. Non-cash
        ' lines are capped at what is still owed, so only cash can overpay.
        Return Math.Max(Decimal.Zero, Math.Min(cash, PaidSum() - TotalDue()))
    End Function

    ''' <summary>
    ''' Runs once the form is shown. It copies the designer check boxes' Enabled, Visible and
    ''' Checked states onto the lines screen and picks a starting method.
    ''' </summary>
    Private Sub LinesShown(sender As Object, e As EventArgs)
        Dim t = MethodTable()
        For Each kv In _methodBtns
            ' The table is present here, because the lines screen exists only when MethodTable
            ' returned rows.
            Dim rows = t.Select("ID = " & kv.Key)
            If rows.Length = 0 Then Continue For
            Select Case Convert.ToInt32(rows(0)("Kind"))
                Case KindCash : kv.Value.Enabled = CB_Cash.Enabled
                Case KindCredit : kv.Value.Enabled = Cb_Delayed.Enabled
                ' Card kinds, and any kind other than cash or credit, follow the card check box.
                Case Else : kv.Value.Enabled = Cb_Visa.Enabled
            End Select
        Next
        If _deliveryBtn IsNot Nothing Then
            _deliveryBtn.Visible = CB_Delevery.Visible
            _deliveryBtn.Checked = CB_Delevery.Checked
        End If
        ' The starting kind follows the designer check boxes: credit if checked, else card if
        ' checked, else cash.
        Dim op As Integer = If(Cb_Delayed.Checked, KindCredit,
                               If(Cb_Visa.Checked, KindCard, KindCash))
        ' Takes the first row of that kind whose button exists and is enabled.
        Dim s As DataRow = t.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r)
                                                                        Return Convert.ToInt32(r("Kind")) = op AndAlso
                                                                               _methodBtns.ContainsKey(Convert.ToInt32(r("ID"))) AndAlso
                                                                               _methodBtns(Convert.ToInt32(r("ID"))).Enabled
                                                                    End Function)
        ' The cash fallback does not check whether the button is enabled.
        If s Is Nothing Then s = t.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) Convert.ToInt32(r("Kind")) = KindCash)
        ' Refreshing first puts the total on the tiles, so SelectMethod can offer the correct
        ' remaining amount.
        RefreshLines()
        If s IsNot Nothing Then SelectMethod(s)
    End Sub

    ' selecting a method offers the remaining balance as its amount.
    Private Sub SelectMethod(r As DataRow)
        ' Selecting a method clears any error message and replaces whatever was typed with the
        ' remaining amount.
        _current = r
        _currentName.Text = MethodName(r)
        _lineError.Text = String.Empty
        Dim due As Decimal = Remaining()
        ' For example, a total of 12.500 with 5.000 in lines offers 7.500. A fully paid sale
        ' leaves the box empty, so Enter confirms.
        _amountBox.Text = If(due > 0, due.ToString("0.000"), String.Empty)
        PaintSelection()
        _amountBox.Focus()
        _amountBox.SelectAll()
    End Sub

    ' the selected method gets a thicker accent rim and a soft wash
    Private Sub PaintSelection()
        For Each kv In _methodBtns
            ' Method buttons are marked by comparing the selected row's ID with each button's key;
            ' the delivery toggle is marked by its own Checked state.
            Dim selected As Boolean = _current IsNot Nothing AndAlso
                                      Convert.ToInt32(_current("ID")) = kv.Key
            kv.Value.FlatAppearance.BorderSize = If(selected, 3, 1)
            kv.Value.FlatAppearance.BorderColor = If(selected, ModernTheme.Accent, ModernTheme.Border)
            kv.Value.BackColor = If(selected, ModernTheme.AccentSoft, ModernTheme.Surface)
        Next
        If _deliveryBtn IsNot Nothing Then
            _deliveryBtn.FlatAppearance.BorderSize = If(_deliveryBtn.Checked, 3, 1)
            _deliveryBtn.FlatAppearance.BorderColor = If(_deliveryBtn.Checked, ModernTheme.Accent, ModernTheme.Border)
            _deliveryBtn.BackColor = If(_deliveryBtn.Checked, ModernTheme.AccentSoft, ModernTheme.Surface)
        End If
    End Sub

    ' Enter in the amount field adds the payment; once nothing is left to
    ' pay, Enter on an empty field confirms the sale.
    Private Sub AmountBox_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Return
        ' The Enter key is suppressed, so it does not also reach the KeyPress filter.
        e.SuppressKeyPress = True
        AddPayment(True)
    End Sub

    ' Cash takes any amount; other methods are capped at what is still due.
    Friend Sub AddPayment(fromEnter As Boolean)
        ' The error line is cleared at the start of every attempt.
        _lineError.Text = String.Empty
        ' Val takes the leading number, so an empty or invalid entry becomes 0.
        Dim amount As Decimal = CDec(Val(_amountBox.Text))
        If amount <= 0 Then
            ' An empty or zero amount adds nothing. Enter confirms the sale only when at least one
            ' line exists and nothing is left to pay.
            If fromEnter AndAlso _lines.Count > 0 AndAlso Remaining() = Decimal.Zero Then
                ConfirmLines()
            End If
            Return
        End If
        If _current Is Nothing Then Return
        Dim kind As Integer = Convert.ToInt32(_current("Kind"))
        ' Cash may exceed what is owed and produce change; every other kind is capped at the
        ' remainder.
        If kind <> KindCash Then
            Dim room As Decimal = Remaining()
            If room <= 0 Then
                _lineError.Text = Says("لا متبقي لهذه الطريقة.",
                                       "Nothing left to pay.")
                Return
            End If
            ' For example, with a total of 12.500 and a 5.000 cash line, typing 10 for a card adds
            ' a 7.500 card line.
            amount = Math.Min(amount, room)
        End If
        _lines.Add(New PayLine() With {.MethodID = Convert.ToInt32(_current("ID")),
                                       .Kind = kind, .Name = MethodName(_current),
                                       .Amount = amount})
        RefreshLines()
        Dim after As Decimal = Remaining()
        ' The box is refilled with the new remainder, ready for the next line.
        _amountBox.Text = If(after > 0, after.ToString("0.000"), String.Empty)
        _amountBox.Focus()
        _amountBox.SelectAll()
    End Sub

    Private Sub RemoveLine(index As Integer)
        ' Out-of-range indexes are ignored.
        If index < 0 OrElse index >= _lines.Count Then Return
        _lines.RemoveAt(index)
        RefreshLines()
        ' Reselecting the method refills the amount box with the new remainder.
        If _current IsNot Nothing Then SelectMethod(_current)
    End Sub

    Private Sub RefreshLines()
        ' The grid is rebuilt from the list, so the row order matches _lines.
        _linesGrid.Rows.Clear()
        For Each ln In _lines
            _linesGrid.Rows.Add(ln.Name, ln.Amount.ToString("N3"))
        Next
        ' The tiles use "N3", so they follow the current culture's number format, unlike the
        ' "0.000" used elsewhere.
        _tTotal.Text = TotalDue().ToString("N3")
        _tPaid.Text = PaidSum().ToString("N3")
        _tRemain.Text = Remaining().ToString("N3")
        _tChange.Text = ChangeDue().ToString("N3")
    End Sub

    ' selects a method and adds an amount for it in one call
    Friend Sub AddPaymentFor(methodId As Integer, amount As Decimal)
        ' The table must be present, so this is meant for the lines screen only.
        Dim rows = MethodTable().Select("ID = " & methodId)
        If rows.Length = 0 Then Return
        SelectMethod(rows(0))
        ' Invariant formatting writes a dot as the decimal separator, which Val reads in any
        ' culture.
        _amountBox.Text = amount.ToString("0.000", System.Globalization.CultureInfo.InvariantCulture)
        ' Goes through AddPayment, so the same cap applies, and it never confirms.
        AddPayment(False)
    End Sub

    ' a typed amount with no lines yet is added first; then the lines are
    ' turned into the payment type and amounts and the form closes.
    Friend Sub ConfirmLines()
        _lineError.Text = String.Empty
        ' A typed amount with no lines yet is added first, so one amount plus confirm completes
        ' the sale.
        If _lines.Count = 0 AndAlso CDec(Val(_amountBox.Text)) > 0 Then AddPayment(False)
        ' Confirming is refused while the lines are short of the total, and the error is shown.
        If PaidSum() < TotalDue() Then
            _lineError.Text = Says("المدفوع أقلّ من الإجمالي — أضف دفعة أو اختر الآجل.",
                                   "Paid is less than the total.")
            _amountBox.Focus()
            Return
        End If
        ' Cash, credit and card lines are summed apart; card lines are
        ' grouped per method so each card keeps its own share.
        Dim cash As Decimal = _lines.Where(Function(l) l.Kind = KindCash).Sum(Function(l) l.Amount)
        Dim credit As Decimal = _lines.Where(Function(l) l.Kind = KindCredit).Sum(Function(l) l.Amount)
        ' Card lines of the same method merge. For example, card 2 at 3.000 and card 2 at 2.000
        ' become one 5.000 line.
        Dim visaLines = _lines.Where(Function(l) l.Kind = KindCard).
                               GroupBy(Function(l) l.MethodID).
                               Select(Function(g) New PayLine() With {.MethodID = g.Key,
                                                                      .Kind = KindCard,
                                                                      .Name = g.First().Name,
                                                                      .Amount = g.Sum(Function(l) l.Amount)}).ToList()
        Dim visa As Decimal = visaLines.Sum(Function(l) l.Amount)
        ' Counts the buckets used: cash, credit, and each card method. For example, 5.000 cash
        ' plus card 2 at 7.500 makes two buckets and therefore a split payment.
        Dim usedDebts As Integer = (If(cash > 0, 1, 0) +
                                    If(credit > 0, 1, 0) +
                                    visaLines.Count)
        ' NonCashLines are the card lines themselves.
        NonCashLines.Clear()
        For Each l In visaLines
            NonCashLines.Add(New KeyValuePair(Of Integer, Decimal)(l.MethodID, l.Amount))
        Next
        NonCashMethodID = If(visaLines.Count > 0, visaLines(0).MethodID, 2)
        ' The split amounts are reset, so a single-method type returns zeros.
        Valcash = 0 : Valvisa = 0 : Valcredit = 0
        ' With one bucket, the payment type is named after that bucket.
        If usedDebts = 1 AndAlso cash > 0 Then
            PaymentType = PublicVariables.PaymentType.Cash
        ElseIf usedDebts = 1 AndAlso visaLines.Count = 1 Then
            PaymentType = PublicVariables.PaymentType.Visa
        ElseIf usedDebts = 1 AndAlso credit > 0 Then
            PaymentType = PublicVariables.PaymentType.Credit
        Else
            PaymentType = PublicVariables.PaymentType.Multi
            ' Cash is derived so the overpaid part is excluded. For example, a total of 12.500
            ' with a 4.000 card and 20 in cash gives Valcash 8.500 and change 11.500.
            Valcash = CDbl(TotalDue() - visa - credit)
            Valvisa = CDbl(visa)
            Valcredit = CDbl(credit)
        End If
        ' Credit and delivery flags are set from the lines and the delivery toggle.
        ISChecedCredit = credit > 0
        ISDelivery = CB_Delevery.Checked
        Total = CDbl(TotalDue())
        Change = CDbl(ChangeDue())
        lbl_Change.Text = Change.ToString("0.000")
        CrashLog.Trace("Payment: total=" & CStr(TotalDue()) & " lines=" & String.Join(",",
            _lines.Select(Function(l) l.MethodID & ":" & CStr(l.Amount))) &
            " type=" & CStr(PaymentType) & " change=" & CStr(ChangeDue()))
        ' Setting DialogResult ends a modal dialog; the form is closed explicitly only when it was
        ' shown modally.
        Me.DialogResult = DialogResult.OK
        If Me.Modal Then Me.Close()
    End Sub


    ''' <summary>
    ''' The language is chosen from the setting before the layout switch and InitializeComponent, so
    ''' Says sees the final reading direction. FillColor's colours are then partly replaced by
    ''' ApplyPaymentDesign.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
        FillColor()
        ApplyPaymentDesign()
    End Sub



    ''' <summary>
    ''' Results the caller reads after an OK close.
    ''' </summary>
    Public Property Total As Double = 0
    Public Property Change As Double = 0
    Public Property Valcash As Double = 0
    Public Property Valvisa As Double = 0
    Public Property Valcredit As Double = 0
    ''' <summary>
    ''' The sale total supplied by the caller; Load copies it into Lbl_Total.
    ''' </summary>
    Public Property TotalPayment As Double = 0

    ''' <summary>
    ''' Holds one of the PublicVariables.PaymentType values.
    ''' </summary>
    Public Property PaymentType As Integer = 1
    Public Property ISFocusCash As Boolean = False
    Public Property ISFocusVisa As Boolean = False
    Public Property ISFocusCredit As Boolean = False

    ''' <summary>
    ''' These mirror the three classic amount boxes through their TextChanged handlers.
    ''' </summary>
    Public Property Cash As Double = 0
    Public Property Visa As Double = 0
    Public Property Credit As Double = 0
    ''' <summary>
    ''' Customer 1 is limited to cash in Load: card, credit and split are disabled and delivery is
    ''' hidden.
    ''' </summary>
    Public Property CustomerID As Int32 = 1
    Public Property ISChecedCredit As Boolean = False
    Public Property ISDelivery As Boolean = False
    ''' <summary>
    ''' Used as the invoice number for a card-terminal sale.
    ''' </summary>
    Public Property InvoiceNo As Int32 = 1

    ''' <summary>
    ''' Longest text the keypad will type into an amount box.
    ''' </summary>
    Public oklength As Integer = 8

    ''' <summary>
    ''' Resets the results to a plain cash payment; TotalPayment, CustomerID and InvoiceNo are kept.
    ''' </summary>
    Public Sub IsClear()
        Total = 0
        Change = 0 : Valcash = 0 : Valvisa = 0 : Valcredit = 0
        PaymentType = PublicVariables.PaymentType.Cash
        ISFocusCash = False : ISFocusVisa = False : ISFocusCredit = False
        Cash = 0 : Visa = 0 : Credit = 0
    End Sub
    ''' <summary>
    ''' Applies the colour settings, read as ARGB integers, to the keys and method boxes.
    ''' ApplyPaymentDesign runs afterwards and restyles many of them.
    ''' </summary>
    Public Sub FillColor()
        Me.SuspendLayout()
        Dim systemColor As Color = Color.FromArgb(My.Settings("SystemColor"))
        Dim textColor As Color = Color.FromArgb(My.Settings("TextColor"))
        Me.Btn_Zero.BackColor = systemColor
        Me.Btn_Dot.BackColor = systemColor
        Me.Btn_One.BackColor = systemColor
        Me.Btn_Two.BackColor = systemColor
        Me.Btn_Three.BackColor = systemColor
        Me.Btn_Four.BackColor = systemColor
        Me.Btn_Five.BackColor = systemColor
        Me.Btn_Six.BackColor = systemColor
        Me.Btn_Seven.BackColor = systemColor
        Me.Btn_nine.BackColor = systemColor
        Me.Btn_eight.BackColor = systemColor

        Me.bt10.BackColor = systemColor
        Me.bt20.BackColor = systemColor
        Me.bt30.BackColor = systemColor
        Me.bt40.BackColor = systemColor
        Me.bt50.BackColor = systemColor
        Me.bt5.BackColor = systemColor

        Me.Btn_Close.BackColor = systemColor
        Me.Btn_BackSpace.BackColor = systemColor
        Me.Btn_Done.BackColor = systemColor
        Me.CB_Cash.BackColor = systemColor

        Me.Cb_Delayed.BackColor = systemColor
        Me.CB_Multi.BackColor = systemColor
        Me.Cb_Visa.BackColor = systemColor
        Me.CB_Delevery.BackColor = systemColor
        Me.btn_Keyboard.BackColor = systemColor

        Me.Label19.BackColor = systemColor
        Me.Label19.ForeColor = textColor
        Me.Btn_Zero.ForeColor = textColor
        Me.Btn_Dot.ForeColor = textColor
        Me.Btn_One.ForeColor = textColor
        Me.Btn_Two.ForeColor = textColor
        Me.Btn_Three.ForeColor = textColor
        Me.Btn_Four.ForeColor = textColor
        Me.Btn_Five.ForeColor = textColor
        Me.Btn_Six.ForeColor = textColor
        Me.Btn_Seven.ForeColor = textColor
        Me.Btn_eight.ForeColor = textColor
        Me.Btn_nine.ForeColor = textColor

        Me.bt10.ForeColor = textColor
        Me.bt20.ForeColor = textColor
        Me.bt30.ForeColor = textColor
        Me.bt40.ForeColor = textColor
        Me.bt50.ForeColor = textColor
        Me.bt5.ForeColor = textColor

        Me.Btn_Close.ForeColor = textColor
        Me.Btn_BackSpace.ForeColor = textColor
        Me.Btn_Done.ForeColor = textColor
        Me.CB_Cash.ForeColor = textColor
        Me.Cb_Delayed.ForeColor = textColor
        Me.CB_Multi.ForeColor = textColor
        Me.Cb_Visa.ForeColor = textColor
        Me.CB_Delevery.ForeColor = textColor
        Me.btn_Keyboard.ForeColor = textColor
        Me.ResumeLayout()
    End Sub

    Private Sub Frm_Payment_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Results are cleared before the total is shown.
        IsClear()
        ' The total must be in the label before any remaining or change figure is worked out; this
        ' also fires Amounts_Changed.
        Lbl_Total.Text = TotalPayment.ToString("0.000")
        Cash = Val(txt_Cash.Text)
        Visa = Val(txt_Visa.Text)
        Credit = Val(txt_Credit.Text)
        ' Customer 1 can only pay cash; LinesShown carries these limits onto the lines screen.
        If CustomerID = 1 Then
            Cb_Visa.Enabled = False
            Cb_Delayed.Enabled = False
            CB_Multi.Enabled = False
            CB_Delevery.Visible = False
        End If
        If config.IsVisaEnabled And PaymentType = PublicVariables.PaymentType.Visa Then
            Btn_Done_Click(sender, e)
        End If

    End Sub

    ' The box the keypad types into: the lines amount box, a focused extra
    ' card box, the focused method's box, else the first checked method's
    ' box. With no method checked, cash is switched on.
    Private Function ActiveAmount() As TextBox
        ' On the lines screen the keypad always types into the single amount box.
        If _linesMode Then Return _amountBox
        ' The active extra box is used only while it is still in the dictionary, so a removed box
        ' is never written to.
        If _activeExtra IsNot Nothing AndAlso _extraBoxes.ContainsValue(_activeExtra) Then Return _activeExtra
        If ISFocusCash AndAlso CB_Cash.Checked Then Return txt_Cash
        If ISFocusVisa AndAlso Cb_Visa.Checked Then Return txt_Visa
        If ISFocusCredit AndAlso Cb_Delayed.Checked Then Return txt_Credit
        If CB_Cash.Checked Then Return txt_Cash
        If Cb_Visa.Checked Then Return txt_Visa
        If Cb_Delayed.Checked Then Return txt_Credit
        ' With nothing checked, cash is checked, which also raises its handlers.
        CB_Cash.Checked = True
        Return txt_Cash
    End Function

    ' Working amount is selected (freshly chosen box): the next key starts a
    ' new value instead of extending the old one.
    Private Shared Function AllSelected(box As TextBox) As Boolean
        ' An empty box never counts as fully selected.
        Return box.TextLength > 0 AndAlso box.SelectionLength = box.TextLength
    End Function

    ' After any edit the caret goes to the end of the text.
    Private Sub CaretToEnd(box As TextBox)
        ' The caret is placed now, and again through BeginInvoke after the queued messages run;
        ' the second call needs a handle.
        box.Focus()
        PlaceCaret(box)
        If box.IsHandleCreated Then box.BeginInvoke(DirectCast(Sub() PlaceCaret(box), System.Windows.Forms.MethodInvoker))
    End Sub

    Private Shared Sub PlaceCaret(box As TextBox)
        box.SelectionStart = box.TextLength
        box.SelectionLength = 0
    End Sub

    Private Sub Digit_Click(sender As Object, e As EventArgs) _
        Handles Btn_Seven.Click, Btn_nine.Click, Btn_Zero.Click, Btn_eight.Click, Btn_Five.Click,
                Btn_Four.Click, Btn_Three.Click, Btn_Two.Click, Btn_One.Click, Btn_Six.Click
        ' For example, if the box shows 7.500 fully selected, pressing 2 leaves "2". A box already
        ' holding eight characters ignores further digits.
        Dim box = ActiveAmount()
        If AllSelected(box) Then box.Clear()
        If box.TextLength < oklength Then
            box.AppendText(DirectCast(sender, Button).Text)
        End If
        CaretToEnd(box)
    End Sub

    Private Sub Btn_BackSpace_Click(sender As Object, e As EventArgs) Handles Btn_BackSpace.Click
        Dim box = ActiveAmount()
        ' A fully selected value is cleared in one press; otherwise the last character is removed.
        If AllSelected(box) Then
            box.Clear()
        ElseIf box.TextLength > 0 Then
            box.Text = box.Text.Substring(0, box.TextLength - 1)
        End If
        CaretToEnd(box)
    End Sub

    Private Sub Btn_Dot_Click(sender As Object, e As EventArgs) Handles Btn_Dot.Click
        Dim box = ActiveAmount()
        If AllSelected(box) Then box.Clear()
        ' A dot on an empty box gives "0."; a second dot, or a dot on a full box, is ignored.
        If box.TextLength = 0 Then
            box.Text = "0."
        ElseIf box.TextLength < oklength AndAlso Not box.Text.Contains(".") Then
            box.AppendText(".")
        End If
        CaretToEnd(box)
    End Sub

    ' Denomination shortcut: puts a whole quick amount (5 … 50) into the
    ' paying box. Typed digits then extend that value, e.g. 50 → type 1 → 501.
    Private Sub QuickAmount(value As Integer)
        ' Replaces the value rather than adding to it; for example, 20 followed by bt10 gives 10.
        Dim box = ActiveAmount()
        box.Text = value.ToString()
        CaretToEnd(box)
    End Sub

    Private Sub Amount_Enter(sender As Object, e As EventArgs) _
        Handles txt_Visa.Enter, txt_Credit.Enter, txt_Cash.Enter
        ' A method box took the focus: no extra card box is active any more.
        _activeExtra = Nothing
        ' Exactly one focus flag ends up true, matching the box that gained focus.
        ISFocusCash = (sender Is txt_Cash)
        ISFocusVisa = (sender Is txt_Visa)
        ISFocusCredit = (sender Is txt_Credit)
    End Sub

    Private Sub Frm_Payment_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Focusing and selecting the starting box means the first keypad key replaces the offered
        ' value.
        Dim box = ActiveAmount()
        box.Focus()
        box.SelectAll()
    End Sub
    Private Sub CB_Cash_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Cash.CheckedChanged

        ' Checking cash shows its box and gives it the keypad. Outside split mode it also unchecks
        ' card and credit, whose handlers then hide their boxes.
        If CB_Cash.Checked = True Then
            txt_Cash.Visible = True
            txt_Cash.Focus()
            txt_Cash.Select()
            CB_Cash.BackColor = System.Drawing.Color.FromArgb(12, 126, 175)
            ISFocusCash = True
            ISFocusCredit = False
            ISFocusVisa = False
            If CB_Multi.Checked = False Then
                Cb_Delayed.Checked = False

                Cb_Visa.Checked = False
                CB_Cash.Checked = True
            End If
        Else
            ' When cash is unchecked, focus moves to the card box if it is visible, else to the
            ' credit box.
            If txt_Visa.Visible = True Then
                ISFocusCash = False
                ISFocusCredit = False
                ISFocusVisa = True
                txt_Visa.Focus()
                txt_Visa.Select()

            Else
                ISFocusCash = False
                ISFocusCredit = True
                ISFocusVisa = False
                txt_Credit.Focus()
                txt_Credit.Select()
            End If
            ' Clearing the text fires TextChanged, which sets Cash to 0 and recalculates change.
            txt_Cash.Text = ""
            txt_Cash.Visible = False

            CB_Cash.BackColor = System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString)
        End If

    End Sub

    Private Sub Cb_Visa_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_Visa.CheckedChanged

        ' Outside split mode, checking the card method unchecks cash and credit.
        If Cb_Visa.Checked = True Then
            ISFocusCash = False
            ISFocusCredit = False
            ISFocusVisa = True
            txt_Visa.Visible = True
            txt_Visa.Focus()
            txt_Visa.Select()
            Cb_Visa.BackColor = System.Drawing.Color.FromArgb(12, 126, 175)
            If CB_Multi.Checked = False Then
                Cb_Delayed.Checked = False
                CB_Cash.Checked = False
                Cb_Visa.Checked = True
                txt_Visa.Focus()

            End If
        Else
            If txt_Cash.Visible = True Then
                ISFocusCash = True
                ISFocusCredit = False
                ISFocusVisa = False
                txt_Cash.Focus()
                txt_Cash.Select()
            Else
                ISFocusCash = False
                ISFocusCredit = True
                ISFocusVisa = False
                txt_Credit.Focus()
                txt_Credit.Select()
            End If
            txt_Visa.Text = ""
            txt_Visa.Visible = False

            Cb_Visa.BackColor = System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString)
            ' Unchecking the card method with neither cash nor credit checked turns cash back on.
            If Cb_Delayed.Checked = False And CB_Cash.Checked = False Then
                CB_Cash.Checked = True
                CB_Cash.Focus()
                CB_Cash.Select()
            End If
        End If

    End Sub

    Private Sub Cb_Delayed_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_Delayed.CheckedChanged
        ' Checking credit also sets ISChecedCredit; outside split mode it unchecks cash and card.
        If Cb_Delayed.Checked = True Then
            ISFocusCash = False
            ISFocusCredit = True
            ISFocusVisa = False
            txt_Credit.Visible = True
            txt_Credit.Focus()
            txt_Credit.Select()
            Cb_Delayed.BackColor = System.Drawing.Color.FromArgb(12, 126, 175)
            If CB_Multi.Checked = False Then
                CB_Cash.Checked = False
                Cb_Visa.Checked = False

                Cb_Delayed.Checked = True
            End If
            ISChecedCredit = True
        Else
            ISChecedCredit = False

            If txt_Cash.Visible = True Then
                ISFocusCash = True
                ISFocusCredit = False
                ISFocusVisa = False
                txt_Cash.Focus()
                txt_Cash.Select()
            Else
                ISFocusCash = False
                ISFocusCredit = False
                ISFocusVisa = True
                txt_Visa.Focus()
                txt_Visa.Select()

            End If
            txt_Credit.Text = ""
            txt_Credit.Visible = False

            Cb_Delayed.BackColor = System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString)
            ' Unchecking credit with neither card nor cash checked turns cash back on.
            If Cb_Visa.Checked = False And CB_Cash.Checked = False Then
                CB_Cash.Checked = True
                CB_Cash.Focus()
                CB_Cash.Select()
            End If
        End If

    End Sub

    Private Sub txt_Cash_TextChanged(sender As Object, e As EventArgs) Handles txt_Cash.TextChanged

        ' Each amount edit updates its mirror property and then the change figure.
        Cash = Val(txt_Cash.Text)
        RecalcChange()
    End Sub

    Private Sub txt_Visa_TextChanged(sender As Object, e As EventArgs) Handles txt_Visa.TextChanged
        Visa = Val(txt_Visa.Text)
        RecalcChange()
    End Sub

    Private Sub txt_Credit_TextChanged(sender As Object, e As EventArgs) Handles txt_Credit.TextChanged
        Credit = Val(txt_Credit.Text)
        RecalcChange()
    End Sub

    Private Sub txt_Cash_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Cash.KeyPress, txt_Credit.KeyPress, txt_Visa.KeyPress
        ' The three classic boxes share one key filter.
        PublicFunctions.Text_Double_Validation(sender, e)
    End Sub

    Private Sub txt_Cash_Click(sender As Object, e As EventArgs) Handles txt_Cash.Click

        ' Clicking a box makes it the keypad target.
        ISFocusCash = True : ISFocusVisa = False : ISFocusCredit = False
        txt_Cash.Focus()
        txt_Cash.Select()

    End Sub

    Private Sub txt_Visa_Click(sender As Object, e As MouseEventArgs) Handles txt_Visa.Click

        ISFocusCash = False : ISFocusVisa = True : ISFocusCredit = False
        txt_Visa.Focus()
        txt_Visa.Select()

    End Sub

    Private Sub txt_Credit_Click(sender As Object, e As MouseEventArgs) Handles txt_Credit.Click

        ISFocusCash = False : ISFocusVisa = False : ISFocusCredit = True
        txt_Credit.Focus()
        txt_Credit.Select()

    End Sub

    Private Sub CB_Multi_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Multi.CheckedChanged
        ' Leaving split mode resets the sale to cash only. In database mode Multi_Changed also
        ' drops the extra cards.
        If CB_Multi.Checked = True Then
            CB_Multi.BackColor = System.Drawing.Color.FromArgb(12, 126, 175)
        Else
            CB_Multi.BackColor = System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString)
            Cb_Delayed.Checked = False
            Cb_Visa.Checked = False
            CB_Cash.Checked = True

        End If
    End Sub

    Private Sub Btn_Done_Click(sender As Object, e As EventArgs) Handles Btn_Done.Click
        ' في نمط الخطوط تجمّع الخطوط يقوم بالتأكيد نفسه.
        If _linesMode Then ConfirmLines() : Return
        ' Classic screen: the checked methods decide the payment type; the
        ' card lines are collected for the invoice.
        If Val(lbl_Change.Text) >= 0 Then
            ' This is reached only when change is not negative. Cash with an amount wins, then
            ' card, then credit; any other combination falls back to cash.
            If CB_Cash.Checked = True And Val(txt_Cash.Text) > 0 Then
                PaymentType = PublicVariables.PaymentType.Cash
            ElseIf Cb_Visa.Checked Then
                PaymentType = PublicVariables.PaymentType.Visa
            ElseIf Cb_Delayed.Checked Then
                PaymentType = PublicVariables.PaymentType.Credit
            Else
                PaymentType = PublicVariables.PaymentType.Cash
            End If
            ' Split mode overrides the type chosen above and records all three box amounts.
            If CB_Multi.Checked Then
                PaymentType = PublicVariables.PaymentType.Multi
                Valcash = Val(txt_Cash.Text)
                Valvisa = Val(txt_Visa.Text)
                Valcredit = Val(txt_Credit.Text)
            End If
            ' Must run after PaymentType is set, because it branches on it.
            CollectNonCashLines()

            Total = Val(Lbl_Total.Text)
            ' Change is taken from the label, already worked out as paid minus total.
            Change = Val(lbl_Change.Text)

            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub bt10_Click(sender As Object, e As EventArgs) Handles bt10.Click
        QuickAmount(10)
    End Sub

    Private Sub bt20_Click(sender As Object, e As EventArgs) Handles bt20.Click
        QuickAmount(20)
    End Sub

    Private Sub bt30_Click(sender As Object, e As EventArgs) Handles bt30.Click
        QuickAmount(30)
    End Sub

    Private Sub bt40_Click(sender As Object, e As EventArgs) Handles bt40.Click
        QuickAmount(40)
    End Sub

    Private Sub bt50_Click(sender As Object, e As EventArgs) Handles bt50.Click
        QuickAmount(50)
    End Sub

    Private Sub bt100_Click(sender As Object, e As EventArgs)

        Me.txt_Cash.Text = 100

    End Sub

    Private Sub bt5_Click(sender As Object, e As EventArgs) Handles bt5.Click
        QuickAmount(5)
    End Sub


    Private Sub CB_Delevery_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Delevery.CheckedChanged
        ' The delivery flag is also copied to the shared PublicVariables.
        ISDelivery = CB_Delevery.Checked
        PublicVariables.ISDelevery = CB_Delevery.Checked
        If CB_Delevery.Checked = True Then
            CB_Delevery.BackColor = System.Drawing.Color.FromArgb(12, 126, 175)
        Else
            CB_Delevery.BackColor = System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString)
        End If
    End Sub

    Private Sub btn_Keyboard_Click(sender As Object, e As EventArgs) Handles btn_Keyboard.Click
        ' Hiding first and then showing reopens the on-screen keyboard.
        PublicFunctions.Keyboard_Hide()
        PublicFunctions.Keyboard_Show()
    End Sub

    Private Sub txt_Calc_MouseClick(sender As Object, e As MouseEventArgs) Handles txt_Calc.MouseClick


        ' The keypad dialog's returned text is written into txt_Calc after the dialog closes.
        Using keyPad As New Frm_KeyPad

            keyPad.ShowDialog()
            txt_Calc.Text = keyPad.ReturnVlue
        End Using

    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        ' Closes without setting an OK result.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Card terminal settings are loaded once, when the form is constructed.
    ''' </summary>
    Dim config As VisaSettings = VisaSettingsManager.Load()
    ''' <summary>
    ''' Sends the card amount to the card terminal and shows the outcome in a message box; nothing
    ''' is returned.
    ''' </summary>
    Private Sub ExecutePaymentVISA()
        If config.IsVisaEnabled Then
            Dim paymentAmount As Decimal = CDec(Me.txt_Visa.Text)
            Dim invoiceNumber As String = InvoiceNo
            ' The reference number is built from the current local time down to the second.
            Dim referenceNumber As String = "REF-" & DateTime.Now.ToString("yyyyMMddHHmmss")
            If config.ConnectionType = "WEBSERVICE" Then

            Else
                Using apexManager As New ApexVisaManager()
                    ' The sale is sent only if the terminal connection opens with the configured
                    ' port and IDs.
                    If apexManager.InitializeConnection(config.ComPortName, config.TerminalId, config.MerchantId, config.TillerUser, config.TillerFullName) Then

                        Dim response = apexManager.ProcessSale(CStr(paymentAmount), referenceNumber, invoiceNumber)

                        ' A sale counts as approved only when the flag is set and the response
                        ' code is "00"; the approval code is then shown.
                        If response IsNot Nothing AndAlso response.isApproved AndAlso response.code = "00" Then
                            Dim frm As New Frm_Message(UiText.T("تم الدفع بنجاح عبر السيريال! رقم الموافقة: ") & response.authCode, UiText.T("فيزا"), False, "", False)
                            frm.ShowDialog()
                        Else
                            Dim frm As New Frm_Message(UiText.T("فشلت الحركة أو تم رفضها عبر السيريال"), UiText.T("فيزا"), False, "", False)
                            frm.ShowDialog()
                        End If
                    End If
                End Using
            End If
        End If
    End Sub

    Private Sub txt_delevery_TextChanged(sender As Object, e As EventArgs) Handles txt_delevery.TextChanged

    End Sub
End Class
