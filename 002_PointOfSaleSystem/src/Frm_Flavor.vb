''' <summary>
''' A dialog that builds a list of products under one master barcode. Each barcode that is scanned
''' or picked in search is looked up, and a new product goes in at the top of the grid, while one
''' already listed is just selected and scrolled into view. AllDt holds the list, with columns
''' ProductBarcode, ItemName and MasterBarcode, and the grid shows it; SearchProductsByBarcode adds
''' to it, and the first-column click and the delete-all button remove from it. The language is set
''' before InitializeComponent, Load runs a silent "*" lookup, and Button1 closes with OK so the
''' caller can read AllDt. Dragging Label19 moves the form.
''' </summary>
Public Class Frm_Flavor

#Region "Object From Buisness Access"

    Dim Obj_BR_MasterInvoice As SELNOLOR.BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_POS.DA_MasterInvoice

    Dim Obj_BR_DetailsInvoice As SELNOLOR.BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_POS.DA_DetailsInvoice

#End Region

    Dim RowIndex As Integer = 0

    Public Sub New(ByVal Barcode As String)
        ' A stored language of 1 means Arabic and any other value means English; this is set
        ' before ChangeLayoutForm and InitializeComponent run.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        Call PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
        MasterBarcode = Barcode

    End Sub
    Public Property MasterBarcode As String = ""
    Public Sub FillColor()
        ' Settings hold colors as ARGB integers in text form, so CInt of a non-numeric value
        ' throws here.
        Label19.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Label19.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        Btn_Search.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        Btn_Search.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString()))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString()))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Sets both Search and Like1 to the text and binds the first table of the result straight to
    ''' the grid, replacing whatever list was shown; any exception is logged with the form title and
    ''' "Search" and not rethrown.
    ''' </summary>
    Public Sub Search(ByVal SearchText As Object)

        Dim Obj_BR_Products As New SELNOLOR.BR_Products
        Dim Obj_DA_Products As New DA_POS.DA_Products

        Try

            Obj_BR_Products.Search = SearchText
            Obj_BR_Products.Like1 = SearchText
            Dim DSet = Obj_DA_Products.GetProductsByProductsSearch(Obj_BR_Products)
            gv_data.DataSource = DSet.Tables(0)


        Catch ex As Exception

            Call PublicFunctions.Log_Error(Me.Text, "Search", ex)

        End Try

    End Sub
    Private Sub Frm_Flavor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()
        ' "*" is the one value for which no error message is shown when nothing matches.
        SearchProductsByBarcode("*")

        gv_data.DataSource = AllDt

        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
        Txt_Barcode.Select()
    End Sub
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only the rows are removed, so AllDt keeps its columns and can take new rows at once.
    ''' </summary>
    Public Sub IsClear()
        AllDt.Rows.Clear()
        gv_data.DataSource = AllDt
        Txt_Barcode.Text = String.Empty
        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
    End Sub
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs)
        IsClear()
    End Sub

    Private Sub Txt_Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Barcode.KeyDown
        If e.KeyData = Keys.Enter Then
            If e.KeyData = Keys.Enter Then
                SearchProductsByBarcode(Txt_Barcode.Text.Trim())
                Txt_Barcode.Focus()
                Txt_Barcode.Select()
            End If
        End If
    End Sub
    Public Property AllDt As DataTable = New DataTable
    Dim destTable As DataTable
    ''' <summary>
    ''' Only the first row of the lookup is used. For example, if the result has columns ProductID,
    ''' ProductBarcode, ProductNameAr, ProductNameEn and Price, the clone is cut down to the three
    ''' kept names, and the merge with Ignore copies rows while dropping the other columns.
    ''' </summary>
    Public Sub SearchProductsByBarcode(ByVal BarcodeNo As Object)
        Dim Obj_BR_Products As New SELNOLOR.BR_Products
        Dim Obj_DA_Products As New DA_POS.DA_Products
        Obj_BR_Products.ProductBarcode = BarcodeNo
        Dim DtItem As DataTable = Obj_DA_Products.SelectByBarcodeNo(Obj_BR_Products)

        Dim KeepCols As String() = {"ProductBarcode", "ProductNameAr", "ProductNameEn"}
        destTable = DtItem.Clone()
        ' Runs backwards so RemoveAt does not shift the indexes still to be visited.
        For i = destTable.Columns.Count - 1 To 0 Step -1
            Dim colName = destTable.Columns(i).ColumnName
            If Not KeepCols.Contains(colName) Then
                destTable.Columns.RemoveAt(i)
            End If
        Next

        destTable.Merge(DtItem, False, MissingSchemaAction.Ignore)
        destTable.AcceptChanges()

        If destTable.Rows.Count > 0 Then
            Dim found As Boolean = False


            ' Looks for the barcode in the grid cells; on a match RowIndex keeps that row for
            ' selection below, so a barcode is never listed twice.
            For i = 0 To gv_data.Rows.Count - 1
                If destTable.Rows(0)("ProductBarcode") = gv_data.Rows(i).Cells("Col_ProductBarcode").Value Then
                    found = True
                    RowIndex = i
                    Exit For
                End If
            Next

            If Not found Then
                ' With an empty grid AllDt starts from GetTable's schema; otherwise it becomes the
                ' grid's bound table, so the new row joins the existing list instead of replacing
                ' it.
                AllDt = New DataTable
                AllDt = GetTable()
                If gv_data.Rows.Count > 0 Then
                    AllDt = CType(gv_data.DataSource, DataTable)
                End If

                Dim Dr As DataRow = AllDt.NewRow
                Dr("ProductBarcode") = destTable.Rows(0)("ProductBarcode")
                ' ItemName takes the Arabic or English name according to the current LanguageID.
                Dr("ItemName") = IIf(PublicVariables.LanguageID = Languages.Arabic, destTable.Rows(0)("ProductNameAr"), destTable.Rows(0)("ProductNameEn"))
                Dr("MasterBarcode") = MasterBarcode

                ' Inserting at position 0 puts the newest product first, which is why row 0 is
                ' then selected and scrolled to.
                AllDt.Rows.InsertAt(Dr, 0)
                AllDt.AcceptChanges()

                gv_data.DataSource = AllDt
                RowIndex = 0
                gv_data.Rows(RowIndex).Selected = True
                gv_data.FirstDisplayedScrollingRowIndex = 0
            Else
                gv_data.Rows(RowIndex).Selected = True
                gv_data.FirstDisplayedScrollingRowIndex = RowIndex
            End If


            Txt_Barcode.Clear()
            Txt_Barcode.Focus()
            lbl_Error.Text = ""
        Else

            ' For a real barcode that matched nothing, the red label and a modal message both show
            ' the entered text. The box is cleared afterwards so the next scan starts empty.
            If BarcodeNo <> "*" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("ItemNameIsNotExsist")
                Dim ObjF_Message As New Frm_Message(MessageHandler.ResManager.GetString("ItemNameIsNotExsist"), MessageHandler.ResManager.GetString("ErrorInIncomeBarcode"), True, Txt_Barcode.Text, False)
                ObjF_Message.ShowDialog()
                ObjF_Message.Dispose()
                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Builds the empty three-column string schema whose names match the fields filled in
    ''' SearchProductsByBarcode.
    ''' </summary>
    Public Function GetTable() As DataTable

        Dim DT As New DataTable()
        DT.Columns.Add("ProductBarcode", GetType(String))
        DT.Columns.Add("ItemName", GetType(String))
        DT.Columns.Add("MasterBarcode", GetType(String))

        Return DT

    End Function
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_Search_Click(sender As Object, e As EventArgs) Handles Btn_Search.Click

        Dim ObjF_SearchProduct As New Frm_SearchProducts(True, "-1")
        ObjF_SearchProduct.ShowDialog()

        ' Rows chosen in search are added one by one, each going to the top, so the last one
        ' picked ends up first. With no rows, the single ProductBarcode is used if it is set.
        If ObjF_SearchProduct.DialogResult = DialogResult.OK Then

            Dim Dt_SearchItems As DataTable = ObjF_SearchProduct.DtSearchItems
            If Dt_SearchItems.Rows.Count > 0 Then
                For i As Integer = 0 To Dt_SearchItems.Rows.Count - 1
                    SearchProductsByBarcode(Dt_SearchItems.Rows(i)("ProductBarcode").ToString.Trim)
                Next
            Else
                If Not IsNothing(ObjF_SearchProduct.ProductBarcode) Then
                    SearchProductsByBarcode(ObjF_SearchProduct.ProductBarcode.Trim)
                End If
            End If

        End If
        ObjF_SearchProduct.Dispose()
        Txt_Barcode.Focus()
        Txt_Barcode.Select()

    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' The first column acts as a delete button. The grid row index is used directly as the
        ' AllDt row index.
        If Not GridGuard.IsDataRow(sender, e) Then Return
        If e.RowIndex >= 0 Then
            If e.ColumnIndex = 0 Then
                AllDt.Rows.RemoveAt(e.RowIndex)
                AllDt.AcceptChanges()
                gv_data.DataSource = AllDt
                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
            End If
        End If
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        ' Asks for confirmation only when there is something to delete.
        If gv_data.Rows.Count > 0 Then
            Dim result = MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheDeleteAll"), MessageHandler.ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                IsClear()
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

#Region "Move_Form"
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point
    ''' <summary>
    ''' MouseMove shifts the form by the difference between the current point and the pressed point,
    ''' both relative to Label19. For example, a press at (10,5) and a move to (14,8) move the form
    ''' by (4,3). Because the label moves with the form, each move is only the new offset.
    ''' </summary>
    Public Sub MoveForm_MouseDown(sender As Object, e As MouseEventArgs) Handles Label19.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            MoveForm_MousePosition = e.Location
        End If

    End Sub
    Public Sub MoveForm_MouseMove(sender As Object, e As MouseEventArgs) Handles Label19.MouseMove
        If MoveForm Then
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
        End If
    End Sub
    Public Sub MoveForm_MouseUp(sender As Object, e As MouseEventArgs) Handles Label19.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then

            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region
End Class
