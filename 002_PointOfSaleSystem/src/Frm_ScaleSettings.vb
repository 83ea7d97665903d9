''' <summary>
''' A settings form for scale records: it lists every saved record in a grid and lets the user add,
''' edit or delete one through the input controls. The field _ID holds the form's mode. It is -1
''' when no row is selected, which lets Add insert a new record. It holds a row's ID after a grid
''' click, which lets Edit and Delete act on that row. Each successful action shows a message box
''' and then calls Clear. Clear resets the mode to -1, empties the inputs and reloads the grid from
''' the data layer.
''' </summary>
Public Class Frm_ScaleSettings
    ''' <summary>
    ''' ID of the record picked in the grid, or -1 for none. Btn_Add, Btn_Edit and Btn_Delete each
    ''' branch on this value, so it must be reset to -1 whenever the inputs stop matching a saved
    ''' row.
    ''' </summary>
    Private _ID As Integer = -1
    Public Sub New()
        ' The language is set before InitializeComponent so that ChangeLayoutForm runs ahead of
        ' the controls being built. A stored value of 1 selects Arabic and any other number
        ' selects English. A non-numeric setting makes CDbl throw here.
        If CDbl(My.Settings.LanguagID) = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub

    Public Function IsValid() As Boolean
        Try
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "IsValid", ex)
        End Try
        Return True
    End Function

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim Record As New SELNOLOR.BR_ScaleSettings
        Dim DataHelper As New DA_POS.DA_ScaleSettings()

        Try
            If IsValid() = False Then Exit Sub

            ' An insert happens only in add mode. If a row is still selected, the click does
            ' nothing until Refresh or Clear sets _ID back to -1.
            If (_ID = -1) Then
                ' The combo's position is stored, not its text. For example, the second item is
                ' saved as 1, and a grid click later restores it by index.
                Record.ScaleModel = Cmb_ScaleModel.SelectedIndex
                ' An empty or non-numeric class type makes CInt throw. The Catch logs and shows it,
                ' and nothing is inserted.
                Record.ClassType = CInt(Txt_ClassType.Text)
                Record.ScaleName = Txt_ScaleName.Text
                Record.ExportPath = Txt_ScaleExportFile.Text
                Record.RunPath = Txt_ScaleRunexe.Text
                ' The combo text is parsed as a number, so "1000" becomes 1000.0. Empty or
                ' non-numeric text throws, and the Catch below reports the error without inserting
                ' anything.
                Record.ConversionFactor = CDbl(Cmb_ConversionFactor.Text)
                ' Both radio states are saved separately, so a record can read back with either
                ' one set.
                Record.ScaleWeight = RB_ScaleWeight.Checked
                Record.ScalePrice = RB_ScalePrice.Checked
                Record.HideFirstRow = Cb_HideFirstRow.Checked

                _ID = DataHelper.Insert(Record)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim Message As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                Message.ShowDialog()
                ' Clear puts the form back into add mode and reloads the grid, so the new row
                ' appears in the list.
                Clear()
            End If

        Catch ex As Exception
            Call PublicFunctions.ShowError(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim Record As New SELNOLOR.BR_ScaleSettings
        Dim DataHelper As New DA_POS.DA_ScaleSettings()

        Try
            If IsValid() = False Then Exit Sub

            ' An update needs a selected row. In add mode the click does nothing.
            If (_ID <> -1) Then
                ' The ID taken from the grid tells the data layer which row to change. The other
                ' fields are read exactly as Btn_Add reads them.
                Record.ID = _ID
                Record.ScaleModel = Cmb_ScaleModel.SelectedIndex
                Record.ClassType = CInt(Txt_ClassType.Text)
                Record.ScaleName = Txt_ScaleName.Text
                Record.ExportPath = Txt_ScaleExportFile.Text
                Record.RunPath = Txt_ScaleRunexe.Text
                Record.ConversionFactor = CDbl(Cmb_ConversionFactor.Text)
                Record.ScaleWeight = RB_ScaleWeight.Checked
                Record.ScalePrice = RB_ScalePrice.Checked
                Record.HideFirstRow = Cb_HideFirstRow.Checked

                _ID = DataHelper.Update(Record)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim Message As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                Message.ShowDialog()
                Clear()
            End If

        Catch ex As Exception
            Call PublicFunctions.ShowError(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim Record As New SELNOLOR.BR_ScaleSettings
        Dim DataHelper As New DA_POS.DA_ScaleSettings()

        Try
            ' Deletion runs without IsValid and uses only the ID. All other fields of Record are
            ' left at their defaults.
            If (_ID <> -1) Then
                Record.ID = _ID
                DataHelper.Delete(Record)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Dim Message As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                Message.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim Message As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                Message.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub

    Public Sub Clear()
        ' Resetting to -1 switches the form back to add mode. Btn_Edit and Btn_Delete then refuse
        ' to act until a grid row is clicked.
        _ID = -1
        SafeUI.SelectFirst(Cmb_ScaleModel)
        Txt_ClassType.Text = String.Empty
        Txt_ScaleName.Text = String.Empty
        Txt_ScaleExportFile.Text = String.Empty
        Txt_ScaleRunexe.Text = String.Empty
        SafeUI.SelectFirst(Cmb_ConversionFactor)
        ' These default to weight mode, with the price option and hide-first-row off.
        RB_ScaleWeight.Checked = True
        RB_ScalePrice.Checked = False
        Cb_HideFirstRow.Checked = False

        lbl_Error.Text = ""
        ' The grid is reloaded last, so it shows the state saved after any insert, update or
        ' delete that led here.
        FillGV()
    End Sub

    Sub FillColor()
        ' The colour settings are stored as signed ARGB integers in text form. For example,
        ' "-16777216" gives opaque black. The header label and grid headers take the system colour
        ' and text colour, while the cells stay black.
        Label3.BackColor = Color.FromArgb((CInt(My.Settings("SystemColor").ToString())))
        Label3.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub Frm_ScaleSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Colours are applied first, and then Clear empties the inputs and fills the grid for
            ' the first time.
            FillColor()
            Clear()
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "Frm_ScaleSettings_Load", ex)
        End Try
    End Sub

    Sub FillGV()
        Dim Record As New SELNOLOR.BR_ScaleSettings
        Dim DataHelper As New DA_POS.DA_ScaleSettings
        Dim Dt As DataTable = DataHelper.SelectAll()
        ' The grid's column names (Col_ID, Col_ScaleModel and the rest) must match the data this
        ' table supplies, because gv_data_CellClick reads cells by those names.
        gv_data.DataSource = Dt
    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            ' A header click has row index -1 and is skipped, so the form keeps its current mode.
            If e.RowIndex > -1 Then
                ' A null ID drops back to add mode (-1). Otherwise the row's ID switches the form
                ' to edit/delete mode. Each following field falls back to its own default when the
                ' database value is null: model index 0, empty text, conversion factor 1, and
                ' flags False.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Cmb_ScaleModel.SelectedIndex = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ScaleModel").Value), 0, gv_data.Rows(e.RowIndex).Cells("Col_ScaleModel").Value)
                Txt_ClassType.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ClassType").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ClassType").Value)
                Txt_ScaleName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ScaleName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ScaleName").Value)
                Txt_ScaleExportFile.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ExportPath").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ExportPath").Value)
                Txt_ScaleRunexe.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_RunPath").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_RunPath").Value)
                ' The factor is written as combo text rather than selected by index. Btn_Add and
                ' Btn_Edit parse that text back with CDbl.
                Cmb_ConversionFactor.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ConversionFactor").Value), 1, gv_data.Rows(e.RowIndex).Cells("Col_ConversionFactor").Value)
                RB_ScaleWeight.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ScaleWeight").Value), False, gv_data.Rows(e.RowIndex).Cells("Col_ScaleWeight").Value)
                RB_ScalePrice.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ScalePrice").Value), False, gv_data.Rows(e.RowIndex).Cells("Col_ScalePrice").Value)
                Cb_HideFirstRow.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_HideFirstRow").Value), False, gv_data.Rows(e.RowIndex).Cells("Col_HideFirstRow").Value)

            End If
        Catch ex As Exception
            Call PublicFunctions.Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    Private Sub Txt_ArTax_TextChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub Txt_TaxValue_TextChanged(sender As Object, e As EventArgs)
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_ArTax_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Call PublicFunctions.ChangeLang("EN")
        End If
    End Sub

    Private Sub Txt_EnTax_KeyDown(sender As Object, e As KeyEventArgs)
    End Sub

    Private Sub Txt_TaxValue_KeyDown(sender As Object, e As KeyEventArgs)
        ' Enter moves focus on to the hide-first-row checkbox.
        If e.KeyData = Keys.Enter Then
            Cb_HideFirstRow.Focus()
        End If
    End Sub

    Private Sub Cb_HideFirstRow_KeyDown(sender As Object, e As KeyEventArgs) Handles Cb_HideFirstRow.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter on the checkbox calls ChangeLang with "AR".
            Call PublicFunctions.ChangeLang("AR")
        End If
    End Sub

    Private Sub Txt_ArTax_MouseDown(sender As Object, e As MouseEventArgs)
        ' PublicFunctions.Drag is a shared flag. Mouse down and mouse move set it to True, and
        ' mouse up sets it back to False.
        PublicFunctions.Drag = True
    End Sub

    Private Sub Txt_ArTax_MouseMove(sender As Object, e As MouseEventArgs)
        PublicFunctions.Drag = True
    End Sub

    Private Sub Txt_ArTax_MouseUp(sender As Object, e As MouseEventArgs)
        PublicFunctions.Drag = False
    End Sub

    Private Sub Txt_EnTax_TextChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub Txt_EnTax_MouseDown(sender As Object, e As MouseEventArgs)
        PublicFunctions.Drag = True
    End Sub

    Private Sub Txt_EnTax_MouseMove(sender As Object, e As MouseEventArgs)
        PublicFunctions.Drag = True
    End Sub

    Private Sub Txt_EnTax_MouseUp(sender As Object, e As MouseEventArgs)
        PublicFunctions.Drag = False
    End Sub

    Private Sub Txt_ArTax_Click(sender As Object, e As EventArgs)
        Call PublicFunctions.ChangeLang("AR")
    End Sub

    Private Sub Txt_EnTax_Click(sender As Object, e As EventArgs)
        Call PublicFunctions.ChangeLang("EN")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Btn_ScaleExportFile_Click(sender As Object, e As EventArgs) Handles Btn_ScaleExportFile.Click
        ' "SBS" is pre-filled as the suggested file name. The text box changes only when the user
        ' confirms the dialog.
        SaveFileDialog.FileName = "SBS"
        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            Txt_ScaleExportFile.Text = SaveFileDialog.FileName
        End If
    End Sub

    Private Sub Btn_ScaleRunexe_Click(sender As Object, e As EventArgs) Handles Btn_ScaleRunexe.Click
        ' Cancelling the dialog leaves the earlier run path unchanged.
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            Txt_ScaleRunexe.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

End Class
