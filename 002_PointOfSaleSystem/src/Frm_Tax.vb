' Keeps tax records: the user fills in an Arabic name, English name, value and active flag, and
' Add, Edit and Delete pass them as a BR_Tax to DA_Tax, after which the grid is reloaded from
' DA_Tax.SelectAll. The field _ID links the steps: at -1 the inputs describe a new tax and Add
' inserts, while a grid click loads a row and sets _ID to its key, which Edit and Delete then act
' on. IsValid runs before Add and Edit and reports each problem both in lbl_Error and in a
' Frm_Message dialog. Clear sets _ID back to -1, empties the inputs and refills the grid, so each
' successful add, edit or delete leaves the form ready for a new entry. Key and click handlers
' move focus through the inputs in a fixed order and switch input language between the Arabic and
' English fields.
Imports SELNOLOR
Imports DA_POS


Public Class Frm_Tax
    ''' <summary>
    ''' ID of the selected tax, -1 when none
    ''' </summary>
    ''' <remarks></remarks>
    Dim _ID As Integer = -1

    Sub New()
        ' Language is set before InitializeComponent, so ChangeLayoutForm runs before the controls
        ' exist; a setting of 1 selects Arabic and any other value English.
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
    ''' check fill inputs  
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Function IsValid() As Boolean
        Try


            ' Only the Arabic name and the value are required, and the English name may stay
            ' empty; checks stop at the first failure, so only one message appears.
            If Txt_ArTax.Text = "" Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterArTax")
                lbl_Error.ForeColor = Color.Red
                Dim Frm_Msg As New Frm_Message(ResManager.GetString("PleaseEnterArTax"), ResManager.GetString("Save"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_ArTax.Focus()
                Return False
            End If

            If Txt_TaxValue.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("PleaseEnterTaxVal")
                Dim Frm_Msg As New Frm_Message(ResManager.GetString("PleaseEnterTaxVal"), ResManager.GetString("Save"), False, "", False)
                Frm_Msg.ShowDialog()
                Txt_TaxValue.Focus()
                Return False
            End If
            ' The duplicate check runs only for a new tax and compares by Arabic name alone;
            ' editing a loaded row skips it, so an edit may keep its own name.
            If _ID = -1 Then
                Dim ObjTax As New BR_Tax
                Dim ObjTaxDB As New DA_Tax
                ObjTax.ArTax = Txt_ArTax.Text
                ' Any non-zero result counts as an existing name.
                If ObjTaxDB.CheckTaxIsExsist(ObjTax) = 0 Then
                Else
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim Frm_Msg As New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("ErrorInAdd"), False, "", False)
                    Frm_Msg.ShowDialog()
                    Txt_ArTax.Focus()
                    Return False
                End If
            End If

        Catch ex As Exception
            ' After a logged and shown exception, the input counts as not valid.
            ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Save New Tax
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim ObjTax As New BR_Tax
        Dim ObjTaxDal As New DA_Tax
        Try
            If Not IsValid() Then
                Exit Sub

            End If
            ' With a row loaded, Add does nothing after validation; only Edit saves changes to an
            ' existing tax.
            If _ID = -1 Then
                ObjTax.ArTax = Txt_ArTax.Text
                ObjTax.EnTax = Txt_EnTax.Text
                ObjTax.TaxValue = Txt_TaxValue.Text
                ObjTax.IsActive = Cb_IsActive.Checked

                ' _ID takes Insert's return value, but Clear below sets it back to -1, so the form
                ' ends ready for a new entry.
                _ID = ObjTaxDal.Insert(ObjTax)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")
                Dim Frm_Msg As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
                Frm_Msg.ShowDialog()
                Clear()
            Else

            End If

        Catch ex As Exception
            ' Errors here are only logged, with no dialog, unlike IsValid, which reports through
            ' ShowError.
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' edit tax
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim ObjTax As New BR_Tax
        Dim ObjTaxDal As New DA_Tax
        Try
            If Not IsValid() Then
                Exit Sub
            End If
            ' ID tells Update which record to change; without a loaded row the click ends silently
            ' after validation.
            If _ID <> -1 Then
                ObjTax.ID = _ID
                ObjTax.ArTax = Txt_ArTax.Text
                ObjTax.EnTax = Txt_EnTax.Text
                ObjTax.TaxValue = Txt_TaxValue.Text
                ObjTax.IsActive = Cb_IsActive.Checked
                _ID = ObjTaxDal.Update(ObjTax)

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim Frm_Msg As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                Frm_Msg.ShowDialog()

                Clear()
            Else

            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' delete old tax 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim ObjTax As New BR_Tax
        Dim ObjTaxDal As New DA_Tax
        Try
            ' Delete skips IsValid and needs only _ID, so it works even when the inputs were
            ' edited or emptied after loading the row.
            If _ID <> -1 Then
                ObjTax.ID = _ID

                ObjTaxDal.Delete(ObjTax)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim Frm_Msg As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                Frm_Msg.ShowDialog()
                Clear()
            Else
                ' With nothing loaded it shows a message and still calls Clear, which reloads the
                ' grid.
                lbl_Error.ForeColor = Color.Red

                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim Frm_Msg As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                Frm_Msg.ShowDialog()
                Clear()
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub


    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub
    ''' <summary>
    ''' clear all inputs
    ''' </summary>
    ''' <remarks></remarks>
    Sub Clear()
        ' Resetting _ID is what returns the form to adding rather than editing.
        _ID = -1
        Txt_ArTax.Text = ""
        Txt_EnTax.Text = ""
        Txt_TaxValue.Text = ""
        ' A new tax defaults to active.
        Cb_IsActive.Checked = True
        lbl_Error.Text = ""

        Txt_ArTax.Focus()
        ' The grid is refilled last, so it shows the result of the add, edit or delete that called
        ' Clear.
        FillGV()
    End Sub
    ''' <summary>
    ''' fill all label with Color Of system
    ''' </summary>
    ''' <remarks></remarks>
    Sub FillColor()

        ' Colours are stored in settings as ARGB integers in text form; a non-numeric value makes
        ' CInt throw, which reaches the catch in Frm_Tax_Load.
        Label3.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Label3.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Load Form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Frm_Tax_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try


            FillColor()

            ' Clear also fills the grid, so the form opens with the list shown and _ID at -1.
            Clear()
            ArabicTextLoad(Txt_ArTax)
            EnglishTextLoad(Txt_EnTax)
            ' Input starts in Arabic because the Arabic name field takes focus first.
            ChangeLang("AR")
            Txt_ArTax.Select()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Tax_Load", ex)
        End Try
    End Sub
    ''' <summary>
    ''' fill Gridview With information of Tax is stored of Data base
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FillGV()
        Dim objTaxDA As New DA_Tax
        Dim objTaxBL As New BR_Tax


        ' The table is bound directly; gv_data_CellClick reads its values through the Col_ID,
        ' Col_ArTax, Col_EnTax, Col_TaxValue and Col_IsActive cells.
        Dim dt As DataTable = objTaxDA.SelectAll

        gv_data.DataSource = dt

    End Sub
    ''' <summary>
    ''' load the selected tax into the inputs
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' Clicks that GridGuard.IsDataRow rejects are ignored.
        If Not GridGuard.IsDataRow(sender, e) Then
            Return
        End If
        Try

            If e.RowIndex > -1 Then
                ' Each cell falls back when it holds DBNull: -1 for the key, so the form stays in
                ' new-entry state, empty text for names and value, and True for the active flag.
                ' IIf evaluates both arguments, so the cell is read in either case.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArTax.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArTax").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArTax").Value)
                Txt_EnTax.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnTax").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnTax").Value)
                Txt_TaxValue.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_TaxValue").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_TaxValue").Value)
                Cb_IsActive.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value)
 
            Else

            End If

        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub
    Private Sub Txt_ArTax_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArTax.TextChanged
        ' Lbl_ErrArName shows while the Arabic name is empty; typing a first character hides it.
        If Txt_ArTax.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If

        lbl_Error.Text = ""
        ArabicTextTextChanged(Txt_ArTax)
        ' The label also shows while the field still holds the Arabic Name caption of the current
        ' language, so that caption is not taken as a real name.
        If Txt_ArTax.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then Lbl_ErrArName.Visible = True Else lbl_Error.Text = "" : Lbl_ErrArName.Visible = False


    End Sub
    ''' <summary>
    ''' Any edit to the value clears the previous message.
    ''' </summary>
    Private Sub Txt_TaxValue_TextChanged(sender As Object, e As EventArgs) Handles Txt_TaxValue.TextChanged
        lbl_Error.Text = ""
    End Sub
    Private Sub Txt_ArTax_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArTax.KeyDown
        ' Focus runs Arabic name to English name to value to active flag and back to Arabic name;
        ' Enter or Tab leaves the Arabic field and switches input to English.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnTax.Focus()
            ChangeLang("EN")

        End If

        ' ArabicTextKeyDown runs for every key, after any focus change above.
        ArabicTextKeyDown(Txt_ArTax, e)
    End Sub
    Private Sub Txt_EnTax_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnTax.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_TaxValue.Focus()

            ' Input switches back to Arabic as the English name is left.
            ChangeLang("AR")

        End If
        EnglishTextKeyDown(Txt_EnTax, e)

    End Sub
    Private Sub Txt_TaxValue_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_TaxValue.KeyDown
        If e.KeyData = Keys.Enter Then
            Cb_IsActive.Focus()

        End If
    End Sub
    Private Sub Cb_IsActive_KeyDown(sender As Object, e As KeyEventArgs) Handles Cb_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArTax.Focus()
            ChangeLang("AR")
        End If
    End Sub
    Private Sub Txt_ArTax_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArTax.MouseDown
        ' Drag stays True from mouse press through movement until MouseUp sets it False.
        Drag = True
        ArabicTextMouseDown(Txt_ArTax)
    End Sub

    Private Sub Txt_ArTax_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_ArTax.MouseMove
        Drag = True

        ArabicTextMouseMove(Txt_ArTax)
    End Sub
    Private Sub Txt_ArTax_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_ArTax.MouseUp
        Drag = False
    End Sub
    Private Sub Txt_EnTax_TextChanged(sender As Object, e As EventArgs) Handles Txt_EnTax.TextChanged
        EnglishTextTextChanged(Txt_EnTax)
    End Sub
    Private Sub Txt_EnTax_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_EnTax.MouseDown
        Drag = True
        EnglishTextMouseDown(Txt_EnTax)
    End Sub

    Private Sub Txt_EnTax_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_EnTax.MouseMove
        Drag = True
        EnglishTextMouseDown(Txt_EnTax)
    End Sub

    Private Sub Txt_EnTax_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_EnTax.MouseUp
        Drag = False
    End Sub
    ''' <summary>
    ''' Change Language in form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Txt_ArTax_Click(sender As Object, e As EventArgs) Handles Txt_ArTax.Click
        ' Clicking a name field selects its whole text and switches input language to match that
        ' field.
        ChangeLang("AR")
        Txt_ArTax.SelectAll()
    End Sub
    Private Sub Txt_EnTax_Click(sender As Object, e As EventArgs) Handles Txt_EnTax.Click
        Txt_EnTax.SelectAll()
        ChangeLang("EN")

    End Sub
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub
End Class
