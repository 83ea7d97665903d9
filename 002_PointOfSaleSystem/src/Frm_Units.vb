' Maintains a list of units, each with an Arabic and an English name, stored through the DA_Units
' data-access class and shown in the gv_data grid. The _ID field carries the selection: clicking a
' grid row loads that row's ID and names, after which Edit and Delete act on it, while -1 means a
' new unit that only Add will save. Each successful add, edit or delete, as well as Refresh and
' form load, ends in Clear, which resets _ID and reloads the grid from SelectAll. Messages go both
' to lbl_Error and to a modal Frm_Message, with text looked up through MessageHandler.ResManager.
Imports System.Data

Public Class Frm_Units
    ''' <summary>
    ''' ID of the unit loaded from the grid, or -1 when no row is selected; Add saves only at -1 and
    ''' Edit only otherwise.
    ''' </summary>
    Dim _ID As Integer = -1

    Public Sub New()
        ' The language is set from the saved setting and the layout adjusted before
        ' InitializeComponent builds the controls.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        ChangeLayoutForm()

        InitializeComponent()
    End Sub


    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim Obj_BR_Units As New SELNOLOR.BR_Units
        Dim Obj_DA_Units As New DA_POS.DA_Units
        Try
            ' IsValid shows its own message on failure, so this handler just leaves.
            If IsValid() = False Then Exit Sub
            If _ID = -1 Then
                Obj_BR_Units.ArName = Txt_ArName.Text
                Obj_BR_Units.EnName = Txt_EnName.Text
                ' The returned value stays in _ID only briefly, since Clear sets it back to -1
                ' right after.
                _ID = Obj_DA_Units.Insert(Obj_BR_Units)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim Frm As New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                Frm.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    Public Function IsValid() As Boolean
        Try
            'check if the name in Arabic is emtpy
            If Txt_ArName.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("PleaseEnterArName")
                Dim Frm As New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterArName"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                Frm.ShowDialog()
                Txt_ArName.Focus()
                Return False
            End If
            'Check Name Is Exsist When ID=-1
            If _ID = -1 Then
                Dim Obj_BR_Units As New SELNOLOR.BR_Units
                Dim Obj_DA_Units As New DA_POS.DA_Units
                Obj_BR_Units.ArName = Txt_ArName.Text
                Dim Exsist_ID As Integer = Obj_DA_Units.CheckUnitIsExsist(Obj_BR_Units)
                ' A nonzero result is taken to mean a unit with the same Arabic name exists; 0
                ' means none was found.
                If Exsist_ID <> 0 Then
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = MessageHandler.ResManager.GetString("CheckNameIsExsist")
                    Dim Frm As New Frm_Message(MessageHandler.ResManager.GetString("CheckNameIsExsist"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                    Frm.ShowDialog()
                    Txt_ArName.Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try
        Return True
    End Function


    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim Obj_BR_Units As New SELNOLOR.BR_Units
        Dim Obj_DA_Units As New DA_POS.DA_Units
        Try
            If IsValid() = False Then Exit Sub
            If _ID <> -1 Then
                Obj_BR_Units.ID = _ID
                Obj_BR_Units.ArName = Txt_ArName.Text
                Obj_BR_Units.EnName = Txt_EnName.Text
                _ID = Obj_DA_Units.Update(Obj_BR_Units)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim Frm As New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                Frm.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim Obj_BR_Units As New SELNOLOR.BR_Units
        Dim Obj_DA_Units As New DA_POS.DA_Units
        Try
            ' With no row selected, only the NoDataForDelete message shows; either way the form is
            ' cleared afterward.
            If _ID <> -1 Then
                Obj_BR_Units.ID = _ID
                Obj_DA_Units.Delete(Obj_BR_Units)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Dim Frm As New Frm_Message(MessageHandler.ResManager.GetString("DeleteDone"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                Frm.ShowDialog()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim Frm As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                Frm.ShowDialog()
            End If
            Clear()
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub


    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub

    Public Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        lbl_Error.Text = ""

        Txt_ArName.Focus()
        FillGV()
    End Sub

    Private Sub Frm_Units_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Focus starts in the Arabic box, so input switches to Arabic on load;
            ' ChangeLang("EN") and ChangeLang("AR") then follow focus as Enter moves between the
            ' two boxes.
            ChangeLang("AR")
            Clear()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Units_Load", ex)
        End Try
    End Sub

    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged
        lbl_Error.Text = ""
        ' Each edit of the Arabic name overwrites the English name with the same text, so the
        ' English box must be set after the Arabic one whenever both are filled.
        Txt_EnName.Text = Txt_ArName.Text
    End Sub


    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' Enter moves focus to the English box and switches the input language; the handler below
        ' does the reverse.
        If e.KeyData = Keys.Enter Then
            Txt_EnName.Focus()
            ChangeLang("EN")
        End If
    End Sub
    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ArName.Focus()
            ChangeLang("AR")
        End If
    End Sub
    Public Sub FillGV()
        Dim _DA_Units As New DA_POS.DA_Units
        Dim _BR_Units As New SELNOLOR.BR_Units
        Dim _DT_Data As DataTable

        ' The whole table is read again on each call, so the grid reflects the latest insert,
        ' update or delete.
        _DT_Data = _DA_Units.SelectAll

        gv_data.DataSource = _DT_Data

    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' GridGuard.IsDataRow filters the click before any cell is read.
        If GridGuard.IsDataRow(sender, e) = False Then Return
        Try
            If e.RowIndex > -1 Then
                ' A DBNull ID falls back to -1, which leaves the form in add mode. For example,
                ' clicking a row whose Col_ID is 7 sets _ID to 7, so Edit then updates unit 7.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                ' This must follow the Arabic assignment, because setting Txt_ArName fires
                ' TextChanged, which first copies the Arabic text into Txt_EnName.
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

End Class
