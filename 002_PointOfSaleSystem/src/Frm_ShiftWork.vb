''' <summary>
''' Manages work-shift records (Arabic name, English name, start time, end time) through a form with
''' a grid. The grid is reloaded from DA_ShiftWork on every Clear, and clicking a row loads it into
''' the input fields. _ID links these steps: -1 means the form is in "new record" mode, and any
''' other value is the selected row's key. Add, Edit and Delete read _ID, and Clear resets it to -1.
''' Add and Edit both pass through IsValid first, and every successful action ends in Clear, which
''' refreshes the grid.
''' </summary>
Public Class Frm_ShiftWork
    Public Sub New()

        ' The language is set before InitializeComponent. A stored setting of 1 selects Arabic,
        ' and any other value selects English.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Holds the key of the row being edited, or -1 when no row is selected. It is set by a grid
    ''' click or an insert, and reset by Clear.
    ''' </summary>
    Dim _ID As Integer = -1
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click

        Dim Obj As New SELNOLOR.BR_ShiftWork
        Dim Obj_DA As New DA_POS.DA_ShiftWork

        Try
            ' check valid data
            If Not IsValid() Then
                Exit Sub
            End If
            ' With no row selected this inserts a new record; otherwise the click is treated as an
            ' edit of the selected row.
            If _ID = -1 Then
                Obj.ArName = Txt_ArName.Text
                Obj.EnName = Txt_EnName.Text
                Obj.StartShift = Dtp_StartShift.Value
                Obj.EndShift = Dtp_EndShift.Value
                ' The key returned by Insert is kept only briefly, because Clear a few lines later
                ' sets _ID back to -1 and the form returns to new-record mode.
                _ID = Obj_DA.Insert(Obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")
                ShowAlert(My.Resources.ook, ResManager.GetString("SaveDone"), Color.Indigo)
                Clear()
            Else
                'update
                Btn_Edit_Click(sender, e)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try


    End Sub
    ''' <summary>
    ''' Returns False after showing a message and refocusing the Arabic name box. A name that equals
    ''' the placeholder text counts as empty. For example, a field still showing "Arabic Name" in
    ''' English mode fails the same way as a blank one.
    ''' </summary>
    Public Function IsValid() As Boolean
        Try


            If Txt_ArName.Text = "" Or Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
                Lbl_ErrArName.Visible = True
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("PleaseEnterArName")
                Dim Frm As New Frm_Message(ResManager.GetString("PleaseEnterArName"), ResManager.GetString("Save"), False, "", False)
                Frm.ShowDialog()
                Frm.Dispose()
                Txt_ArName.Focus()
                Return False
            End If
            'Check if the name does not exist before
            If _ID = -1 Then
                Dim Obj As New SELNOLOR.BR_ShiftWork
                Dim Obj_DA As New DA_POS.DA_ShiftWork
                Obj.ArName = Txt_ArName.Text
                If Obj_DA.CheckShiftIsExsist(Obj) Then

                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    Dim Frm As New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("Save"), False, "", False)
                    Frm.ShowDialog()
                    Frm.Dispose()
                    Txt_ArName.Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try
        ' If any check above throws, the error is logged and shown, and the input is not valid.
        Return True
    End Function
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click

        Dim Obj As New SELNOLOR.BR_ShiftWork
        Dim Obj_DA As New DA_POS.DA_ShiftWork

        Try
            ' check valid data
            If Not IsValid() Then
                Exit Sub
            End If
            ' Nothing is saved when no row is selected, so an Edit click in new-record mode only
            ' runs validation.
            If _ID <> -1 Then

                Obj.ID = _ID
                Obj.ArName = Txt_ArName.Text
                Obj.EnName = Txt_EnName.Text
                Obj.StartShift = Dtp_StartShift.Value
                Obj.EndShift = Dtp_EndShift.Value
                ' Update's return value replaces _ID, but Clear below resets it to -1 again.
                _ID = Obj_DA.Update(Obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim Frm As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                Frm.ShowDialog()
                Frm.Dispose()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click

        Dim Obj As New SELNOLOR.BR_ShiftWork
        Dim Obj_DA As New DA_POS.DA_ShiftWork

        Try
            ' When no row is selected, an error message is shown instead of calling Delete. Clear
            ' still runs afterwards in both branches.
            If _ID <> -1 Then
                Obj.ID = _ID
                Obj_DA.Delete(Obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim Frm As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                Frm.ShowDialog()
                Frm.Dispose()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim Frm As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                Frm.ShowDialog()
                Frm.Dispose()
            End If
            Clear()

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the form back into new-record mode. It sets default times of 08:00 and 17:00 and
    ''' reloads the grid, so the grid always reflects the last insert, update or delete.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        Dtp_StartShift.Value = New Date(2020, 12, 15, 8, 0, 0)
        Dtp_EndShift.Value = New Date(2020, 12, 15, 17, 0, 0)
        lbl_Error.Text = ""
        Txt_ArName.Focus()
        FillGV()
    End Sub


    ''' <summary>
    ''' The colour settings are read as strings and converted to the integer ARGB value that
    ''' FromArgb expects. The header colours match the label colours.
    ''' </summary>
    Public Sub FillColor()
        Label4.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Label4.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)

        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    Private Sub SetupTimeFields()
        ' var 12/24 formatı sistemin formatından (Control Panel > Regional) gelir.
        Dim tf As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
        If String.IsNullOrEmpty(tf) Then tf = "HH:mm"
        ' Both pickers use the culture's short time pattern with up/down spin buttons, so only a
        ' time is edited. If the culture gives no pattern, "HH:mm" is used.
        For Each dtp In {Dtp_StartShift, Dtp_EndShift}
            dtp.Format = DateTimePickerFormat.Custom
            dtp.CustomFormat = tf
            dtp.ShowUpDown = True
        Next
        ' The grid's time cells are shown in the same pattern.
        RemoveHandler gv_data.CellFormatting, AddressOf TimeCell_Formatting
        AddHandler gv_data.CellFormatting, AddressOf TimeCell_Formatting
    End Sub

    ''' <summary>
    ''' Reformats only the start and end time columns, using the same short time pattern as the
    ''' pickers. Null and DBNull cells are left untouched.
    ''' </summary>
    Private Sub TimeCell_Formatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.ColumnIndex < 0 OrElse e.Value Is Nothing OrElse IsDBNull(e.Value) Then Exit Sub
        Dim colName As String = gv_data.Columns(e.ColumnIndex).Name
        If colName <> "Col_StartShift" AndAlso colName <> "Col_EndShift" Then Exit Sub

        Dim tf As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern

        ' A TimeSpan is added to today's date so it can be formatted as a time. For example, 08:30
        ' shows as "08:30" under "HH:mm" and as "8:30 AM" under "h:mm tt".
        If TypeOf e.Value Is TimeSpan Then
            e.Value = Date.Today.Add(CType(e.Value, TimeSpan)).ToString(tf)
            e.FormattingApplied = True
        ElseIf TypeOf e.Value Is Date Then
            e.Value = CType(e.Value, Date).ToString(tf)
            e.FormattingApplied = True
        ElseIf TypeOf e.Value Is String Then
            Dim s As String = CStr(e.Value)
            Dim dt As Date
            ' The invariant culture is tried before the current culture. NoCurrentDateDefault
            ' stops today's date from being filled in for a time-only string. A string that
            ' neither parse accepts is shown unchanged.
            If Date.TryParse(s, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.NoCurrentDateDefault, dt) _
           OrElse Date.TryParse(s, dt) Then
                e.Value = dt.ToString(tf)
                e.FormattingApplied = True
            End If
        End If
    End Sub

    Private Sub UnifyActionLabels()
        ' Any language other than English gets the Arabic labels.
        Dim ar As Boolean = LanguageID <> Languages.English

        Btn_Add.Text = If(ar, UiText.T("إضافة"), "Add")
        ToolStripButton1.Text = If(ar, UiText.T("تحديث"), "Refresh")

    End Sub
    Private Sub Frm_ShiftWork_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' SetupTimeFields runs before Clear, so the formatting handler is already attached
            ' when FillGV binds the first data.
            UnifyActionLabels()
            SetupTimeFields()
            FillColor()
            Clear()
            ArabicTextLoad(Txt_ArName)
            EnglishTextLoad(Txt_EnName)
            ChangeLang("AR")
            Txt_ArName.Select()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_ShiftWork_Load", ex)
        End Try

        ' This sits outside the Try, so it still runs when a step above fails. The lambda tells
        ' CrudBar whether a row is currently selected.
        CrudBar.Attach(Me, ToolStrip1,
    Function() _ID <> -1,
    Txt_ArName, True, False)

    End Sub
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged

        If Txt_ArName.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If

        ' The message label is cleared on every keystroke. The final If below decides the marker's
        ' visibility and replaces whatever the first block set, because ArabicTextTextChanged may
        ' change the text in between.
        lbl_Error.Text = ""
        ArabicTextTextChanged(Txt_ArName)
        If Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' Enter or Tab moves to the English name and switches the input language. The key is still
        ' passed on to ArabicTextKeyDown afterwards.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            ChangeLang("EN")
        End If
        ArabicTextKeyDown(Txt_ArName, e)
    End Sub
    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        ' Enter moves through the fields in order: English name, start time, end time, then back
        ' to the Arabic name.
        If e.KeyData = Keys.Enter Then
            Dtp_StartShift.Focus()
        End If
        EnglishTextKeyDown(Txt_EnName, e)
    End Sub
    Private Sub Dtp_StartShift_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_StartShift.KeyDown
        If e.KeyData = Keys.Enter Then
            Dtp_EndShift.Focus()
        End If
    End Sub

    Private Sub Dtp_EndShift_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_EndShift.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            ChangeLang("AR")
        End If
    End Sub
    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
        ' The shared Drag flag is set on mouse down and mouse move, and cleared on mouse up,
        ' around the helper calls.
        Drag = True
        ArabicTextMouseDown(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseMove
        Drag = True
        ArabicTextMouseMove(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseUp
        Drag = False
    End Sub

    Private Sub Txt_EnName_TextChanged(sender As Object, e As EventArgs) Handles Txt_EnName.TextChanged
        EnglishTextTextChanged(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseDown
        Drag = True
        EnglishTextMouseDown(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseMove
        Drag = True
        EnglishTextMouseMove(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseUp
        Drag = False
    End Sub
    ''' <summary>
    ''' Clicking a name box switches the input language to match that box and selects its text for
    ''' overwriting.
    ''' </summary>
    Private Sub Txt_ArName_Click(sender As Object, e As EventArgs) Handles Txt_ArName.Click
        ChangeLang("AR")
        Txt_ArName.SelectAll()
    End Sub
    Private Sub Txt_EnName_Click(sender As Object, e As EventArgs) Handles Txt_EnName.Click
        ChangeLang("EN")
        Txt_EnName.SelectAll()
    End Sub

    Public Sub FillGV()

        Dim DA As New DA_POS.DA_ShiftWork
        Dim BR As New SELNOLOR.BR_ShiftWork
        Dim dt As DataTable


        ' Each call binds a freshly loaded table, replacing the previous data source.
        dt = DA.SelectAll
        gv_data.DataSource = dt
    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            If e.RowIndex > -1 Then
                ' IIf evaluates both branches, so each cell is read twice. DBNull becomes -1 for
                ' the key and an empty string for the names.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
                ' The cell's stored time is placed on today's date through AtTimeOfDay, so the
                ' picker shows the row's time.
                Dtp_StartShift.Value = AtTimeOfDay(Date.Today, gv_data.Rows(e.RowIndex).Cells("Col_StartShift").Value)
                Dtp_EndShift.Value = AtTimeOfDay(Date.Today, gv_data.Rows(e.RowIndex).Cells("Col_EndShift").Value)
                Txt_ArName.Focus()
                Txt_ArName.Select()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The refresh button resets the form and reloads the grid through Clear.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Clear()
    End Sub

End Class
