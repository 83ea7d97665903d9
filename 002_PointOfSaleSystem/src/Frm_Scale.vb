' Lists products filtered by item group and scale setting in an editable grid and writes every
' grid row back through DA_Products. On load the form applies the configured colours, then fills
' both combo boxes, each with an "All" row of value -1 at the top. Changing either combo reloads
' the grid through FillGV, which keeps the result in the shared field DT. IsClear expects DT to
' have been filled by FillGV first. Saving loops over all rows, updates each one, then shows a
' confirmation.
Imports SELNOLOR
Imports DA_POS
Public Class Frm_Scale
    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice
    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice

    Public Sub New()
        ' A stored value of 1 selects Arabic and any other value selects English; both the
        ' language and the layout are set before InitializeComponent builds the controls.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Sub FillColor()
        ' FromArgb takes an integer, so each colour setting is converted from its string form to a
        ' packed ARGB value.
        Label19.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Label19.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' The same text goes to both Search and Like1; the first table of the result replaces the grid
    ''' source, and on any failure the error is logged and the grid is left as it was.
    ''' </summary>
    Sub Search(ByVal SearchText As Object)
        Dim Obj_BR As New BR_Products
        Dim Obj_DA As New DA_Products
        Dim Ds As DataSet
        Try

            Obj_BR.Search = SearchText
            Obj_BR.Like1 = SearchText
            Ds = Obj_DA.GetProductsByProductsSearch(Obj_BR)
            gv_data.DataSource = Ds.Tables(0)
        Catch ex As Exception
            Call Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub

    Sub FillScale()
        Dim Obj_DA As New DA_ScaleSettings
        Try
            Dim DT As DataTable = Obj_DA.SelectAll()
            ' The "All" row gets ClassType -1 and is inserted at index 0, so it is listed first
            ' and is the first selectable entry.
            Dim drow As DataRow = DT.NewRow()
            If LanguageID = Languages.Arabic Then
                drow("ScaleName") = UiText.T("الكل")
            Else
                drow("ScaleName") = "All"
            End If
            drow("ClassType") = "-1"
            DT.Rows.InsertAt(drow, 0)
            If DT.Rows.Count > 0 Then
                Cmb_Scale.ValueMember = "ClassType"
                Cmb_Scale.DisplayMember = "ScaleName"
                ' The value and display members are set before DataSource so that the bound rows
                ' appear with these columns once the list is attached.
                Cmb_Scale.DataSource = DT
            End If
        Catch ex As Exception
            Call Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try
    End Sub

    Private Sub Frm_Scale_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()
        FillItemsGroup()
        FillScale()
    End Sub

    Sub FillItemsGroup()
        Dim Obj_DA As New DA_GroupItems
        Try
            Dim DT As DataTable = Obj_DA.GetItemsGroupIsActive()
            Dim drow As DataRow = DT.NewRow()
            If LanguageID = Languages.Arabic Then
                drow("ItemsGroupName") = UiText.T("الكل")
            Else
                drow("ItemsGroupName") = "All"
            End If
            drow("ID") = "-1"
            DT.Rows.InsertAt(drow, 0)
            If DT.Rows.Count > 0 Then
                Cmb_ProductsGroup.ValueMember = "ID"
                Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                Cmb_ProductsGroup.DataSource = DT
            End If
        Catch ex As Exception
            Call Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Close()
    End Sub
#Region "Insert"

    Dim RowIndex As Integer = 0

    Sub FillGV()
        Dim obj_Br As New BR_Products
        Dim obj_Da As New DA_Products

        Try
            ' Val turns the selected value into a number, so picking "All" sends -1; for example,
            ' group "All" with scale key 3 sends ProductsGroup -1 and ScaleKey 3.
            obj_Br.ProductsGroup = Val(Cmb_ProductsGroup.SelectedValue)
            obj_Br.ScaleKey = Val(Cmb_Scale.SelectedValue)

            ' The table is kept in DT so IsClear can later empty the same table the grid shows.
            DT = obj_Da.GetScale(obj_Br)
            gv_data.DataSource = DT
        Catch ex As Exception
            Call Log_Error(Me.Text, "Fill_Users", ex)
        End Try

    End Sub
    Dim DT As DataTable
    Sub IsClear()
        ' Clearing the rows rather than dropping the table empties the grid but keeps its columns
        ' bound.
        DT.Rows.Clear()
        gv_data.DataSource = DT
        SafeUI.SelectFirst(Cmb_ProductsGroup)
        SafeUI.SelectFirst(Cmb_Scale)
    End Sub

#End Region

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        IsClear()
    End Sub

    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ProductsGroup.SelectedIndexChanged
        FillGV()
    End Sub

    Private Sub Cmb_Scale_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Scale.SelectedIndexChanged
        FillGV()
    End Sub

    Private Sub Txt_Barcode_KeyDown(sender As Object, e As KeyEventArgs)

        If e.KeyData = Keys.Enter Then
            FillGV()
        End If

    End Sub

    Private Sub gv_data_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellEndEdit
        ' This grid has no count columns (Col_Diff, Col_ActualQty, Col_Qty): without them an edited cell is left as typed.
        If Not gv_data.Columns.Contains("Col_Diff") Then Return
        ' Worked case: ActualQty 12 and Qty 10 give Diff 2; Val turns blank cells into 0.
        gv_data.Rows(e.RowIndex).Cells("Col_Diff").Value = Val(gv_data.Rows(e.RowIndex).Cells("Col_ActualQty").Value) - Val(gv_data.Rows(e.RowIndex).Cells("Col_Qty").Value)
    End Sub
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click

    End Sub
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim obj_Br As New BR_Products
        Dim obj_Da As New DA_Products
        Try
            ' One BR_Products object is reused for every row, and each property is overwritten
            ' before its UpdateScale call.
            For i = 0 To gv_data.Rows.Count - 1
                obj_Br.ID = gv_data.Rows(i).Cells("Col_ID").Value

                obj_Br.ProductBarcode = gv_data.Rows(i).Cells("Col_ProductBarcode").Value
                ' Only the name field for the current language is filled from Col_Name.
                If LanguageID = Languages.Arabic Then
                    obj_Br.ProductNameAr = gv_data.Rows(i).Cells("Col_Name").Value
                Else
                    obj_Br.ProductNameEn = gv_data.Rows(i).Cells("Col_Name").Value
                End If
                obj_Br.SellPrice = gv_data.Rows(i).Cells("Col_SellPrice").Value
                obj_Br.Units = gv_data.Rows(i).Cells("Col_Units").Value
                obj_Br.ProductsGroup = gv_data.Rows(i).Cells("Col_ProductsGroup").Value
                obj_Br.ScaleKey = gv_data.Rows(i).Cells("Col_ScaleKey").Value
                obj_Br.IsScale = gv_data.Rows(i).Cells("Col_IsScale").Value
                ' Rows are saved one at a time, so an exception stops the loop with earlier rows
                ' already written and later rows untouched.
                obj_Da.UpdateScale(obj_Br)
            Next

            ' The export step runs only after every row has been updated, and it runs before the
            ' success message is shown.
            btnExportScaleItems_Click()
            Dim MSG = New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
            MSG.ShowDialog()

        Catch ex As Exception
            Call ShowError(Me.Text, "Btn_Edit_Click", ex, MessageHandler.ResManager.GetString("Save"))
        End Try

    End Sub


    Private Sub btnExportScaleItems_Click()

    End Sub


End Class
