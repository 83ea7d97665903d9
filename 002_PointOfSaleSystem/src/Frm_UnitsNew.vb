''' <summary>
''' Maintains the list of units. A grid lists all units from DA_Units.SelectAll. Clicking a row
''' loads its ID and both names into the text boxes, and the toolbar buttons insert, update or
''' delete through DA_Units using a BR_Units object. The field _ID is the shared state: -1 means the
''' boxes describe a new unit, and any other value is the key of the row last clicked. Each
''' successful save, edit or delete, and the refresh button, ends in Clear, which resets _ID to -1
''' and reloads the grid.
''' </summary>
Public Class Frm_UnitsNew
    ''' <summary>
    ''' -1 marks a new, unsaved unit. A grid click sets it to the selected row's key, and Clear sets
    ''' it back.
    ''' </summary>
    Dim _ID As Integer = -1
    ' Set Language Form
    Public Sub New()
        ' A setting of 1 selects Arabic and any other value selects English. The language and
        ' layout are set before InitializeComponent builds the controls.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()

    End Sub
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim BR_Unit As New SELNOLOR.BR_Units
        Dim DA_Unit As New DA_POS.DA_Units
        Try
            If Not IsValid() Then
                Exit Sub
            End If
            ' With no row selected this inserts. Otherwise the click is handed to Btn_Edit_Click,
            ' which runs IsValid a second time before updating.
            If _ID = -1 Then
                BR_Unit.ArName = Txt_ArName.Text
                BR_Unit.EnName = Txt_EnName.Text
                ' The value Insert returns becomes _ID, but the Clear call below resets it to -1,
                ' leaving the form ready for another new unit.
                _ID = DA_Unit.Insert(BR_Unit)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")
                ShowAlert(My.Resources.ook, ResManager.GetString("SaveDone"), Color.Indigo)
                Clear()

            Else
                Btn_Edit_Click(sender, e)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    Function IsValid() As Boolean
        Try

            ' Rejects an Arabic name that is empty or still shows the current language's
            ' placeholder ("Arabic Name" in English). The English name is not checked here.
            If Txt_ArName.Text = "" Or Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
                Lbl_ErrArName.Visible = True
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("PleaseEnterArName")
                Dim frmMessage As Frm_Message = New Frm_Message(ResManager.GetString("PleaseEnterArName"), ResManager.GetString("Save"), False, "", False)
                frmMessage.ShowDialog()
                Txt_ArName.Focus()
                Return False
            End If

            ' Duplicates are checked only for new units, and by the Arabic name alone. A nonzero
            ' result from CheckUnitIsExsist counts as already stored. Skipping the check when
            ' editing lets a unit be saved under its own name.
            If _ID = -1 Then
                Dim bR_Unit As New SELNOLOR.BR_Units
                Dim DA_Unit As New DA_POS.DA_Units
                bR_Unit.ArName = Txt_ArName.Text
                If DA_Unit.CheckUnitIsExsist(bR_Unit) <> 0 Then
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    Dim frmMessage As Frm_Message = New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("Save"), False, "", False)
                    frmMessage.ShowDialog()
                    Txt_ArName.Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Any exception during validation blocks the save.
            ShowError(Me.Text, "IsValid", ex)
            Return False

        End Try
        Return True

    End Function
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim BR_Units As New SELNOLOR.BR_Units
        Dim DA_Units As New DA_POS.DA_Units
        Try
            If Not IsValid() Then
                Exit Sub
            End If
            ' With _ID still -1 nothing is updated and no message appears.
            If _ID <> -1 Then
                BR_Units.ID = _ID
                BR_Units.ArName = Txt_ArName.Text
                BR_Units.EnName = Txt_EnName.Text
                _ID = DA_Units.Update(BR_Units)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim frmMessage As Frm_Message = New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                frmMessage.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try

    End Sub
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim bR_Unit As New SELNOLOR.BR_Units
        Dim DA_Unit As New DA_POS.DA_Units
        Try
            ' The delete runs at once with no confirmation prompt. With no row selected, only the
            ' NoDataForDelete message is shown.
            If _ID <> -1 Then
                bR_Unit.ID = _ID
                DA_Unit.Delete(bR_Unit)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim frmMessage As Frm_Message = New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                frmMessage.ShowDialog()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim frmMessage As Frm_Message = New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                frmMessage.ShowDialog()
            End If
            ' Runs in both branches, so _ID returns to -1 and the grid reloads after every delete
            ' attempt.
            Clear()
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shared reset after load, save, edit, delete and refresh. Reloading the grid here keeps it in
    ''' step with what DA_Units returns.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        lbl_Error.Text = ""
        Txt_ArName.Focus()
        FillGV()
    End Sub
    Public Sub FillColor()
        ' The settings hold colors as ARGB integers stored as text, so CInt converts them before
        ' Color.FromArgb. A non-numeric value throws, which the Load handler's Catch logs.
        Label4.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString))
        Label4.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString))

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub UnifyActionLabels()
        ' Any language other than English gets the Arabic captions.
        Dim isArabic As Boolean = LanguageID <> Languages.English
        Btn_Add.Text = If(isArabic, UiText.T("إضافة"), "Add")
        ToolStripButton1.Text = If(isArabic, UiText.T("تحديث"), "Refresh")
    End Sub

    Private Sub Frm_UnitsNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The CrudBar attachment after this Try runs even if a step here throws. Its lambda reads
        ' _ID each time it is called rather than capturing the value it has now.
        Try
            UnifyActionLabels()
            FillColor()
            ' Clear also fills the grid for the first time.
            Clear()
            ArabicTextLoad(Txt_ArName)
            EnglishTextLoad(Txt_EnName)
            ChangeLang("AR")
            Txt_ArName.Select()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_UnitsNew_Load", ex)
        End Try

        ' Universal CRUD enable/disable
        CrudBar.Attach(Me, ToolStrip1, Function() _ID <> -1, Txt_ArName, True, False)

    End Sub
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged
        If Txt_ArName.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If
        lbl_Error.Text = ""
        ArabicTextTextChanged(Txt_ArName)
        ' This comparison decides the final visibility of Lbl_ErrArName and overrides the length
        ' check above. The marker shows only while the placeholder text is in the box.
        If Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' Enter or Tab in the Arabic box moves to the English box and calls ChangeLang with EN.
        ' The key is still passed on to ArabicTextKeyDown.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            ChangeLang("EN")
        End If
        ArabicTextKeyDown(Txt_ArName, e)
    End Sub
    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        ' Only Enter returns to the Arabic box. Tab here gets no handling beyond
        ' EnglishTextKeyDown.
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            ChangeLang("AR")
        End If
        EnglishTextKeyDown(Txt_EnName, e)
    End Sub
    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
        ' Drag is set on press and move and cleared on release, around the ArabicText mouse
        ' helpers.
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

    ''' <summary>
    ''' Same Drag handling as the Arabic box, paired with the EnglishText helpers.
    ''' </summary>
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
    ''' Clicking a box switches ChangeLang to match it and selects the whole text so typing replaces
    ''' it.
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
        Dim DA_Unit As New DA_POS.DA_Units
        Dim BR_Unit As New SELNOLOR.BR_Units
        Dim dtData As DataTable
        ' The grid shows every unit. The click handler reads the columns Col_ID, Col_ArName and
        ' Col_EnName by name, so those names must match the grid's columns.
        dtData = DA_Unit.SelectAll()
        gv_data.DataSource = dtData

    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' Row validation
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub

        Try
            ' A negative row index means the header row. IIf evaluates both branches, so each cell
            ' is read even when null. A null ID yields -1 and leaves the form in new-unit mode.
            ' Example: clicking a row with ID 7 sets _ID to 7, so the next save becomes an update.
            If e.RowIndex > -1 Then
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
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

    ''' <summary>
    ''' Refresh discards any selection, empties the boxes and reloads the grid.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Closes without a prompt, so any unsaved text in the boxes is lost.
    ''' </summary>
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub


End Class
