''' <summary>
''' A Windows form that keeps the list of currencies: it adds, edits and deletes records through
''' DA_POS.DA_Coins and shows them all in gv_data. The field _ID holds the key of the selected
''' record, and -1 means no record is selected. Clicking a grid row loads that row into the inputs
''' and sets _ID. Clear resets _ID to -1 and reloads the grid. Add works only while _ID is -1, while
''' Edit and Delete act only when it is not, so what a button does depends on whether a row was
''' picked first. Add and Edit both call IsValid before they reach the data layer, and each
''' completed action ends with Clear.
''' </summary>
Public Class Frm_Coins

    ''' <summary>
    ''' Set by a grid click and by the results of Insert and Update. Clear sets it back to -1, which
    ''' puts the form in add mode.
    ''' </summary>
    Dim _ID As Integer = -1
    Public Sub New()
        ' A LanguagID setting of 1 selects Arabic, and any other value falls back to English.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub FillColor()
        ' The SystemColor and TextColor settings hold ARGB integers as text. CInt throws if a
        ' setting is not numeric, and because FillColor is called from Load, that error is logged
        ' by Load's handler.
        Me.Label10.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Me.Label10.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Me.gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Me.gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Me.gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        Me.gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    Private Sub Frm_Coins_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Clear also fills the grid, so the list appears on first load.
            FillColor()

            Clear()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Coins_Load", ex)
        End Try

    End Sub
    Public Sub FillGV()
        Dim coinsDA As New DA_POS.DA_Coins
        ' Each call binds a new table from SelectAll, so the grid shows what is stored after every
        ' Clear.
        Dim dt As DataTable = coinsDA.SelectAll()
        gv_data.DataSource = dt
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click

        Dim Obj As New SELNOLOR.BR_Coins
        Dim ObjDa As New DA_POS.DA_Coins
        Try
            If IsValid() = False Then
                Exit Sub
            End If
            ' IsValid has already run, but Add does nothing when a row is selected, and no message
            ' is shown. The user must Refresh or otherwise Clear before adding a new record.
            If _ID <> -1 Then
                Exit Sub
            End If
            Obj.ArEnCurrencyName = Txt_ArEnCurrencyName.Text
            Obj.CurrencySymbol = Txt_CurrencySymbol.Text
            ' CInt and CDbl throw on empty or non-numeric text, for example "" in the decimal
            ' places box, and IsValid does not check these fields. Such input goes to the Catch
            ' and is logged, and no save message appears.
            Obj.NumberOfDecimalPlaces = CInt(Txt_NumberOfDecimalPlaces.Text)
            Obj.ConversionFactor = CDbl(Txt_ConversionFactor.Text)
            Obj.LocalCurrency = CB_LocalCurrency.Checked

            ' The key returned by Insert is stored here, but the Clear below resets _ID to -1 at
            ' once.
            _ID = ObjDa.Insert(Obj)
            lbl_Error.ForeColor = Color.Green
            lbl_Error.Text = ResManager.GetString("SaveDone")
            Dim frm As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
            frm.ShowDialog()
            Clear()

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    Function IsValid() As Boolean
        Try
            ' Only an exactly empty name is rejected here. A name made only of spaces passes this
            ' check.
            If Txt_ArEnCurrencyName.Text = "" Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterArCurrencyName")
                lbl_Error.ForeColor = Color.Red
                Dim frm As New Frm_Message(ResManager.GetString("PleaseEnterArCurrencyName"), ResManager.GetString("Save"), False, "", False)
                frm.ShowDialog()
                Me.Txt_ArEnCurrencyName.Focus()
                IsValid = False
                Exit Function
            End If


            ' The duplicate-name lookup runs only in add mode. When editing, _ID is not -1 and
            ' this block is skipped, so the new name is not compared with other records. Any
            ' non-zero result from CheckCoinsIsExsist is treated as a duplicate.
            If _ID = -1 Then
                Dim obj As New SELNOLOR.BR_Coins
                Dim objDa As New DA_POS.DA_Coins
                obj.ArEnCurrencyName = Txt_ArEnCurrencyName.Text

                If (objDa.CheckCoinsIsExsist(obj) <> 0) Then
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    lbl_Error.ForeColor = Color.Red
                    Dim frm As New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("Save"), False, "", False)
                    frm.ShowDialog()
                    Me.Txt_ArEnCurrencyName.Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Unlike the button handlers, which use Log_Error, this handler calls ShowError, and a
            ' failed check counts as invalid input.
            ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try
        ' An exception in the checks above is logged and shown, and the function returns False.
        IsValid = True
    End Function
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click

        Dim Obj As New SELNOLOR.BR_Coins
        Dim ObjDa As New DA_POS.DA_Coins
        Try
            If IsValid() = False Then
                Exit Sub
            End If
            ' With no row selected, Edit quietly does nothing, while Delete shows a message in the
            ' same case.
            If _ID <> -1 Then
                Obj.ID = _ID
                Obj.ArEnCurrencyName = Txt_ArEnCurrencyName.Text
                Obj.CurrencySymbol = Txt_CurrencySymbol.Text
                Obj.NumberOfDecimalPlaces = CInt(Txt_NumberOfDecimalPlaces.Text)
                Obj.ConversionFactor = CDbl(Txt_ConversionFactor.Text)
                Obj.LocalCurrency = CB_LocalCurrency.Checked

                ' The result of Update is stored in _ID, and the Clear that follows resets it to
                ' -1.
                _ID = ObjDa.Update(Obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim frm As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)

                frm.ShowDialog()

                Clear()
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click

        Dim obj As New SELNOLOR.BR_Coins
        Dim objDa As New DA_POS.DA_Coins
        Try
            ' A selected record is deleted as soon as the button is clicked. With no selection the
            ' NoDataForDelete message is shown instead. In both cases Clear reloads the grid.
            If _ID <> -1 Then
                obj.ID = _ID
                objDa.Delete(obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim frm As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim frm As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)

        End Try
    End Sub
    Public Sub Clear()
        ' Resetting the key first puts the form back in add mode before the inputs are emptied and
        ' the grid is refilled.
        _ID = -1
        Txt_ArEnCurrencyName.Text = ""
        Txt_CurrencySymbol.Text = ""
        lbl_Error.Text = ""
        Txt_ArEnCurrencyName.Focus()
        Txt_ArEnCurrencyName.Select()
        Txt_ConversionFactor.Text = ""
        Txt_NumberOfDecimalPlaces.Text = ""
        CB_LocalCurrency.Checked = False
        FillGV()
    End Sub
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()

    End Sub
    Private Sub Txt_ArEnCurrencyName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArEnCurrencyName.TextChanged
        ' Typing in the name box clears any earlier success or error message.
        lbl_Error.Text = ""
    End Sub
    Private Sub Txt_ArEnCurrencyName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArEnCurrencyName.KeyDown
        ' Pressing Enter moves focus through the inputs in a loop: name, symbol, decimal places,
        ' conversion factor, the local-currency check box, then back to name.
        If e.KeyData = Keys.Enter Then
            Me.Txt_CurrencySymbol.Focus()

        End If
    End Sub
    Private Sub Txt_CurrencySymbol_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_CurrencySymbol.KeyDown
        If e.KeyData = Keys.Enter Then
            Me.Txt_NumberOfDecimalPlaces.Focus()

        End If
    End Sub
    Private Sub Txt_NumberOfDecimalPlaces_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_NumberOfDecimalPlaces.KeyDown
        If e.KeyData = Keys.Enter Then
            Me.Txt_ConversionFactor.Focus()

        End If
    End Sub
    Private Sub Txt_ConversionFactor_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ConversionFactor.KeyDown
        If e.KeyData = Keys.Enter Then
            Me.CB_LocalCurrency.Focus()

        End If
    End Sub
    Private Sub CB_LocalCurrency_KeyDown(sender As Object, e As KeyEventArgs) Handles CB_LocalCurrency.KeyDown
        If e.KeyData = Keys.Enter Then
            Me.Txt_ArEnCurrencyName.Focus()

        End If
    End Sub
    Private Sub gv_data_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' Clicks that GridGuard.IsDataRow rejects are ignored before any values are loaded.
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            If e.RowIndex > -1 Then
                ' IIf evaluates both branches and replaces DBNull with a default. A null key gives
                ' -1, so the form stays in add mode. Null decimal-place or factor cells appear as
                ' the text "-1", for example a row with no conversion factor fills that box with
                ' -1.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArEnCurrencyName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArEnCurrencyName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArEnCurrencyName").Value)
                Txt_CurrencySymbol.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_CurrencySymbol").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_CurrencySymbol").Value)
                Txt_NumberOfDecimalPlaces.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_NumberOfDecimalPlaces").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_NumberOfDecimalPlaces").Value)
                Txt_ConversionFactor.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ConversionFactor").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ConversionFactor").Value)
                ' A null LocalCurrency cell leaves the check box cleared.
                CB_LocalCurrency.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_LocalCurrency").Value), False, gv_data.Rows(e.RowIndex).Cells("Col_LocalCurrency").Value)

            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try

    End Sub
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        ' Closing the form discards any unsaved input.
        Me.Close()
    End Sub
End Class
