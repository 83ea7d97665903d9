' Maintains a list of expense names, each with an Arabic name, an English name and an active flag,
' using a grid and three input controls. The shared state is the _ID field: -1 means a new entry,
' and any other value is the row picked from the grid. Add acts only at -1, while Edit and Delete
' act only on a picked row. Add and Edit first run IsValid, and every successful action ends in
' Clear, which resets _ID to -1 and reloads the grid from the data layer. The keyboard and mouse
' handlers move focus between the inputs and switch the input language to match each field.
Imports System.Resources
Imports SELNOLOR

Public Class Frm_Expense

    ''' <summary>
    ''' Holds the key of the row loaded by a grid click, or -1 when no row is loaded; Clear sets it
    ''' back to -1.
    ''' </summary>
    Private _ID As Integer = -1
    ''' <summary>
    ''' Sets LanguageID from the saved setting, where 1 gives Arabic and any other value English,
    ''' and calls ChangeLayoutForm before InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else : LanguageID = Languages.English
        End If

        'Make Form RightToLeft
        ChangeLayoutForm()

        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Each failed check reports its message in four places (the label, the error provider, a
    ''' dialog and focus on the Arabic box) and returns False. The checks run in order: an empty
    ''' Arabic name first, then a duplicate name. Any exception goes to ShowError and also counts as
    ''' invalid.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            If Txt_ArExpense.Text = "" Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterArExpense") 
                lbl_Error.ForeColor = Color.Red
                ErrorControls.SetError(Txt_ArExpense, ResManager.GetString("PleaseEnterArExpense"))
                Dim Ms As New Frm_Message(ResManager.GetString("PleaseEnterArExpense"), ResManager.GetString("Save"), False, "", False)
                Ms.ShowDialog()
                Txt_ArExpense.Focus()
                Return False
            End If
            ' The duplicate-name lookup runs only for a new entry, so saving an existing row under
            ' its own Arabic name is not rejected.
            If _ID = -1 Then
                Dim BR_Exr As New SELNOLOR.BR_Expenses()
                Dim DB_Exr As New DA_POS.DA_Expenses()
                BR_Exr.ArExpense = Txt_ArExpense.Text
                If (DB_Exr.CheckExpenseIsExsist(BR_Exr)) Then
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist") 
                    lbl_Error.ForeColor = Color.Red
                    ErrorControls.SetError(Txt_ArExpense, ResManager.GetString("CheckNameIsExsist"))
                    Dim Ms As New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("ErrorInAdd"), False, "", False)
                    Ms.ShowDialog()
                    Txt_ArExpense.Focus()
                    Return False
                End If

            End If

        Catch ex As Exception
            ShowError(Text,"IsValid",ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Inserts only when no row is loaded; with a row picked, the click passes validation and then
    ''' does nothing. The key returned by Insert is stored in _ID, and Clear then resets it to -1.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim BR_Exr As New SELNOLOR.BR_Expenses()
        Dim DB_Exr As New DA_POS.DA_Expenses()
        Try
            If Not IsValid() Then Exit Sub
            If _ID = -1 Then

                BR_Exr.ArExpense = Txt_ArExpense.Text
                BR_Exr.EnExpense = Txt_EnExpense.Text
                BR_Exr.IsActive = Cb_IsActive.Checked
                _ID =  DB_Exr.Insert(BR_Exr)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone") 
                Dim Ms As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
                Ms.ShowDialog()
                Clear()

            End If
        Catch ex As Exception
            Log_Error(Text,"Btn_Save_Click",ex)

        End Try
    End Sub
    ''' <summary>
    ''' Writes the picked row by its _ID; when _ID is -1, valid input is left unsaved. IsValid still
    ''' requires a non-empty Arabic name here.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim BR_Exr As New SELNOLOR.BR_Expenses()
        Dim DB_Exr As New DA_POS.DA_Expenses()
        Try
            If Not IsValid() Then Exit Sub
            If _ID <> - 1 Then

                BR_Exr.ID = _ID
                BR_Exr.ArExpense = Txt_ArExpense.Text
                BR_Exr.EnExpense = Txt_EnExpense.Text
                BR_Exr.IsActive = Cb_IsActive.Checked
                _ID = DB_Exr.Update(BR_Exr)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone") 
                Dim Ms As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                Ms.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Text,"Btn_Edit_Click",ex)
        End Try

    End Sub
    ''' <summary>
    ''' Skips IsValid, so a picked row is deleted whatever the text boxes hold. With no row picked,
    ''' it shows the no-data message through the label, a message box, the error provider and a
    ''' dialog, then calls Clear.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim BR_Exr As New SELNOLOR.BR_Expenses()
        Dim DB_Exr As New DA_POS.DA_Expenses()
        Try

            If _ID <> -1 Then
                BR_Exr.ID = _ID
                DB_Exr.Delete(BR_Exr)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone") 
                Dim Ms As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                Ms.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete") 
                MessageBox.Show(ResManager.GetString("NoDataForDelete") _
                                 , ResManager.GetString("Delete"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrorControls.SetError(Txt_ArExpense, ResManager.GetString("NoDataForDelete"))
                Dim Ms As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                Ms.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Text,"Btn_Delete_Click",ex)
        End Try

    End Sub
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub
    ''' <summary>
    ''' Returns the form to new-entry mode with Active checked by default, clears the error provider
    ''' and reloads the grid, so the grid reflects the latest insert, update or delete.
    ''' </summary>
    Sub Clear()
        _ID = - 1
        Txt_ArExpense.Text = ""
        Txt_EnExpense.Text = ""
        Cb_IsActive.Checked = True
        lbl_Error.Text = ""
        Txt_ArExpense.Focus()
        ErrorControls.Clear()
        FillGV()
    End Sub
    Sub FillColor()
        ' The SystemColor and TextColor settings are read as integer ARGB values; CInt throws if a
        ' setting is not numeric.
        Label16.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        Label16.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString()))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Applies the colors, then calls Clear, which also fills the grid. It then prepares both text
    ''' boxes and starts in Arabic input with focus on the Arabic name. Any error is passed to
    ''' Log_Error.
    ''' </summary>
    Private Sub Frm_Expense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FillColor()
            Clear()
            ArabicTextLoad(Txt_ArExpense)
            EnglishTextLoad(Txt_EnExpense) 
            ChangeLang("AR")
            Txt_ArExpense.Select()
        Catch Ex As Exception
            Log_Error(Text,"Frm_Expense_Load",Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the grid directly to the DataTable from SelectAll; the cell click handler reads its
    ''' Col_ID, Col_ArExpense, Col_EnExpense and Col_IsActive cells by name.
    ''' </summary>
    Sub FillGV()
        Dim DA_Exr As New DA_POS.DA_Expenses()
        Dim BR_Exr As New SELNOLOR.BR_Expenses()
        Dim Dt_Exr As DataTable
        Dt_Exr = DA_Exr.SelectAll()
        gv_data.DataSource = Dt_Exr
    End Sub
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try

            ' The column header row reports RowIndex -1 and is skipped here.
            If e.RowIndex > - 1 Then
                ' A DBNull cell falls back to a default: -1 for the ID, which keeps the form in
                ' new-entry mode, empty text for the names and True for the active flag.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArExpense.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArExpense").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArExpense").Value)
                Txt_EnExpense.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnExpense").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnExpense").Value)
                Cb_IsActive.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value)
            End If
        Catch ex As Exception
            Log_Error(Text,"gv_data_CellClick",ex)
        End Try
    End Sub
#Region "ChangeLanguageAndWirteing"

    ''' <summary>
    ''' The final visibility of Lbl_ErrArName is set by the second test, which runs after
    ''' ArabicTextTextChanged. The label is visible when the box text equals the hint string for the
    ''' current language, and hidden otherwise.
    ''' </summary>
    Private Sub Txt_ArExpense_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArExpense.TextChanged
        If Txt_ArExpense.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else : lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If
        lbl_Error.Text = ""
        ArabicTextTextChanged(Txt_ArExpense)
        If Txt_ArExpense.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else : lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Enter or Tab moves to the English box and switches input to English. The key is still passed
    ''' on to ArabicTextKeyDown afterwards.
    ''' </summary>
    Private Sub Txt_ArExpense_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_ArExpense.KeyDown
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnExpense.Focus()
            ChangeLang("EN")
        End If
        ArabicTextKeyDown(Txt_ArExpense, e)
    End Sub
    ''' <summary>
    ''' Enter moves to the checkbox, and Enter there returns to the Arabic box in Arabic input,
    ''' closing the Arabic, English, Active focus loop.
    ''' </summary>
    Private Sub Txt_EnExpense_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_EnExpense.KeyDown
        If e.KeyData = Keys.Enter Then
            Cb_IsActive.Focus()
        End If
        EnglishTextKeyDown(Txt_EnExpense, e)
    End Sub
    Private Sub Cb_IsActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cb_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArExpense.Focus()
            ChangeLang("AR")
        End If
    End Sub
    ''' <summary>
    ''' Drag is set to True on press and on move, and back to False on release, around the
    ''' ArabicText helper calls.
    ''' </summary>
    Private Sub Txt_ArExpense_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ArExpense.MouseDown
        Drag = True
        ArabicTextMouseDown(Txt_ArExpense)
    End Sub
    Private Sub Txt_ArExpense_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ArExpense.MouseMove
        Drag = True
        ArabicTextMouseMove(Txt_ArExpense)
    End Sub
    Private Sub Txt_ArExpense_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ArExpense.MouseUp
        Drag = False
    End Sub
    Private Sub Txt_EnExpense_TextChanged(sender As Object, e As EventArgs) Handles Txt_EnExpense.TextChanged
        EnglishTextTextChanged(Txt_EnExpense)
    End Sub
    ''' <summary>
    ''' Uses the same Drag pattern as the Arabic box, but with the EnglishText helpers.
    ''' </summary>
    Private Sub Txt_EnExpense_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_EnExpense.MouseDown
        Drag = True
        EnglishTextMouseDown(Txt_EnExpense)
    End Sub
    Private Sub Txt_EnExpense_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_EnExpense.MouseMove
        Drag = True
        EnglishTextMouseMove(Txt_EnExpense)
    End Sub
    Private Sub Txt_EnExpense_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_EnExpense.MouseUp
        Drag = False
    End Sub
    ''' <summary>
    ''' Clicking a box switches the input language to match it and selects the whole text, so typing
    ''' replaces it.
    ''' </summary>
    Private Sub Txt_ArExpense_Click(sender As Object, e As EventArgs) Handles Txt_ArExpense.Click
        ChangeLang("AR")
        Txt_ArExpense.SelectAll()
    End Sub
    Private Sub Txt_EnExpense_Click(sender As Object, e As EventArgs) Handles Txt_EnExpense.Click
        ChangeLang("EN")
        Txt_EnExpense.SelectAll()
    End Sub

#End Region

    ''' <summary>
    ''' Closes the form without saving; unsaved input is discarded.
    ''' </summary>
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub
End Class
