''' <summary>
''' A modal on-screen keypad that builds a decimal string in Txt_Ok and returns it through
''' ReturnVlue when Done is clicked or Enter is pressed. The caller sets IsPass before showing the
''' form to mask the input. On load, ApplyModernDesign rebuilds the layout at runtime: a display
''' panel at the top holds the close button and the text box, a 3x4 grid holds the keys, and the
''' Done bar is docked at the bottom. LayoutDisplay repositions the display's contents whenever that
''' panel resizes. OnShown then keeps the form inside the screen's working area.
''' </summary>
Public Class Frm_KeyPad
    ''' <summary>
    ''' Each digit and dot button appends only while the text is shorter than this, so buttons alone
    ''' never push it past 50 characters.
    ''' </summary>
    Private OkLength As Integer = 50
    ''' <summary>
    ''' Keeps "0" (or an earlier result) unless Done is clicked with non-empty text; Btn_Close never
    ''' changes it.
    ''' </summary>
    Public ReturnVlue As String = "0"
    ''' <summary>
    ''' Read only in the Load handler, so it must be set before the form is shown.
    ''' </summary>
    Public IsPass As Boolean = False

    Private Sub Btn_One_Click(sender As System.Object, e As System.EventArgs) Handles Btn_One.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "1"
        End If
        ' Focus goes back to the text box so a following Enter reaches Txt_Ok_KeyDown.
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Two_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Two.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "2"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Three_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Three.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "3"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Four_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Four.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "4"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Five_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Five.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "5"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Six_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Six.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "6"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Seven_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Seven.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "7"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Eaght_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Eaght.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "8"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Nine_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Nine.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "9"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Zero_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Zero.Click
        If Txt_Ok.Text.Length < OkLength Then
            Txt_Ok.Text += "0"
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_Dot_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Dot.Click
        If Txt_Ok.Text.Length < OkLength Then
            ' On empty text this appends "0.", and the Contains check below then skips a second
            ' dot, giving "0." rather than "0..". "12" becomes "12.", while "1.5" is left
            ' unchanged.
            If Txt_Ok.Text = "" Then
                Txt_Ok.Text += "0."
            End If

            If Not Txt_Ok.Text.Contains(".") Then
                Txt_Ok.Text += "."

            End If
        End If
        Txt_Ok.Focus()
    End Sub

    Private Sub Btn_BackSpace_Click(sender As System.Object, e As System.EventArgs) Handles Btn_BackSpace.Click
        ' The guard avoids a Substring length of -1 on empty text; "12." becomes "12".
        If Txt_Ok.Text.Length <> 0 Then
            Txt_Ok.Text = Txt_Ok.Text.Substring(0, Txt_Ok.Text.Length - 1)
        End If
    End Sub

    Private Sub Btn_Done_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Done.Click
        ' With empty text, ReturnVlue keeps its prior value and the form is not closed here.
        If Txt_Ok.Text.Length > 0 Then
            ReturnVlue = Txt_Ok.Text

            Me.Close()
        End If
        ' Runs even when the text is empty; for a form shown with ShowDialog, setting DialogResult
        ' ends the dialog with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Btn_Close_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Close.Click
        ' Closes without setting DialogResult, so a ShowDialog caller sees Cancel.
        Me.Close()
    End Sub

    Private Sub Frm_KeyPad_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Runs before focusing, because BuildDisplay moves Txt_Ok into a new parent panel.
        ApplyModernDesign()
        Txt_Ok.Focus()
        Txt_Ok.Select()
        If IsPass Then
            Txt_Ok.UseSystemPasswordChar = True
        Else
            Txt_Ok.PasswordChar = ""
        End If


    End Sub


    Private Sub Txt_Ok_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Txt_Ok.KeyDown
        ' Exact KeyData equality means Enter combined with a modifier such as Shift does not
        ' submit.
        If e.KeyData = Keys.Enter Then
            Btn_Done_Click(sender, e)
        End If
    End Sub

    Protected Overrides Sub OnShown(e As System.EventArgs)
        MyBase.OnShown(e)
        Try
            ' Clamps the form to the working area. For example, with a working area 1080 high, Top
            ' 900 and Height 400, the new Top is max(0, min(900, 680)) = 680.
            Dim wa As Rectangle = Screen.FromControl(Me).WorkingArea
            If Height > wa.Height Then Height = wa.Height
            If Width > wa.Width Then Width = wa.Width
            Dim nx = Math.Max(wa.Left, Math.Min(Left, wa.Right - Width))
            Dim ny = Math.Max(wa.Top, Math.Min(Top, wa.Bottom - Height))
            If nx <> Left OrElse ny <> Top Then Location = New Point(nx, ny)
        Catch ex As Exception
            ' Failures are logged and not rethrown, so the form still shows at its original
            ' bounds.
            PublicFunctions.Log_Error(NameOf(Frm_KeyPad), NameOf(OnShown), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Set on the first call so that later calls do not add the panels and handlers a second time.
    ''' </summary>
    Private _padDesignApplied As Boolean
    Private _root As TableLayoutPanel
    Private _display As ModernPanel
    Private _keys As TableLayoutPanel
    ''' <summary>
    ''' Fixed pixel heights; because AutoScaleMode is None, they are not scaled for DPI.
    ''' </summary>
    Private Const DisplayHeight As Integer = 74
    Private Const DoneHeight As Integer = 72

    Friend Sub ApplyModernDesign()
        If _padDesignApplied Then Exit Sub
        _padDesignApplied = True
        Try
            ' The accent is loaded first so that every ModernTheme color read below reflects the
            ' setting.
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))
            Me.SuspendLayout()
            Me.AutoScaleMode = AutoScaleMode.None
            BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            BuildDisplay()
            BuildKeys()
            BuildDone()

            ' LayoutDisplay is called explicitly after layout resumes, because it needs the
            ' panel's final client size.
            Me.ResumeLayout(True)
            Call LayoutDisplay()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    Private Sub BuildDisplay()
        _display = New ModernPanel()
        _display.Dock = DockStyle.Top
        _display.Height = DisplayHeight
        _display.BackColor = ModernTheme.Surface
        _display.EdgeColor = ModernTheme.Border
        _display.EdgeSide = DockStyle.Bottom
        _display.Padding = New Padding(14, 12, 14, 12)

        Txt_Ok.Dock = DockStyle.None
        Txt_Ok.BorderStyle = BorderStyle.FixedSingle
        Txt_Ok.BackColor = ModernTheme.Surface
        Txt_Ok.ForeColor = ModernTheme.TextPrimary
        Txt_Ok.Font = ModernTheme.GetFont(18.0!, FontStyle.Bold)
        Txt_Ok.TextAlign = HorizontalAlignment.Center
        _display.Controls.Add(Txt_Ok)

        Btn_Close.Dock = DockStyle.None
        Btn_Close.Size = New Size(42, 34)
        Btn_Close.FlatStyle = FlatStyle.Flat
        Btn_Close.FlatAppearance.BorderSize = 0
        Btn_Close.Cursor = Cursors.Hand
        _display.Controls.Add(Btn_Close)

        Me.Controls.Add(_display)
        ' WinForms docks controls from the highest child index to the lowest, so the display
        ' claims the top edge first.
        ModernLayout.SetChildIndexSafe(_display, Me.Controls.Count - 1)
        AddHandler _display.Resize, Sub() LayoutDisplay()
    End Sub

    Private Sub LayoutDisplay()
        If _display Is Nothing Then Exit Sub
        Dim r = _display.ClientRectangle
        Dim pad = _display.Padding
        Dim ty = pad.Top
        ' Centers the button inside the padded area. With height 74, padding 12/12 and a button 34
        ' high, y = 12 + (74 - 24 - 34) \ 2 = 20.
        Btn_Close.Location = New Point(pad.Left, ty + (r.Height - pad.Vertical - Btn_Close.Height) \ 2)
        Dim tx = Btn_Close.Right + 10
        ' The text box takes the width to the right of the button. At width 300, tx = 14 + 42 + 10
        ' = 66 and tw = 300 - 14 - 66 = 220; the width never drops below 60.
        Dim tw = r.Width - pad.Right - tx
        If tw < 60 Then tw = 60
        Txt_Ok.SetBounds(tx, ty, tw, r.Height - pad.Vertical)
        _display.Invalidate()
    End Sub

    Private Sub BuildKeys()
        ' Three equal percent columns and four equal percent rows give twelve cells, and each is
        ' filled by one button below.
        _keys = ModernLayout.Table(3, 4)
        _keys.Dock = DockStyle.Fill
        _keys.Padding = New Padding(10, 10, 10, 6)
        For c = 1 To 3
            _keys.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33333!))
        Next
        For r = 1 To 4
            _keys.RowStyles.Add(New RowStyle(SizeType.Percent, 25.0!))
        Next

        ' Arguments are column, then row: digits 1-9 fill the top three rows and 0, dot and
        ' backspace fill the bottom row.
        Place(Btn_One, 0, 0)
        Place(Btn_Two, 1, 0)
        Place(Btn_Three, 2, 0)
        Place(Btn_Four, 0, 1)
        Place(Btn_Five, 1, 1)
        Place(Btn_Six, 2, 1)
        Place(Btn_Seven, 0, 2)
        Place(Btn_Eaght, 1, 2)
        Place(Btn_Nine, 2, 2)
        Place(Btn_Zero, 0, 3)
        Place(Btn_Dot, 1, 3)
        Place(Btn_BackSpace, 2, 3)

        If Btn_BackSpace IsNot Nothing Then
            Btn_BackSpace.ForeColor = ModernTheme.Danger
            Btn_BackSpace.FlatAppearance.BorderColor = ModernTheme.Mix(ModernTheme.BorderStrong, ModernTheme.Danger, 0.5F)
        End If

        Me.Controls.Add(_keys)
        ' Index 0 makes this Fill control dock last, so it takes the space left between the
        ' display and the Done bar.
        ModernLayout.SetChildIndexSafe(_keys, 0)
    End Sub

    Private Sub Place(ByVal btn As Button, ByVal column As Integer, ByVal row As Integer)
        ' Skips missing buttons so the other keys are still placed.
        If btn Is Nothing Then Exit Sub
        btn.Dock = DockStyle.Fill
        btn.Margin = New Padding(5)
        btn.AutoSize = False
        btn.Font = ModernTheme.GetFont(17.0!, FontStyle.Bold)
        ModernLayout.Secondary(btn)
        ' Adding to the table's Controls moves the button out of its previous parent into the
        ' given cell.
        _keys.Controls.Add(btn, column, row)
    End Sub

    Private Sub BuildDone()
        If Btn_Done Is Nothing Then Exit Sub
        Btn_Done.Dock = DockStyle.Bottom
        Btn_Done.Height = DoneHeight
        Btn_Done.Font = ModernTheme.GetFont(15.0!, FontStyle.Bold)
        Btn_Done.Margin = New Padding(0)
        ModernLayout.Accent(Btn_Done)
        ' Index 1 docks the Done bar at the bottom before the Fill grid at index 0 takes the
        ' remaining space.
        ModernLayout.SetChildIndexSafe(Btn_Done, 1)
    End Sub

End Class
