' A supplier maintenance window that lists every supplier in a grid beside an editable field
' panel, and adds, edits and deletes records through the DA_Suppliers and BR_Suppliers classes.
' The constructor picks the language, builds the designer controls, then moves them into a header
' and two cards. Load registers a refresh of the group combo, fills it, and calls Clear, which
' resets the fields and reloads the grid. Clicking a grid row copies its cells into the fields and
' sets _ID. The add, edit and delete handlers branch on _ID, and each successful change calls
' SupplierCombo.Invalidate and then Clear.
Imports SELNOLOR
Imports DA_POS
Public Class Frm_Suppliers
    ''' <summary>
    ''' Holds the selected supplier's key, with -1 meaning no row is selected. Add acts only when it
    ''' is -1, and Edit and Delete only when it is not. IsValid runs its duplicate-name check only
    ''' for -1. Grid clicks set it, and Clear puts it back to -1.
    ''' </summary>
    Dim _ID As Integer = -1

    Public Sub New()
        ' The setting is converted to Double, so a value of 1 or "1" selects Arabic and any other
        ' number selects English; a non-numeric value throws here. The language is set before
        ' ChangeLayoutForm runs, and ApplyModernDesign must follow InitializeComponent because it
        ' moves controls that only exist after that call.
        If CDbl(My.Settings.LanguagID) = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
        ApplyModernDesign()
    End Sub
    'to fill color from system seting
    Sub FillColor()
        ' Both settings are read as strings and converted with CInt into packed ARGB integers for
        ' Color.FromArgb, so a non-numeric setting throws an exception here.
        Me.Label16.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Me.Btn_addSuppliergroup.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Me.Label16.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        Me.Btn_addSuppliergroup.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        Me.gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Me.gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        Me.gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        Me.gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub Frm_Suppliers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' refill the suppliers group list when its data changes
        DataWatch.Watch(Me, "DA_SuppliersGroup.", AddressOf FillSuppliersGroup)
        ' The group combo is filled before Clear, and Clear then reloads the grid. Both run inside
        ' this Try, so a data failure at startup is logged rather than shown.
        Try
            FillSuppliersGroup()
            Call Clear()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Frm_Customers_Load", ex)
        End Try
    End Sub
    ' Fill Suppliers Group CMB
    Sub FillSuppliersGroup()
        Dim ObjDA_SuppliersGroup As New DA_SuppliersGroup
        Try
            Dim DT As DataTable = ObjDA_SuppliersGroup.GetSuppliersGroupIsActive()
            ' An empty result skips the binding entirely, so the combo keeps whatever binding and
            ' items it had before.
            If DT.Rows.Count > 0 Then
                ' ValueMember and DisplayMember are set before DataSource so the new table binds
                ' with them at once: the row's ID becomes SelectedValue and the group name is what
                ' the user sees.
                Me.Cmb_GroupID.ValueMember = "ID"
                Me.Cmb_GroupID.DisplayMember = "SuppliersGroupName"
                Me.Cmb_GroupID.DataSource = DT
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub
    Private Sub Btn_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        Dim ObjBR_Suppliers As New BR_Suppliers
        Dim ObjDA_Suppliers As New DA_Suppliers
        Try
            ' IsValid reports its own failure through lbl_Error and a dialog, so the handler only
            ' needs to stop here.
            If Not IsValid() Then
                Return
            End If
            ' With a grid row selected, _ID is not -1 and the click does nothing, not even show a
            ' message; changes to an existing row go through Btn_Edit.
            If _ID = -1 Then
                ' IsValid has already rejected SelectedIndex -1, so SelectedValue holds a bound
                ' group ID here.
                ObjBR_Suppliers.GroupID = CInt(Cmb_GroupID.SelectedValue)
                ObjBR_Suppliers.SuppName = Txt_SuppName.Text
                ObjBR_Suppliers.PersonName = Txt_PersonName.Text
                ObjBR_Suppliers.Phone1 = Txt_Phone1.Text
                ObjBR_Suppliers.Phone2 = Txt_Phone2.Text
                ObjBR_Suppliers.Fax = Txt_Fax.Text
                ObjBR_Suppliers.Address = Txt_Address.Text
                ObjBR_Suppliers.Email = Txt_Email.Text
                ObjBR_Suppliers.RegisterDate = Dtp_RegisterDate.Value
                ObjBR_Suppliers.Notes = Txt_Notes.Text
                ' The key returned by Insert is kept in _ID only briefly, because the Clear call
                ' below sets it back to -1.
                _ID = ObjDA_Suppliers.Insert(ObjBR_Suppliers)
                ' notify other windows that suppliers changed
                SupplierCombo.Invalidate()
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                ' The same localized text goes to both the status label and a modal message box.
                ' The dialog must be closed before Clear runs.
                Dim ObjFrm_Message As New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                ObjFrm_Message.ShowDialog()
                ' Clear empties the fields and reloads the grid, so the new supplier appears in
                ' the list.
                Clear()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs three checks in order and stops at the first failure: the supplier name is empty, no
    ''' group is selected, or, for a new record only, the name already exists. Each failure writes
    ''' the localized reason to lbl_Error in red, shows it in a dialog, focuses the field and
    ''' returns False. The name test compares with "" exactly, so a name of only spaces passes. An
    ''' exception while checking also returns False, so a failed lookup blocks the save.
    ''' </summary>
    Public Function IsValid() As Boolean
        Try
            If Txt_SuppName.Text = "" Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterSuppliersName")
                lbl_Error.ForeColor = Color.Red
                Dim ObjFrm_Message As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterSuppliersName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                ObjFrm_Message.ShowDialog()
                Txt_SuppName.Focus()
                Return False
            ElseIf Cmb_GroupID.SelectedIndex = -1 Then
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterGroupName")
                lbl_Error.ForeColor = Color.Red
                Dim ObjFrm_Message As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterGroupName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                ObjFrm_Message.ShowDialog()
                Cmb_GroupID.Focus()
                Return False
            End If
            ' Edits skip this lookup, so renaming an existing supplier is not checked against
            ' other names.
            If _ID = -1 Then
                Dim ObjBR_Suppliers As New BR_Suppliers
                Dim ObjDA_Suppliers As New DA_Suppliers
                ObjBR_Suppliers.SuppName = Txt_SuppName.Text
                ' Any non-zero result from CheckSuppliersIsExsist counts as "exists", and only
                ' SuppName is filled on the query object.
                If ObjDA_Suppliers.CheckSuppliersIsExsist(ObjBR_Suppliers) <> 0 Then
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim ObjFrm_Message As New Frm_Message(MessageHandler.ResManager.GetString("CheckNameIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    ObjFrm_Message.ShowDialog()
                    Txt_SuppName.Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try
        Return True
    End Function

    Private Sub Btn_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click
        Dim ObjBR_Suppliers As New BR_Suppliers
        Dim ObjDA_Suppliers As New DA_Suppliers
        Try
            If Not IsValid() Then
                Return
            End If
            ' With no row selected (_ID = -1) the click does nothing. Unlike Delete, no message is
            ' shown.
            If _ID <> -1 Then
                ' ID is set from the selected row so Update targets that supplier, and every other
                ' field is taken from the controls.
                ObjBR_Suppliers.ID = _ID
                ObjBR_Suppliers.GroupID = CInt(Cmb_GroupID.SelectedValue)
                ObjBR_Suppliers.SuppName = Txt_SuppName.Text
                ObjBR_Suppliers.PersonName = Txt_PersonName.Text
                ObjBR_Suppliers.Phone1 = Txt_Phone1.Text
                ObjBR_Suppliers.Phone2 = Txt_Phone2.Text
                ObjBR_Suppliers.Fax = Txt_Fax.Text
                ObjBR_Suppliers.Address = Txt_Address.Text
                ObjBR_Suppliers.Email = Txt_Email.Text
                ObjBR_Suppliers.RegisterDate = Dtp_RegisterDate.Value
                ObjBR_Suppliers.Notes = Txt_Notes.Text
                ' The return value of Update goes into _ID, but the Clear call below resets it to
                ' -1, so it is not used afterwards.
                _ID = ObjDA_Suppliers.Update(ObjBR_Suppliers)
                ' notify other windows that suppliers changed
                SupplierCombo.Invalidate()

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim ObjFrm_Message As New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                ObjFrm_Message.ShowDialog()
                Call Clear()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete needs only the selected key and reads no other field. It runs without IsValid, so an
    ''' empty name or group does not stop it. With nothing selected it shows NoDataForDelete
    ''' instead, and both branches end in Clear.
    ''' </summary>
    Private Sub Btn_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Delete.Click
        Dim ObjBR_Suppliers As New BR_Suppliers
        Dim ObjDA_Suppliers As New DA_Suppliers
        Try
            If _ID <> -1 Then
                ObjBR_Suppliers.ID = _ID
                ObjDA_Suppliers.Delete(ObjBR_Suppliers)
                ' notify other windows that suppliers changed
                SupplierCombo.Invalidate()

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Dim ObjFrm_Message As New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                ObjFrm_Message.ShowDialog()
                Call Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim ObjFrm_Message As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                ObjFrm_Message.ShowDialog()
                ' Clear also runs on this path, which reloads the grid and clears the red message
                ' just set in lbl_Error.
                Call Clear()
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Refresh.Click
        ' Refresh has no Try of its own, so an error from the grid reload in Clear is not caught
        ' here.
        Call Clear()
    End Sub

    ''' <summary>
    ''' Puts the window back into new-record mode: _ID becomes -1, all text fields are emptied, the
    ''' date becomes now, and focus moves to the name box. The group combo keeps its current
    ''' selection. FillGV runs last, so the grid always reflects the database after any save, delete
    ''' or refresh.
    ''' </summary>
    Sub Clear()
        _ID = -1
        Txt_SuppName.Text = ""
        Txt_PersonName.Text = ""
        Txt_Phone2.Text = ""
        Txt_Fax.Text = ""
        Txt_Address.Text = ""
        Txt_Email.Text = ""
        Txt_Notes.Text = ""
        Txt_Phone1.Text = ""
        lbl_Error.Text = ""
        Dtp_RegisterDate.Value = Date.Now
        Txt_SuppName.Select()
        '-----------------------
        Call FillGV()
    End Sub

    ''' <summary>
    ''' Binds the SelectAll table straight to the grid. gv_data_CellClick reads cells by the names
    ''' Col_ID, Col_GroupID and so on, so the grid must expose those columns after binding. There is
    ''' no Try here; errors go to the caller.
    ''' </summary>
    Sub FillGV()
        Dim ObjDA_Suppliers As New DA_Suppliers
        Dim ObjBR_Suppliers As New BR_Suppliers
        Dim DT As DataTable
        DT = ObjDA_Suppliers.SelectAll()
        gv_data.DataSource = DT
    End Sub
    Private Sub gv_data_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' GridGuard.IsDataRow filters the click first. The RowIndex check below also skips header
        ' clicks, where RowIndex is -1.
        If Not GridGuard.IsDataRow(sender, e) Then
            Return
        End If
        Try

            If e.RowIndex > -1 Then
                ' IIf evaluates both branches, so each cell is read twice. A DBNull key becomes
                ' -1, which leaves the form in new-record mode. The Object result is converted to
                ' Integer implicitly.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, _
                gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                ' A null group gives "". Filling Txt_SuppName below raises its TextChanged, which
                ' also clears lbl_Error.
                Cmb_GroupID.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_GroupID").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_GroupID").Value)
                Txt_SuppName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_SuppName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_SuppName").Value)
                Txt_Phone1.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Phone1").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Phone1").Value)
                Txt_PersonName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_PersonName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_PersonName").Value)
                Txt_Phone2.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Phone2").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Phone2").Value)
                Txt_Fax.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Fax").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Fax").Value)
                Txt_Address.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Address").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Address").Value)
                Txt_Email.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Email").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Email").Value)
                ' A missing register date falls back to the current time, so the picker always
                ' gets a valid date.
                Dtp_RegisterDate.Value = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_RegisterDate").Value), Date.Now, gv_data.Rows(e.RowIndex).Cells("Col_RegisterDate").Value)
                Txt_Notes.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Notes").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Notes").Value)
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    Private Sub Cmb_GroupID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_GroupID.SelectedIndexChanged
        ' Any change to the group or the name clears an earlier error or success message.
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_SuppName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_SuppName.TextChanged
        lbl_Error.Text = ""
    End Sub

    ''' <summary>
    ''' Enter moves focus around the fields in a loop: group, name, address, phone1, phone2, fax,
    ''' email, person name, register date, notes, and back to group. KeyData must equal Keys.Enter
    ''' exactly, so Shift+Enter or Ctrl+Enter does not move focus.
    ''' </summary>
    Private Sub Cmb_GroupID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb_GroupID.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_SuppName.Focus()
        End If
    End Sub

    Private Sub Txt_SuppName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_SuppName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Address.Focus()
        End If
    End Sub

    Private Sub Txt_Address_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Address.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone1.Focus()
        End If
    End Sub

    Private Sub Txt_Phone1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Phone1.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone2.Focus()
        End If
    End Sub

    Private Sub Txt_Phone2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Phone2.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Fax.Focus()
        End If
    End Sub

    Private Sub Txt_Fax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Fax.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Email.Focus()
        End If
    End Sub

    Private Sub Txt_Email_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Email.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_PersonName.Focus()
        End If
    End Sub

    Private Sub Txt_PersonName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_PersonName.KeyDown
        If e.KeyData = Keys.Enter Then
            Dtp_RegisterDate.Focus()
        End If
    End Sub

    Private Sub Txt_Notes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Notes.KeyDown
        ' This closes the Enter loop by going back to the group combo. Txt_Notes is made multiline
        ' later, but this handler still moves focus on a plain Enter.
        If e.KeyData = Keys.Enter Then
            Cmb_GroupID.Focus()
        End If
    End Sub

    Private Sub Dtp_RegisterDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Dtp_RegisterDate.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Notes.Focus()
        End If
    End Sub

    Private Sub Btn_addSuppliergroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_addSuppliergroup.Click
        ' open the suppliers group screen
        Dim f As New Frm_SuppliersGroup()
        ' The group combo is reloaded once ShowSubScreen returns. The DataWatch registration in
        ' Load also reloads it when group data changes.
        PointOfSale_System.ScreenChrome.ShowSubScreen(f, Me)

        ' refresh combo when returning
        Call FillSuppliersGroup()
    End Sub

    Private Sub Btn_CloseSol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    '==============================================================
    '  Modern visual redesign (applied at runtime)
    '
    '  The existing Designer is preserved (so Designer regeneration
    '  loses nothing) and a modern layout is applied right after
    '  InitializeComponent:
    '   * a fixed header card carrying the screen title and close
    '     button (the legacy label/button pair is moved into it)
    '   * a card-wrapped DataGridView
    '   * a card-wrapped form surface (grouped fields + notes + the
    '     tool-strip action bar)
    '  Validation, CRUD and all wired controls are untouched — only
    '  their visual presentation is modernised.
    '==============================================================

    Private _suppDesignApplied As Boolean = False
    Private _header As ModernPanel
    Private _body As TableLayoutPanel
    Private _formCard As ModernCard
    Private _gridCard As ModernCard

    Private Const HeaderHeight As Integer = 56
    Private Const ActionHeight As Integer = 74
    Private Const NotesHeight As Integer = 92

    ''' <summary>
    ''' The flag is set before the Try, so a second call does nothing, even one after a failed
    ''' attempt. Layout is suspended while the header and body are built, and resumed before
    ''' LayoutHeader, which needs the header's real width.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        If _suppDesignApplied Then Return
        _suppDesignApplied = True

        Try
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))

            ' DPI-safe, flicker-free: suspend layout while building.
            Me.SuspendLayout()
            ' Turning off auto-scaling keeps the sizes set below, such as 56, 340 and 1024x680, as
            ' exact pixels.
            Me.AutoScaleMode = AutoScaleMode.None
            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)
            ModernLayout.StatusBar(lbl_Error, 30)

            BuildHeader()
            BuildBody()

            Me.ResumeLayout(True)
            ' The first placement of the header happens here. The Resize handler added in
            ' BuildHeader keeps it correct after that.
            LayoutHeader()

            Me.MinimumSize = New Size(1024, 680)
            ' The form is only ever enlarged. For example, 900x700 becomes 1024x700, and 1200x600
            ' becomes 1200x680.
            If Me.Height < Me.MinimumSize.Height OrElse _
               Me.Width < Me.MinimumSize.Width Then
                Me.Size = New Size(Math.Max(Me.Width, 1024), _
                                   Math.Max(Me.Height, 680))
            End If
            Me.StartPosition = FormStartPosition.CenterScreen
        Catch ex As Exception
            ' Cosmetic-only transform: a failure leaves the legacy form usable.
            PublicFunctions.Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ' ---- Header: the legacy title Label + close Button are moved
    ' into a fixed top ModernPanel and restyled. ----
    Private Sub BuildHeader()
        ' The title label and close button move out of their designer parents into this panel.
        ' Their Dock is set to None because LayoutHeader places them by exact Location.
        _header = New ModernPanel()
        _header.Dock = DockStyle.Top
        _header.Height = HeaderHeight
        _header.BackColor = ModernTheme.Surface
        _header.EdgeColor = ModernTheme.Border
        _header.EdgeSide = DockStyle.Bottom

        ' Restyle the title label.
        Label16.Dock = DockStyle.None
        Label16.AutoSize = True
        Label16.BackColor = Color.Transparent
        Label16.ForeColor = ModernTheme.TextPrimary
        Label16.Font = ModernTheme.GetFont(14.0F, FontStyle.Bold)
        _header.Controls.Add(Label16)

        ' Restyle the close button.
        Btn_CloseSol.Dock = DockStyle.None
        Btn_CloseSol.Size = New Size(42, 32)
        Btn_CloseSol.FlatStyle = FlatStyle.Flat
        Btn_CloseSol.FlatAppearance.BorderSize = 0
        Btn_CloseSol.Cursor = Cursors.Hand
        _header.Controls.Add(Btn_CloseSol)

        Me.Controls.Add(_header)
        ' WinForms docks controls from the highest child index down. Putting the header last makes
        ' it claim the top strip before the Fill body takes the rest.
        ModernLayout.SetChildIndexSafe(_header, Me.Controls.Count - 1)
        AddHandler _header.Resize, AddressOf LayoutHeader
    End Sub

    ' Reposition the title (right) and close button (left) inside the header.
    Private Sub LayoutHeader()
        If _header Is Nothing Then Return
        ' Centers both controls vertically and pins the title 24 px from the right edge. For
        ' example, with a 56-high, 1024-wide header and a 200x25 label, the label goes to (800,
        ' 15), and the 32-high button goes to (18, 12).
        Dim mid As Integer = _header.ClientSize.Height
        Label16.Location = New Point( _
            _header.ClientSize.Width - Label16.Width - 24, _
            (mid - Label16.Height) \ 2)
        Btn_CloseSol.Location = New Point(18, (mid - Btn_CloseSol.Height) \ 2)
        _header.Invalidate()
    End Sub

    Private Sub BuildBody()
        ' Column 0 has a fixed width of 340 px and holds the grid card. Column 1 takes all the
        ' remaining width for the form card, about 656 px at the 1024 minimum once the 28 px of
        ' side padding is removed.
        _body = ModernLayout.Table(2, 1)
        _body.Dock = DockStyle.Fill
        _body.Padding = New Padding(14, 12, 14, 12)
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 340.0F))
        _body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        _body.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        BuildGridCard()
        BuildFormCard()

        _body.Controls.Add(_gridCard, 0, 0)
        _body.Controls.Add(_formCard, 1, 0)
        Me.Controls.Add(_body)
        ' Index 0 docks last, so the Fill body gets the space left below the header.
        ModernLayout.SetChildIndexSafe(_body, 0)

        ' Hide the legacy group boxes; their controls have been moved
        ' into the grid card and the form card.
        GroupBox1.Visible = False
        GroupBox4.Visible = False
    End Sub

    ' ---- Grid card: skinned DataGridView ----
    Private Sub BuildGridCard()
        _gridCard = New ModernCard()
        _gridCard.Dock = DockStyle.Fill
        _gridCard.Margin = New Padding(6, 0, 0, 0)
        _gridCard.Padding = New Padding(1)
        ' Adding gv_data to the card removes it from its designer parent. Dock Fill then stretches
        ' it across the card, inside the 1 px padding.
        _gridCard.Controls.Add(gv_data)
        gv_data.Dock = DockStyle.Fill

        ModernSkin.SkinGrid(gv_data)
        gv_data.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        gv_data.RowTemplate.Height = 32
        gv_data.ColumnHeadersHeight = 40
        ' Fill mode shares the card width among the columns, so the grid has no horizontal
        ' scrolling at the 340 px width.
        gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernTheme.EnableDoubleBuffer(gv_data)
    End Sub

    ' ---- Form card: grouped labels + fields + notes + action bar ----
    Private Sub BuildFormCard()
        _formCard = New ModernCard()
        _formCard.Dock = DockStyle.Fill
        _formCard.Margin = New Padding(0, 0, 6, 0)
        _formCard.Padding = New Padding(16, 14, 16, 8)

        ' Restyle the action bar so it docks at the bottom of the card.
        StyleActionBar()

        ' Field grid of two label/field pairs per row and six rows:
        ' group (cmb+add / name), address / contact, phone1 / phone2,
        ' fax / register date, email, then notes in the last row.
        Dim form As TableLayoutPanel = ModernLayout.FieldGrid(2, 6, 40, False)
        form.Dock = DockStyle.Top
        ' 292 equals five 40 px field rows plus the 92 px notes row set just below.
        form.Height = 292
        form.RowStyles(5) = New RowStyle(SizeType.Absolute, 92.0F)

        ' Row 0 group (primary): suppliers group + add-button | name.
        ModernLayout.Place(form, 0, 0, Label14, ModernLayout.WithSideButton(Cmb_GroupID, Btn_addSuppliergroup, 34))
        ModernLayout.Place(form, 1, 0, Label1, Txt_SuppName)

        ' Row 1 group (contact): Address | PersonName.
        ModernLayout.Place(form, 0, 1, Label2, Txt_Address)
        ModernLayout.Place(form, 1, 1, Label11, Txt_PersonName)

        ' Row 2 group (phones): phone1 | phone2.
        ModernLayout.Place(form, 0, 2, Label3, Txt_Phone1)
        ModernLayout.Place(form, 1, 2, Label5, Txt_Phone2)

        ' Row 3 group (fax): fax | register date.
        ModernLayout.Place(form, 0, 3, Label6, Txt_Fax)
        ModernLayout.Place(form, 1, 3, Label13, Dtp_RegisterDate)

        ' Row 4 group (email | empty) and the label of the notes row.
        ModernLayout.Place(form, 0, 4, Label7, Txt_Email)
        ' Passing Nothing places only the notes caption. Txt_Notes is added separately so it can
        ' span columns.
        ModernLayout.Place(form, 0, 5, Label8, Nothing)

        ' Notes: a modern bordered multi-line TextBox spanning the
        ' remaining columns of the last row (height 92).
        StyleNotes()
        ' Txt_Notes starts at column 1 and spans three columns, so it covers every column after
        ' the caption in the last row.
        form.Controls.Add(Txt_Notes, 1, 5)
        form.SetColumnSpan(Txt_Notes, 3)

        _formCard.Controls.Add(form)
        _formCard.Controls.Add(ToolStrip1)

        ' ToolStrip1 (Dock=Bottom) sits at the card's bottom; the field grid
        ' (Dock=Top) sits at the top.  The card's padding flows around both.
        ModernLayout.SetChildIndexSafe(ToolStrip1, 1)
        ' The ToolStrip has the higher index, so it docks first at the bottom. The top-docked grid
        ' is placed after it, so the two never overlap.
        ModernLayout.SetChildIndexSafe(form, 0)
    End Sub

    ' Restyles the existing Txt_Notes TextBox with a modern bordered
    ' multi-line look. Keeps its name so all load/save/validation
    ' handlers stay wired.
    Private Sub StyleNotes()
        If Txt_Notes Is Nothing Then Return

        ' Multiline is needed for the 92 px notes row. Anchoring to all four sides makes the box
        ' stretch with its table cell.
        Txt_Notes.Multiline = True
        Txt_Notes.ScrollBars = ScrollBars.Vertical
        Txt_Notes.BorderStyle = BorderStyle.FixedSingle
        Txt_Notes.BackColor = ModernTheme.Surface
        Txt_Notes.ForeColor = ModernTheme.TextPrimary
        Txt_Notes.Font = ModernTheme.GetFont(10.0F, FontStyle.Regular)
        Txt_Notes.Dock = DockStyle.None
        Txt_Notes.Margin = New Padding(4, 6, 4, 8)
        Txt_Notes.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or _
                              AnchorStyles.Left Or AnchorStyles.Right
    End Sub

    ' ---- Styles the existing ToolStrip1 as the form's action bar,
    ' docked at the bottom of the form card. ----
    Private Sub StyleActionBar()
        If ToolStrip1 Is Nothing Then Return

        ToolStrip1.Dock = DockStyle.Bottom
        ToolStrip1.Height = ActionHeight
        ToolStrip1.BackColor = ModernTheme.Surface
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.RightToLeft = RightToLeft.Yes
        ToolStrip1.Font = ModernTheme.GetFont(9.75F, FontStyle.Bold)
        ToolStrip1.Renderer = New ToolStripProfessionalRenderer()
        ' Flow layout with overflow turned off means every button stays visible and wraps to a new
        ' line instead of moving into a hidden overflow menu. RightToLeft makes the buttons flow
        ' from the right.
        ToolStrip1.LayoutStyle = ToolStripLayoutStyle.Flow
        ToolStrip1.CanOverflow = False

        ' Only two kinds of item are changed: buttons are restyled, and labels whose text is
        ' exactly "-" are hidden. All other items stay as the designer made them. Continue For
        ' stops a button from also going through the label test.
        For Each it As ToolStripItem In ToolStrip1.Items
            Dim btn As ToolStripButton = TryCast(it, ToolStripButton)
            If btn IsNot Nothing Then
                btn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btn.TextImageRelation = TextImageRelation.ImageBeforeText
                btn.Padding = New Padding(6, 4, 6, 4)
                btn.Margin = New Padding(4, 2, 4, 2)
                btn.AutoSize = True
                btn.ForeColor = ModernTheme.TextPrimary
                Continue For
            End If

            Dim lbl As ToolStripLabel = TryCast(it, ToolStripLabel)
            If lbl IsNot Nothing AndAlso lbl.Text = "-" Then   ' separator labels
                lbl.Visible = False
            End If
        Next
    End Sub

End Class
