''' <summary>
''' لوحة أرقام لإدخال رمز PIN (من 4 إلى 6 أرقام) بالأزرار أو بلوحة المفاتيح.
''' </summary>
Public Class PinPad
    Inherits Panel

    Public Const MinLength As Integer = 4
    Public Const MaxLength As Integer = 6

    ''' <summary>
    ''' The typed digits in order. Press is the only method that changes it, and its length stays
    ''' between 0 and MaxLength.
    ''' </summary>
    Private _pin As String = String.Empty
    Public ReadOnly Display As New Label
    Public ReadOnly Property Pin As String
        Get
            Return _pin
        End Get
    End Property

    ' ينطلق عند اكتمال الرمز (6 أرقام).
    Public Event Completed As EventHandler
    Public Event Changed As EventHandler

    Public Sub New()
        BackColor = Drawing.Color.Transparent

        Display.Dock = DockStyle.Top
        Display.Height = 44
        Display.TextAlign = Drawing.ContentAlignment.MiddleCenter
        Display.Font = ModernTheme.GetFont(18, Drawing.FontStyle.Bold)
        Display.BackColor = ModernTheme.AccentSoft

        Dim Pad As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 3, .RowCount = 4,
            .Padding = New Padding(0, 6, 0, 0),
            .RightToLeft = RightToLeft.No}
        For I = 1 To 3
            Pad.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / 3))
        Next
        For R = 1 To 4
            Pad.RowStyles.Add(New RowStyle(SizeType.Percent, 25.0F))
        Next

        Dim keys = New String() {"1", "2", "3",
                                 "4", "5", "6",
                                 "7", "8", "9",
                                 "مسح", "0", "⌫"}
        For Idx As Integer = 0 To keys.Length - 1

            ' A new local in each iteration, so every lambda captures its own key rather than the
            ' last one.
            Dim Label = keys(Idx)
            Dim Btn As New Button With {
                .Text = If(Label = "مسح", ModernRtl.Says("مسح", "Clear"), Label),
                .Dock = DockStyle.Fill,
                .Margin = New Padding(3),
                .FlatStyle = FlatStyle.Flat,
                .Font = ModernTheme.GetFont(If(Label.Length = 1, 16, 11), Drawing.FontStyle.Bold),
                .BackColor = ModernTheme.Surface,
                .ForeColor = ModernTheme.TextPrimary,
                .Cursor = Cursors.Hand,
                .TabStop = False}
            Btn.FlatAppearance.BorderColor = ModernTheme.BorderStrong
            AddHandler Btn.Click, Sub() Press(Label)
            ' Fills the grid row by row with Idx Mod 3 as the column and Idx \ 3 as the row. For
            ' example, index 10 ("0") lands in column 1, row 3.
            Pad.Controls.Add(Btn, Idx Mod 3, Idx \ 3)

        Next

        Controls.Add(Pad)
        Controls.Add(Display)
        ShowPin()
    End Sub

    Public Sub Press(key As String)
        Select Case key
            Case "مسح" : _pin = String.Empty ' the key's own label (in English UiText.T gives "Clear", and the Arabic word was typed into the PIN)
            Case "⌫" : If _pin.Length > 0 Then _pin = _pin.Substring(0, _pin.Length - 1)
            Case Else
                ' Digits beyond MaxLength are dropped, but Changed still fires, and Completed
                ' fires again because the length is still 6.
                If _pin.Length < MaxLength Then _pin &= key
        End Select
        ShowPin()
        RaiseEvent Changed(Me, EventArgs.Empty)
        ' Raised after every press that leaves six digits, including backspace-free repeats, so
        ' handlers may see it more than once.
        If _pin.Length = MaxLength Then RaiseEvent Completed(Me, EventArgs.Empty)
    End Sub

    Public Sub Clear()
        Press("مسح")
    End Sub

    ''' <summary>لوحة مفاتيح حقيقية: الأرقام تُضاف إلى الرمز.</summary>
    Public Function HandleKeyPress(ch As Char) As Boolean
        If Not Char.IsDigit(ch) Then Return False
        ' Char.IsDigit also accepts other Unicode decimal digits, and GetNumericValue turns them
        ' into their value. For example, an Arabic-Indic seven yields 7.0, whose ToString is "7".
        Press(Char.GetNumericValue(ch).ToString)
        Return True
    End Function

    Public Function HandleKeyDown(key As Keys) As Boolean
        ' Returns True only for Back and Escape, so the caller can let other keys through.
        If key = Keys.Back Then Press("⌫") : Return True
        If key = Keys.Escape Then Press("مسح") : Return True
        Return False
    End Function

    Private Sub ShowPin()
        ' نقاط + مسافة: خطّ المظهر الرقيق يجمع النقاط الملتصقة.
        Display.Text = If(_pin.Length = 0, ModernRtl.Says("أدخل رمزك", "Enter your PIN"), New String("●"c, _pin.Length).Replace("●", "● ").Trim)
        Display.ForeColor = If(_pin.Length = 0, ModernTheme.TextSecondary, ModernTheme.TextPrimary)
    End Sub

End Class
