' Lets a user create, load, edit and delete a product record, together with its per-store stock
' rows, on a fixed-size form. Pressing Enter in the barcode box runs SearchProductsByBarcode,
' which fills the fields, sets ID and binds the store grid through FillGvDataByBarcode; while ID
' stays -1, the next save inserts. Btn_Add_Click validates through IsValid, converts prices with
' the currency factor that CoinsDetails read, and then either inserts or hands over to
' Btn_Edit_Click to update, saving the grid rows afterwards. IsClear resets the shared state (ID,
' MultiStorID, the grid and the fields) and consumes the one-shot Withoutgroup flag, which callers
' set to keep the chosen product group. Enter-key handlers move focus through the fields in a
' fixed chain.
Imports SELNOLOR
Imports DA_POS
Imports System.IO
Imports System.ComponentModel

Public Class Frm_AddProducts
    Inherits Frm_Design

    ''' <summary>
    ''' Set to the marker "picked" by Btn_AddImage_Click when an image is chosen. The saved image
    ''' bytes come from Pic_Items.Image, not from this field.
    ''' </summary>
    Private imglocation As String
    ''' <summary>
    ''' -1 marks a new product. SearchProductsByBarcode sets it from the loaded row and
    ''' Btn_Add_Click sets it from Insert's return. Its value decides insert versus update, whether
    ''' IsValid checks for a duplicate barcode, and whether changing the scale options regenerates
    ''' the barcode.
    ''' </summary>
    Private ID As Integer = -1
    Private Obj_BR_Products As SELNOLOR.BR_Products
    Private Obj_DA_Products As DA_POS.DA_Products
    ''' <summary>
    ''' Most handlers recreate these objects before use. The store-row loop in Btn_Edit_Click does
    ''' not, and relies on the MultiStore pair already created by its caller Btn_Add_Click or by
    ''' FillGvDataByBarcode.
    ''' </summary>
    Private Obj_BR_MultiStore As SELNOLOR.BR_MultiStore
    Private Obj_DA_MultiStore As DA_POS.DA_MultiStore
    ''' <summary>
    ''' Receives the return value of each MultiStore Insert. IsClear puts it back to -1.
    ''' </summary>
    Private MultiStorID As Integer = -1
    ''' <summary>
    ''' The table last bound to gv_MultiStore by FillGvDataByBarcode. While it is Nothing, IsClear
    ''' clears the grid rows directly instead of emptying the table.
    ''' </summary>
    Private dt As DataTable

    ''' <summary>
    ''' Multiplier applied to every price and cost before saving. VarCurrencyDecimalDigit sets the
    ''' rounding of the product prices and the display format of grid columns 6 to 8.
    ''' </summary>
    Public Property VarCurrencyValue As Double = 0
    Public Property VarCurrencyDecimalDigit As Integer = 0
    ''' <summary>
    ''' One-shot flag. When True, the next IsClear leaves the product group selection alone and sets
    ''' the flag back to False. Callers that need the current group kept set it just before IsClear.
    ''' </summary>
    Dim Withoutgroup As Boolean = False
    ''' <summary>
    ''' LanguageID is chosen before ChangeLayoutForm and InitializeComponent run. A LanguagID
    ''' setting of 1 gives Arabic; any other value gives English.
    ''' </summary>
    Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Generates the next barcode for a new product. It resets the form first, keeping the group
    ''' selection, and then asks the data layer for the current maximum barcode, either per scale
    ''' key or per group.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Without this flag IsClear would reset Cmb_ProductsGroup, and the non-scale branch below
        ' would then read the reset group instead of the one the user picked.
        Withoutgroup = True
        IsClear()

        Obj_BR_Products = New SELNOLOR.BR_Products

        Dim DtMax As DataTable

        If CB_IsScale.Checked Then
            Obj_BR_Products.ScaleKey = CInt(Val(Cmb_ScaleKey.Text))
            Obj_DA_Products = New DA_POS.DA_Products
            DtMax = Obj_DA_Products.GetMaxBarcodeByGroupAndIsScale(Obj_BR_Products)
            ' A maximum of 0 means no barcode exists yet for this key, so a prefixed first code is
            ' built instead of simply adding one.
            If DtMax.Rows(0)(0) = 0 Then

                Dim ProductGroupNo As String = Val(Cmb_ProductsGroup.SelectedValue)
                Dim Str As String
                Str = Val(Cmb_ScaleKey.Text) & "0000"
                ' Here + binds tighter than &, so the maximum plus one is appended. For example,
                ' scale key 2 gives "2" & "0000" & 1 = "200001".
                Str = Str & DtMax.Rows(0)(0) + 1
                Me.Txt_ProductBarcode.Text = Str
            Else
                ' When barcodes already exist, the new one is the maximum plus one. For example,
                ' 200007 becomes 200008.
                Me.Txt_ProductBarcode.Text = (DtMax.Rows(0)(0) + 1)
            End If
        Else
            Obj_BR_Products.ProductsGroup = CInt(Val(Cmb_ProductsGroup.SelectedValue))

            Obj_DA_Products = New DA_POS.DA_Products
            DtMax = Obj_DA_Products.GetMaxBarcodeByGroup(Obj_BR_Products)
            If DtMax.Rows(0)(0) = 0 Then

                Dim ProductGroupNo As String = Val(Cmb_ProductsGroup.SelectedValue)
                Dim Str As String
                ' For example, group 3 with no products gives "3" & "00000000" & 1 = "3000000001".
                Str = ProductGroupNo & "00000000"
                Str = Str & DtMax.Rows(0)(0) + 1
                Me.Txt_ProductBarcode.Text = Str
            Else
                Me.Txt_ProductBarcode.Text = (DtMax.Rows(0)(0) + 1)
            End If
        End If
        Txt_ProductNameAr.Focus()

    End Sub
    ''' <summary>
    ''' Works as a toggle. The first click shows an empty add box. The second click adds the box's
    ''' value to txt_Qty and hides the box. For example, quantity 5 plus 3 gives 8.
    ''' </summary>
    Private Sub Btn_AddQty_Click(sender As Object, e As EventArgs) Handles Btn_AddQty.Click
        If txt_AddQty.Visible Then
            Me.txt_Qty.Text = Val(Me.txt_AddQty.Text) + Val(Me.txt_Qty.Text)
            txt_AddQty.Visible = (False)
            Return
        End If
        txt_AddQty.Visible = (True)
        txt_AddQty.Focus()
        txt_AddQty.Text = 0
    End Sub
    Overloads Sub FillColor()

        ' The SystemColor and TextColor settings are converted to an Integer ARGB value by
        ' FromArgb. SystemColor paints the backgrounds and TextColor the text of the label and the
        ' two buttons.
        Label18.BackColor = (System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString))
        Btn_addGroup.BackColor = (System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString))
        Btn_AddQty.BackColor = (System.Drawing.Color.FromArgb(My.Settings("SystemColor").ToString))
        Label18.ForeColor = (System.Drawing.Color.FromArgb(My.Settings("TextColor").ToString))
        Btn_addGroup.ForeColor = (System.Drawing.Color.FromArgb(My.Settings("TextColor").ToString))
        Btn_AddQty.ForeColor = (System.Drawing.Color.FromArgb(My.Settings("TextColor").ToString))

    End Sub
    Private Sub Frm_AddProducts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()
        ' Setting both limits to the current size stops the user from resizing the form.
        ' AutoScroll then exposes any content that does not fit.
        MaximumSize = Size
        MinimumSize = Size
        AutoScroll = True
        ' The lists are bound before IsClear runs, so its SelectFirst calls act on loaded combo
        ' boxes. CoinsDetails also runs before any save can use the currency values.
        Call FillTreeView()
        Call FillTax()
        Call FillItemsGroup()
        Call FillGvComboBox()
        Call FillUnits()
        CoinsDetails()

        Call FillSuppliers()
        Call IsClear()
        Txt_ProductBarcode.Focus()
        Txt_ProductBarcode.Select()
    End Sub
    ''' <summary>
    ''' Reads the first local currency row. Any failure, including no rows or a null column, is
    ''' logged and shown, and the previous values stay, 0 by default.
    ''' </summary>
    Sub CoinsDetails()
        Dim coinsDA As New DA_POS.DA_Coins
        Try
            Dim dt As DataTable = coinsDA.GetLocalCoins()

            ' These two values feed every price conversion. For example, with factor 1 and 2
            ' digits, a sell price typed as 12.3456 is saved as 12.35. If this read fails, the
            ' defaults of 0 stay, and every converted price is then saved as 0.
            VarCurrencyValue = dt.Rows(0)("ConversionFactor")
            VarCurrencyDecimalDigit = dt.Rows(0)("NumberOfDecimalPlaces")

        Catch ex As Exception
            Log_Error(Me.Text, "CoinsDetails", ex)
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub FillGvComboBox()
        Try
            Dim ObjDaStore As New DA_POS.DA_Store
            Dim DtStore As DataTable = ObjDaStore.SelectAll()
            ' Column 3 of the grid is bound to the store list, with StoreName shown and ID as the
            ' value. Any exception, including column 3 not being a combo box column, is swallowed,
            ' and the column stays unbound.
            With DirectCast(gv_MultiStore.Columns(3), DataGridViewComboBoxColumn)
                .DataSource = DtStore
                .DisplayMember = "StoreName"
                .ValueMember = "ID"
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds one node per active group, tagged with the group ID as text, and one child node per
    ''' product in that group, tagged with the product ID. It runs one product query per group.
    ''' </summary>
    Sub FillTreeView()
        Try
            Dim ObjDaGroup As New DA_POS.DA_GroupItems
            Dim ObjBrProducts As New SELNOLOR.BR_Products
            Dim ObjDaProducts As New DA_POS.DA_Products
            Dim DtGroups As DataTable = ObjDaGroup.GetItemsGroupIsActive
            Dim DtProducts As DataTable

            For emp = 0 To DtGroups.Rows.Count - 1
                Dim EmpNode As New TreeNode(DtGroups.Rows(emp)("ItemsGroupName").ToString)
                EmpNode.Tag = DtGroups.Rows(emp)("ID").ToString
                ' A single BR_Products instance is reused for every query, with only ProductsGroup
                ' reassigned. The Tag text is converted back to Integer here.
                ObjBrProducts.ProductsGroup = CInt(EmpNode.Tag)
                DtProducts = ObjDaProducts.GetProductsByProductsGroup(ObjBrProducts)
                If DtProducts.Rows.Count > 0 Then
                    For row = 0 To DtProducts.Rows.Count - 1
                        Dim RowNode As New TreeNode(DtProducts.Rows(row)("ProductName").ToString)
                        RowNode.Tag = DtProducts.Rows(row)("ID").ToString
                        EmpNode.Nodes.Add(RowNode)

                    Next
                End If

            Next

        Catch ex As Exception
            Log_Error(Me.Text, "FillTree", ex)
        End Try

    End Sub
    Sub FillItemsGroup()
        Dim ObjDaGroup As New DA_POS.DA_GroupItems
        Try
            Dim DtGroups As DataTable = ObjDaGroup.GetItemsGroupIsActive()
            If DtGroups.Rows.Count < 1 Then
            Else
                ' ValueMember and DisplayMember are set before DataSource, so the list binds with
                ' the right columns. An empty result leaves any earlier binding in place.
                Me.Cmb_ProductsGroup.ValueMember = "ID"
                Me.Cmb_ProductsGroup.DisplayMember = "ItemsGroupName"
                Me.Cmb_ProductsGroup.DataSource = DtGroups
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillItemsGroup", ex)
        End Try

    End Sub
    Sub FillUnits()
        Dim ObjDaUnits As New DA_POS.DA_Units
        Try
            Dim DtUnits As DataTable = ObjDaUnits.SelectAll
            If DtUnits.Rows.Count < 1 Then
            Else
                Me.Cmb_Units.ValueMember = "ID"
                Me.Cmb_Units.DisplayMember = "Unit"
                Me.Cmb_Units.DataSource = DtUnits
            End If
        Catch ex As Exception
            ' Failures here are logged with the tag "FillItemsGroup", which FillItemsGroup and
            ' FillSuppliers also use.
            Log_Error(Me.Text, "FillItemsGroup", ex)

        End Try


    End Sub
    Sub FillSuppliers()
        Try
            ' Binding is delegated to SupplierCombo.Bind. Any exception it raises is only logged.
            SupplierCombo.Bind(Me.Cmb_Supplier, False)
        Catch ex As Exception
            Log_Error(Me.Text, "FillItemsGroup", ex)

        End Try
    End Sub
    ''' <summary>
    ''' Loads the first product row matching the barcode into the form. Each DBNull column gets a
    ''' fallback: group 1, empty text, 0 for numbers, IsActive False, today's date for EndDate, no
    ''' image and ID -1.
    ''' </summary>
    Sub SearchProductsByBarcode(BarcodeNo)
        Obj_BR_Products = New SELNOLOR.BR_Products
        Obj_DA_Products = New DA_POS.DA_Products
        Obj_BR_Products.ProductBarcode = BarcodeNo
        Dim DtProduct As DataTable = Obj_DA_Products.SelectByBarcodeNo(Obj_BR_Products)
        If DtProduct.Rows.Count > 0 Then
            ' IIf evaluates both of its branches. That is harmless here only because each fallback
            ' is a constant.
            Me.Cmb_ProductsGroup.SelectedValue = IIf(IsDBNull(DtProduct.Rows(0)("ProductsGroup")), 1, DtProduct.Rows(0)("ProductsGroup"))

            Me.Txt_ProductBarcode.Text = IIf(IsDBNull(DtProduct.Rows(0)("ProductBarcode")), "", DtProduct.Rows(0)("ProductBarcode"))
            ' The Arabic name must be set before the English one. Its TextChanged handler copies
            ' the Arabic text into Txt_ProductNameEn, and the next line then overwrites that copy
            ' with the stored English name.
            Me.Txt_ProductNameAr.Text = IIf(IsDBNull(DtProduct.Rows(0)("ProductNameAr")), "", DtProduct.Rows(0)("ProductNameAr"))
            Me.Txt_ProductNameEn.Text = IIf(IsDBNull(DtProduct.Rows(0)("ProductNameEn")), "", DtProduct.Rows(0)("ProductNameEn"))
            Me.Cmb_Tax.SelectedValue = IIf(IsDBNull(DtProduct.Rows(0)("Tax")), 0, DtProduct.Rows(0)("Tax"))
            Me.txt_Qty.Text = IIf(IsDBNull(DtProduct.Rows(0)("Qty")), 0, DtProduct.Rows(0)("Qty"))
            Me.CB_IsActive.Checked = IIf(IsDBNull(DtProduct.Rows(0)("IsActive")), False, DtProduct.Rows(0)("IsActive"))
            Me.Cmb_Units.SelectedValue = IIf(IsDBNull(DtProduct.Rows(0)("Units")), 0, DtProduct.Rows(0)("Units"))
            Me.Cmb_Supplier.SelectedValue = IIf(IsDBNull(DtProduct.Rows(0)("Supplier")), 0, DtProduct.Rows(0)("Supplier"))
            Me.Txt_FirstCost.Text = IIf(IsDBNull(DtProduct.Rows(0)("FirstCost")), 0, DtProduct.Rows(0)("FirstCost"))
            Me.Txt_FinalCost.Text = IIf(IsDBNull(DtProduct.Rows(0)("FinalCost")), 0, DtProduct.Rows(0)("FinalCost"))
            Me.Txt_Cost.Text = IIf(IsDBNull(DtProduct.Rows(0)("Cost")), 0, DtProduct.Rows(0)("Cost"))
            Me.Txt_SellPrice.Text = IIf(IsDBNull(DtProduct.Rows(0)("SellPrice")), 0, DtProduct.Rows(0)("SellPrice"))
            Me.Txt_Price2.Text = IIf(IsDBNull(DtProduct.Rows(0)("Price2")), 0, DtProduct.Rows(0)("Price2"))
            Me.Txt_Price3.Text = IIf(IsDBNull(DtProduct.Rows(0)("Price3")), 0, DtProduct.Rows(0)("Price3"))
            Me.Txt_LimitsDemand.Text = IIf(IsDBNull(DtProduct.Rows(0)("LimitsDemand")), 0, DtProduct.Rows(0)("LimitsDemand"))
            Me.Txt_WarnPeriods.Text = IIf(IsDBNull(DtProduct.Rows(0)("WarnPeriods")), 0, DtProduct.Rows(0)("WarnPeriods"))

            Me.Dtp_EndDate.Value = IIf(IsDBNull(DtProduct.Rows(0)("EndDate")), Date.Now, DtProduct.Rows(0)("EndDate"))

            Me.Pic_Items.Image = StreamToImage(IIf(IsDBNull(DtProduct.Rows(0)("Items")), Nothing, DtProduct.Rows(0)("Items")), Me.Text)
            ' A loaded ID other than -1 sends the next save down the update path and skips the
            ' duplicate-barcode check.
            Me.ID = IIf(IsDBNull(DtProduct.Rows(0)("ID")), -1, DtProduct.Rows(0)("ID"))
            ' The grid is filled using the barcode text just written from the row, not the
            ' argument passed in.
            Call FillGvDataByBarcode(Txt_ProductBarcode.Text)
            Me.lbl_Error.Text = ""
            Me.lbl_Error.Text = ""
            Txt_ProductBarcode.Select()
        Else
            ' When nothing matches, IsClear resets ID to -1 but does not touch Txt_ProductBarcode,
            ' so the typed barcode stays ready for a new product.
            Call IsClear()
        End If
    End Sub

    Sub FillTax()
        Dim ObjDaTax As New DA_POS.DA_Tax
        Try

            ' Only active taxes are listed. An empty result leaves the combo box as it was.
            Dim DtTax As DataTable = ObjDaTax.GetTaxIsActive()
            If DtTax.Rows.Count < 1 Then
            Else
                Me.Cmb_Tax.ValueMember = "ID"
                Me.Cmb_Tax.DisplayMember = "TaxName"
                Me.Cmb_Tax.DataSource = DtTax
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillTax", ex)
        End Try

    End Sub
    ''' <summary>
    ''' When the picker returns an image, ImageLocation is cleared so the box shows the in-memory
    ''' image. When it returns Nothing, the current image is kept.
    ''' </summary>
    Private Sub Btn_AddImage_Click(sender As Object, e As EventArgs)
        Try
            Dim MyImage As Image = ImageFiles.Pick(Me)
            If MyImage IsNot Nothing Then
                Pic_Items.ImageLocation = Nothing
                Pic_Items.Image = MyImage
                imglocation = "picked"
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_ChooseImage_Click", ex)
        End Try

    End Sub
    ''' <summary>
    ''' With Image set to Nothing, a later save writes nothing to the memory stream, so the
    ''' product's Items field becomes a zero-length byte array.
    ''' </summary>
    Private Sub Btn_ClearImage_Click(sender As Object, e As EventArgs)

        Me.Pic_Items.ImageLocation = ("")
        Me.Pic_Items.Image = Nothing
    End Sub

    ''' <summary>
    ''' Only Enter acts. The typed amount is added to txt_Qty and the box is reset to 0 but stays
    ''' selected, so several amounts can be added in a row. For example, 10 plus 4 gives 14.
    ''' </summary>
    Private Sub txt_AddQty_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_AddQty.KeyDown
        If (e.KeyData <> Keys.[Return]) Then
            Return
        End If
        txt_Qty.Text = Val((txt_Qty.Text)) + Val((txt_AddQty.Text))
        txt_AddQty.Text = 0
        txt_AddQty.Select()
    End Sub
    ''' <summary>
    ''' The cost, price, limit and period boxes all pass their key presses to the shared
    ''' Text_Double_Validation.
    ''' </summary>
    Private Sub Txt_FirstCost_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_FirstCost.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_FinalCost_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_FinalCost.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_Cost_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_Cost.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_SellPrice_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_SellPrice.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_Price2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_Price2.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_Price3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_Price3.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_LimitsDemand_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_LimitsDemand.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub Txt_WarnPeriods_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_WarnPeriods.KeyPress

        Text_Double_Validation(sender, e)
    End Sub
    Private Sub txt_Qty_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Qty.KeyPress
        Try
            ' Only a second '.' or a second '-' is rejected. Because And evaluates both sides, the
            ' late-bound sender.Text is always read. Other characters are not filtered here, and
            ' any exception is ignored.
            If sender.Text.Contains(".") And e.KeyChar = "." Then e.Handled = True
            If sender.Text.Contains("-") And e.KeyChar = "-" Then e.Handled = True
            If sender.Text.Contains(".") And e.KeyChar = "." Then Exit Sub
            If sender.Text.Contains("-") And e.KeyChar = "-" Then Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Call IsClear()
    End Sub
    ''' <summary>
    ''' Returns the form to new-product state. ID and MultiStorID go back to -1, so the next save
    ''' inserts. Txt_ProductBarcode and txt_AddCost keep their text.
    ''' </summary>
    Sub IsClear()
        ID = -1
        MultiStorID = -1
        ' This is where the one-shot flag is consumed. A True value only skips the group reset and
        ' is turned back to False, so the following IsClear resets the group again.
        If Withoutgroup = False Then
            Me.Cmb_ProductsGroup.Focus()
            Me.Cmb_ProductsGroup.Select()
            SafeUI.SelectFirst(Cmb_ProductsGroup)
        Else
            Withoutgroup = False
        End If


        Me.CB_IsActive.Checked = True
        SafeUI.SelectFirst(Cmb_Tax)
        Me.Txt_ProductNameAr.Text = ("")
        Me.Txt_ProductNameEn.Text = ("")
        SafeUI.SelectFirst(Cmb_Units)
        Me.txt_Qty.Text = 0
        SafeUI.SelectFirst(Cmb_Supplier)
        Me.txt_AddQty.Text = 0
        Me.Txt_FirstCost.Text = 0
        Me.Txt_FinalCost.Text = 0
        Me.Txt_Cost.Text = 0
        Me.Txt_SellPrice.Text = 0
        Me.Txt_Price2.Text = 0
        Me.Txt_Price3.Text = 0
        Me.Txt_LimitsDemand.Text = 0


        Me.Txt_WarnPeriods.Text = 0

        Me.Pic_Items.Image = Nothing
        Me.Pic_Items.ImageLocation = ("")

        ' A bound grid's rows cannot be removed through Rows.Clear, so the bound table is emptied
        ' and rebound instead. A bound but empty table is left as it is.
        If Not IsNothing(dt) Then
            If dt.Rows.Count > 0 Then
                dt.Rows.Clear()
                gv_MultiStore.DataSource = dt
            End If
        Else
            ' On an unbound grid, a count of 1 is the new-row placeholder alone, so clearing only
            ' happens when real rows exist.
            If gv_MultiStore.Rows.Count > 1 Then
                gv_MultiStore.Rows.Clear()
            End If
        End If


        Me.Dtp_EndDate.Value = Date.Now
        ' Focus always ends on the barcode box, replacing the group focus set above.
        Txt_ProductBarcode.Focus()
        Txt_ProductBarcode.Select()

    End Sub
    ''' <summary>
    ''' Updates the loaded product. This handler has no Handles clause and is reached from
    ''' Btn_Add_Click when ID is not -1. When ID is -1, nothing is saved, and only the tree refresh
    ''' and the scale reset run.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs)
        Obj_BR_Products = New SELNOLOR.BR_Products
        Obj_DA_Products = New DA_POS.DA_Products
        Try
            If IsValid() = False Then
                Exit Sub
            Else
                Obj_BR_Products.ID = ID
                Obj_BR_Products.ProductsGroup = CInt(Cmb_ProductsGroup.SelectedValue)

                Obj_BR_Products.ProductBarcode = Txt_ProductBarcode.Text
                Obj_BR_Products.ProductNameAr = Txt_ProductNameAr.Text
                Obj_BR_Products.ProductNameEn = Txt_ProductNameEn.Text
                Obj_BR_Products.Tax = CInt(Cmb_Tax.SelectedValue)
                Obj_BR_Products.Qty = Val(txt_Qty.Text)
                Obj_BR_Products.IsActive = CB_IsActive.Checked
                Obj_BR_Products.Units = CInt(Cmb_Units.SelectedValue)
                Obj_BR_Products.Supplier = CInt(Cmb_Supplier.SelectedValue)
                ' Each price is converted with the currency factor and rounded to the currency's
                ' decimal places. For example, factor 0.5 and a typed 12.3456 give 6.1728, which
                ' is stored as 6.17.
                Obj_BR_Products.FirstCost = Math.Round(Val(Txt_FirstCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.FinalCost = Math.Round(Val(Txt_FinalCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.Cost = Math.Round(Val(Txt_Cost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.SellPrice = Math.Round(Val(Txt_SellPrice.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.Price2 = Math.Round(Val(Txt_Price2.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.Price3 = Math.Round(Val(Txt_Price3.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.LimitsDemand = Val(Txt_LimitsDemand.Text)

                Obj_BR_Products.WarnPeriods = Val(Txt_WarnPeriods.Text)

                Obj_BR_Products.EndDate = Dtp_EndDate.Value
                Obj_BR_Products.IsScale = CB_IsScale.Checked
                Obj_BR_Products.ScaleKey = CInt(Val(Cmb_ScaleKey.Text))

                ' The image is written only when one is shown. Otherwise the stream stays empty
                ' and Items becomes an empty array.
                Dim ImageItem As New IO.MemoryStream
                If Not IsNothing(Pic_Items.Image) Then ImageFiles.WriteItemImage(ImageItem, Pic_Items.Image)
                Obj_BR_Products.Items = (ImageItem.ToArray)
                If Not ID = -1 Then
                    Obj_DA_Products.Update(Obj_BR_Products)
                    ' The loop stops at Count - 2, which leaves out the last grid row. That row is
                    ' the new-row line while AllowUserToAddRows is True.
                    For i As Integer = 0 To gv_MultiStore.Rows.Count - 2
                        Obj_BR_MultiStore.ID = IIf(IsDBNull(gv_MultiStore.Rows(i).Cells("Col_ID").Value), -1, gv_MultiStore.Rows(i).Cells("Col_ID").Value)
                        Obj_BR_MultiStore.Storeid = IIf(IsDBNull(gv_MultiStore.Rows(i).Cells("Col_Storeid").Value), -1, gv_MultiStore.Rows(i).Cells("Col_Storeid").Value)
                        Obj_BR_MultiStore.Barcodeno = Me.Txt_ProductBarcode.Text
                        Obj_BR_MultiStore.Quantity = IIf(IsDBNull(gv_MultiStore.Rows(i).Cells("Col_Quantity").Value), 0, gv_MultiStore.Rows(i).Cells("Col_Quantity").Value)
                        ' Firstcost and Lastcost are multiplied by the currency factor. Cost is
                        ' passed on as it stands in the cell, and a DBNull quantity or cost
                        ' becomes 0.
                        Obj_BR_MultiStore.Firstcost = ToDouble(gv_MultiStore.Rows(i).Cells("Col_Firstcost").Value) * VarCurrencyValue
                        Obj_BR_MultiStore.Lastcost = ToDouble(gv_MultiStore.Rows(i).Cells("Col_Lastcost").Value) * VarCurrencyValue
                        Obj_BR_MultiStore.Cost = IIf(IsDBNull(gv_MultiStore.Rows(i).Cells("Col_Cost").Value), 0, gv_MultiStore.Rows(i).Cells("Col_Cost").Value)
                        ' Rows without a saved ID are inserted under the barcode in the text box.
                        ' Saved rows keep the barcode from their own Col_Barcodeno cell when they
                        ' are updated.
                        If IsDBNull(gv_MultiStore.Rows(i).Cells("Col_ID").Value) Then
                            MultiStorID = Obj_DA_MultiStore.Insert(Obj_BR_MultiStore, False)
                        Else
                            Obj_BR_MultiStore.Barcodeno = CStr(gv_MultiStore.Rows(i).Cells("Col_Barcodeno").Value)
                            Obj_DA_MultiStore.Update(Obj_BR_MultiStore)
                        End If
                    Next

                    Me.lbl_Error.ForeColor = Color.Green
                    Me.lbl_Error.Text = ResManager.GetString("EditDone")
                    Dim Frmmessage As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                    Frmmessage.ShowDialog()
                    ' The group is kept across this reset. Btn_Add_Click then resets again with
                    ' the same flag after this handler returns.
                    Withoutgroup = True
                    Call IsClear()

                End If
                Call FillTreeView()
                CB_IsScale.Checked = False
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the form. It runs IsValid and builds the product from the fields, then inserts when ID
    ''' is -1 and otherwise delegates to Btn_Edit_Click. A new product's store rows are saved only
    ''' after the insert.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Obj_BR_Products = New SELNOLOR.BR_Products
        Obj_DA_Products = New DA_POS.DA_Products
        Obj_BR_MultiStore = New SELNOLOR.BR_MultiStore
        Obj_DA_MultiStore = New DA_POS.DA_MultiStore
        Try
            If IsValid() = False Then
                Exit Sub
            Else

                ' The object field assignments match Btn_Edit_Click line for line. A new field
                ' must be added in both handlers, or it will be saved on only one path.
                Obj_BR_Products.ID = ID
                Obj_BR_Products.ProductsGroup = CInt(Cmb_ProductsGroup.SelectedValue)

                Obj_BR_Products.ProductBarcode = Txt_ProductBarcode.Text
                Obj_BR_Products.ProductNameAr = Txt_ProductNameAr.Text
                Obj_BR_Products.ProductNameEn = Txt_ProductNameEn.Text
                Obj_BR_Products.Tax = CInt(Cmb_Tax.SelectedValue)
                Obj_BR_Products.Qty = Val(txt_Qty.Text)
                Obj_BR_Products.IsActive = CB_IsActive.Checked
                Obj_BR_Products.Units = CInt(Cmb_Units.SelectedValue)
                Obj_BR_Products.Supplier = CInt(Cmb_Supplier.SelectedValue)
                Obj_BR_Products.FirstCost = Math.Round(Val(Txt_FirstCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.FinalCost = Math.Round(Val(Txt_FinalCost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.Cost = Math.Round(Val(Txt_Cost.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.SellPrice = Math.Round(Val(Txt_SellPrice.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.Price2 = Math.Round(Val(Txt_Price2.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.Price3 = Math.Round(Val(Txt_Price3.Text) * VarCurrencyValue, VarCurrencyDecimalDigit)
                Obj_BR_Products.LimitsDemand = Val(Txt_LimitsDemand.Text)

                Obj_BR_Products.WarnPeriods = Val(Txt_WarnPeriods.Text)

                Obj_BR_Products.EndDate = Dtp_EndDate.Value
                Obj_BR_Products.IsScale = CB_IsScale.Checked
                Obj_BR_Products.ScaleKey = CInt(Val(Cmb_ScaleKey.Text))
                Dim ImageItem As New IO.MemoryStream
                If Not IsNothing(Pic_Items.Image) Then ImageFiles.WriteItemImage(ImageItem, Pic_Items.Image)
                Obj_BR_Products.Items = (ImageItem.ToArray)

                If ID = -1 Then
                    ID = Obj_DA_Products.Insert(Obj_BR_Products)

                    ' Grid rows are saved only when Insert returns a positive ID. The success
                    ' message is shown either way.
                    If ID > 0 Then
                        For i As Integer = 0 To gv_MultiStore.Rows.Count - 2

                            ' ToInt turns a missing or unreadable ID into -1. Any ID of 0 or less
                            ' then takes the insert branch below.
                            Obj_BR_MultiStore.ID = ToInt(gv_MultiStore.Rows(i).Cells("Col_ID").Value, -1)
                            Obj_BR_MultiStore.Storeid = CInt(gv_MultiStore.Rows(i).Cells("Col_Storeid").Value)
                            Obj_BR_MultiStore.Barcodeno = Me.Txt_ProductBarcode.Text
                            Obj_BR_MultiStore.Quantity = ToDouble(gv_MultiStore.Rows(i).Cells("Col_Quantity").Value)
                            Obj_BR_MultiStore.Firstcost = ToDouble(gv_MultiStore.Rows(i).Cells("Col_Firstcost").Value) * VarCurrencyValue
                            Obj_BR_MultiStore.Lastcost = ToDouble(gv_MultiStore.Rows(i).Cells("Col_Lastcost").Value) * VarCurrencyValue
                            ' Unlike the edit path, Cost is multiplied by the currency factor
                            ' here, as are Firstcost and Lastcost. None of the three is rounded.
                            Obj_BR_MultiStore.Cost = ToDouble(gv_MultiStore.Rows(i).Cells("Col_Cost").Value) * VarCurrencyValue
                            If Obj_BR_MultiStore.ID <= 0 Then
                                MultiStorID = Obj_DA_MultiStore.Insert(Obj_BR_MultiStore, False)
                            Else
                                Obj_BR_MultiStore.Barcodeno = CStr(gv_MultiStore.Rows(i).Cells("Col_Barcodeno").Value)
                                Obj_DA_MultiStore.Update(Obj_BR_MultiStore)
                            End If

                        Next i


                    End If
                    Me.lbl_Error.ForeColor = Color.Green
                    Me.lbl_Error.Text = ResManager.GetString("SaveDone")
                    Dim Frmmessage As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
                    Frmmessage.ShowDialog()
                    ' Close does not end this handler. Execution still falls through to the reset,
                    ' tree refresh and scale reset below.
                    Me.Close()

                Else
                    Btn_Edit_Click(sender, e)
                End If
                Withoutgroup = True
                IsClear()
                Call FillTreeView()
                ' Unchecking the scale box after IsClear has set ID to -1 fires
                ' CB_IsScale_CheckedChanged, which then generates a fresh barcode. This happens
                ' only when the box was checked, because CheckedChanged fires only on a change.
                CB_IsScale.Checked = False
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Add_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order: group, barcode, Arabic name, duplicate barcode for new
    ''' products, tax, units, supplier and sell price. The first failure shows its message, focuses
    ''' the field and returns False. An exception inside the checks is logged, and the function then
    ''' returns True.
    ''' </summary>
    Function IsValid() As Boolean
        Try
            If Me.Cmb_ProductsGroup.SelectedIndex = -1 Then
                Me.lbl_Error.Text = ResManager.GetString("PleaseSelectGroupName")
                Me.lbl_Error.ForeColor = Color.Red
                Dim Frmmessage As New Frm_Message(ResManager.GetString("PleaseSelectGroupName"), ResManager.GetString("Add"), False, "", False)
                Frmmessage.ShowDialog()
                Me.Cmb_ProductsGroup.Focus()
                Return False
            End If
            If Txt_ProductBarcode.Text = "" Then
                Me.lbl_Error.ForeColor = Color.Red
                Me.lbl_Error.Text = ResManager.GetString("ItemCode")
                Dim Frmmessage As New Frm_Message(ResManager.GetString("ItemCode"), ResManager.GetString("Add"), False, "", False)
                Frmmessage.ShowDialog()
                Me.Txt_ProductBarcode.Focus()
                Return False
            End If
            If Txt_ProductNameAr.Text = "" Then
                Me.lbl_Error.ForeColor = Color.Red
                Me.lbl_Error.Text = ResManager.GetString("ProductNameAr")
                Dim Frmmessage As New Frm_Message(ResManager.GetString("ProductNameAr"), ResManager.GetString("Add"), False, "", False)
                Frmmessage.ShowDialog()
                Me.Txt_ProductNameAr.Focus()
                Return False
            End If
            ' Duplicates are checked only for new products, so an update can keep the product's
            ' own barcode. Any nonzero count from CheckItemsIsExsist blocks the save.
            If Me.ID = -1 Then
                Obj_BR_Products = New SELNOLOR.BR_Products
                Obj_DA_Products = New DA_POS.DA_Products
                Obj_BR_Products.ProductBarcode = Txt_ProductBarcode.Text
                Dim CountMatch As Integer = Obj_DA_Products.CheckItemsIsExsist(Obj_BR_Products)
                If CountMatch <> 0 Then

                    Me.lbl_Error.ForeColor = Color.Red
                    Me.lbl_Error.Text = ResManager.GetString("CheckItemCodeIsExsist")
                    Dim Frmmessage As New Frm_Message(ResManager.GetString("CheckItemCodeIsExsist"), ResManager.GetString("Add"), False, "", False)
                    Frmmessage.ShowDialog()
                    Me.lbl_Error.ForeColor = Color.Red
                    Me.Txt_ProductBarcode.Focus()
                    Return False
                End If
            End If
            If Me.Cmb_Tax.SelectedIndex = -1 Then
                Me.lbl_Error.Text = ResManager.GetString("PleaseSelectTax")
                Me.lbl_Error.ForeColor = Color.Red
                Dim Frmmessage As New Frm_Message(ResManager.GetString("PleaseSelectTax"), ResManager.GetString("Add"), False, "", False)
                Frmmessage.ShowDialog()
                Me.Cmb_Tax.Focus()
                Return False
            End If
            If Me.Cmb_Units.SelectedIndex = -1 Then
                Me.lbl_Error.Text = ResManager.GetString("PleaseSelectUnits")
                Me.lbl_Error.ForeColor = Color.Red
                Dim Frmmessage As New Frm_Message(ResManager.GetString("PleaseSelectUnits"), ResManager.GetString("Add"), False, "", False)
                Frmmessage.ShowDialog()
                Me.Cmb_Units.Focus()
                Return False

            End If
            If Me.Cmb_Supplier.SelectedIndex = -1 Then
                Me.lbl_Error.Text = ResManager.GetString("PleaseSelectSupplier")
                Me.lbl_Error.ForeColor = Color.Red
                Dim Frmmessage As New Frm_Message(ResManager.GetString("PleaseSelectSupplier"), ResManager.GetString("Add"), False, "", False)
                Frmmessage.ShowDialog()
                Me.Cmb_Supplier.Focus()
                Return False

            End If

            ' Val reads only the leading number. "abc" gives 0 and fails, while "5abc" gives 5 and
            ' passes. The check runs on the typed text, before any currency conversion.
            If Val((Txt_SellPrice.Text)) <= 0 Then
                Me.lbl_Error.ForeColor = Color.Red
                Me.lbl_Error.Text = ResManager.GetString("SellPrice")
                Dim Frmmessage As New Frm_Message(ResManager.GetString("SellPrice"), ResManager.GetString("Add"), False, "", False)
                Frmmessage.ShowDialog()
                Me.Txt_SellPrice.Focus()
                Return False
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "IsValid", ex)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Deletes the loaded product by ID. Its store rows are then deleted by barcode, but only when
    ''' the grid shows more than its placeholder row. Both outcomes end in IsClear and a tree
    ''' refresh.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs)
        Obj_BR_Products = New SELNOLOR.BR_Products
        Obj_DA_Products = New DA_POS.DA_Products
        Obj_BR_MultiStore = New SELNOLOR.BR_MultiStore
        Obj_DA_MultiStore = New DA_POS.DA_MultiStore
        Try
            If ID <> -1 Then
                Obj_BR_Products.ID = ID
                Obj_DA_Products.Delete(Obj_BR_Products)

                If gv_MultiStore.Rows.Count > 1 Then

                    Obj_BR_MultiStore.Barcodeno = Txt_ProductBarcode.Text
                    Obj_DA_MultiStore.Delete(Obj_BR_MultiStore)
                End If
                Me.lbl_Error.ForeColor = Color.Green
                Me.lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim Frmmessage As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                Frmmessage.ShowDialog()

                IsClear()
            Else
                Me.lbl_Error.ForeColor = Color.Red
                Me.lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim Frmmessage As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                Frmmessage.ShowDialog()
                IsClear()
            End If
            Call FillTreeView()
            CB_IsScale.Checked = False
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads product details through FillProductInfo and moves focus to the Arabic name. Errors are
    ''' logged.
    ''' </summary>
    Private Sub TV_Data_AfterSelect(sender As Object, e As TreeViewEventArgs)
        Obj_BR_Products = New SELNOLOR.BR_Products
        Obj_DA_Products = New DA_POS.DA_Products
        Try
            Call FillProductInfo()
            Me.Txt_ProductNameAr.Select()
        Catch ex As Exception
            Log_Error(Me.Text, "TV_Data_AfterSelect", ex)
        End Try

    End Sub
    Sub FillProductInfo()
    End Sub
    Private Sub gv_MultiStore_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_MultiStore.CellClick
        If Not IsDataRow(sender, e) Then Return
        Dim ObjBrMultiStore As New SELNOLOR.BR_MultiStore
        Dim ObjDaMultiStore As New DA_POS.DA_MultiStore
        Try
            ' Acts only on clicks in column 0 of a row with a saved ID above 0. After the user
            ' confirms, that store row is deleted by ID, and the grid is reloaded from the data
            ' layer for the current barcode.
            If e.ColumnIndex = 0 And Val(gv_MultiStore.Rows(e.RowIndex).Cells("Col_ID").Value) > 0 Then
                Select Case e.ColumnIndex
                    Case 0
                        If MessageBox.Show(ResManager.GetString("SureOfDelete"), ResManager.GetString("Delete"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            If (gv_MultiStore.Rows(e.RowIndex).Cells("Col_ID").Value <> -1) Then

                                ObjBrMultiStore.ID = gv_MultiStore.Rows(e.RowIndex).Cells("Col_ID").Value
                                ObjDaMultiStore.Delete(ObjBrMultiStore)

                                FillGvDataByBarcode(Me.Txt_ProductBarcode.Text)
                            Else
                                gv_MultiStore.Rows.RemoveAt(e.RowIndex)
                            End If
                        Else
                            Exit Sub
                        End If

                End Select
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_MultiStore_CellClick", ex)
        End Try

    End Sub
    ''' <summary>
    ''' The grid reuses its editing control across cells. Removing the handler before adding it
    ''' keeps exactly one KeyPress subscription. Editing controls that are not TextBoxes, such as
    ''' the store combo box, fail the conversion, and the exception is swallowed.
    ''' </summary>
    Private Sub gv_MultiStore_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles gv_MultiStore.EditingControlShowing
        Try
            Dim txtEdit As TextBox


            txtEdit = e.Control ' access the underlying TextBox control as TextBox object

            RemoveHandler txtEdit.KeyPress, AddressOf txtEdit_Keypress

            AddHandler txtEdit.KeyPress, AddressOf txtEdit_Keypress
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' typedText holds the characters typed since the last reset, not the cell's existing value. It
    ''' is the only thing the key filter checks for an existing '.' or '-'. CellEndEdit and
    ''' txt_Qty_Leave reset it.
    ''' </summary>
    Dim typedText As String = ""

    ''' <summary>
    ''' Filters keys typed into grid cells in columns 4 to 8 and keeps typedText in step. The keys
    ''' are checked against typedText, not against the text already in the cell.
    ''' </summary>
    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Cells in other columns, such as the store column, get no filtering.
        If Not (gv_MultiStore.CurrentCell.ColumnIndex = 4 Or gv_MultiStore.CurrentCell.ColumnIndex = 5 Or gv_MultiStore.CurrentCell.ColumnIndex = 6 Or gv_MultiStore.CurrentCell.ColumnIndex = 7 Or gv_MultiStore.CurrentCell.ColumnIndex = 8) Then Exit Sub
        ' Digits, backspace and '.' are accepted, except that a '.' already in typedText blocks
        ' another. For example, after "1.5", a further '.' is rejected.
        If IsNumeric(e.KeyChar.ToString) Or e.KeyChar = Chr(8) Or e.KeyChar = "." Then
            If typedText.Contains(".") And e.KeyChar = "." Then
                e.Handled = True
            Else
                e.Handled = False
            End If
        Else
            ' A minus sign is allowed only in column 5, and only once. Every other key is
            ' rejected.
            If gv_MultiStore.CurrentCell.ColumnIndex = 5 And e.KeyChar = "-" Then
                If typedText.Contains("-") And e.KeyChar = "-" Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = True
            End If
        End If
        ' Backspace trims the last tracked character so typedText keeps pace with the typed text.
        If e.KeyChar = Chr(8) Then
            If typedText <> "" Then typedText = typedText.Substring(0, typedText.Length - 1)
        Else
            ' Rejected keys other than a repeated '.' or '-' are still appended, so typedText can
            ' hold characters that never reached the cell.
            If typedText.Contains(".") And e.KeyChar = "." Then Exit Sub
            If typedText.Contains("-") And e.KeyChar = "-" Then Exit Sub
            typedText &= e.KeyChar.ToString

        End If
    End Sub

    ''' <summary>
    ''' Columns 6 to 8 are shown in fixed-point form with the currency's decimal places. For
    ''' example, "f2" turns 12.5 into "12.50".
    ''' </summary>
    Private Sub gv_MultiStore_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles gv_MultiStore.CellFormatting
        If (e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8) Then
            Try
                ' Values that CDec cannot convert, such as DBNull or empty text, keep their raw
                ' form. FormattingApplied is set either way, so the grid does not format them
                ' further.
                e.Value = CDec(e.Value).ToString("f" & VarCurrencyDecimalDigit)
            Catch
            End Try
            e.FormattingApplied = True
        End If
    End Sub
    ''' <summary>
    ''' A row can only grow the grid once its store is chosen. While column 3 is 0 or empty, the
    ''' edited cell is forced to 0, focus returns to the store cell and adding rows is turned off.
    ''' </summary>
    Private Sub gv_MultiStore_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gv_MultiStore.CellEndEdit
        If Val(gv_MultiStore.CurrentRow.Cells(3).Value) <= 0 Then
            gv_MultiStore.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = False
            gv_MultiStore.Rows(e.RowIndex).Cells(3).Selected = True
            gv_MultiStore.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
            gv_MultiStore.AllowUserToAddRows = False
        Else
            gv_MultiStore.AllowUserToAddRows = True

        End If
        ' Ending any edit resets the tracked keystrokes, so the next cell starts with an empty
        ' typedText.
        typedText = ""
        ' After an edit in column 4, Col_AddQty is added into Col_Quantity and then reset to 0.
        ' For example, 10 plus 5 gives 15, and an empty quantity plus 5 gives 5.
        If e.ColumnIndex = 4 Then
            If IsDBNull(gv_MultiStore.Rows(e.RowIndex).Cells("Col_Quantity").Value) Then
                gv_MultiStore.Rows(e.RowIndex).Cells("Col_Quantity").Value = 0 + Val(gv_MultiStore.Rows(e.RowIndex).Cells("Col_AddQty").Value)
                gv_MultiStore.CurrentRow.Cells("Col_AddQty").Value = 0
            Else
                gv_MultiStore.Rows(e.RowIndex).Cells("Col_Quantity").Value = Val(gv_MultiStore.Rows(e.RowIndex).Cells("Col_Quantity").Value) + Val(gv_MultiStore.Rows(e.RowIndex).Cells("Col_AddQty").Value)
                gv_MultiStore.CurrentRow.Cells("Col_AddQty").Value = 0

            End If
        End If
    End Sub
    ''' <summary>
    ''' Having any handler stops the grid from showing its own error dialog. With nothing in the
    ''' Try, cell data errors produce no message.
    ''' </summary>
    Private Sub gv_MultiStore_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles gv_MultiStore.DataError
        Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub gv_MultiStore_KeyDown(sender As Object, e As KeyEventArgs) Handles gv_MultiStore.KeyDown

    End Sub
    ''' <summary>
    ''' Loads the store rows for a barcode into dt and binds them. IsClear later empties that same
    ''' table. Errors are swallowed, and the previous binding stays.
    ''' </summary>
    Overloads Sub FillGvDataByBarcode(ItemBarcode)
        Obj_BR_MultiStore = New SELNOLOR.BR_MultiStore
        Obj_DA_MultiStore = New DA_POS.DA_MultiStore
        Try
            Obj_BR_MultiStore.Barcodeno = ItemBarcode
            dt = Obj_DA_MultiStore.SelectByBarcode(Obj_BR_MultiStore)
            gv_MultiStore.DataSource = dt
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Enter moves focus in a chain: group to Arabic name to English name to sell price to units to
    ''' tax to quantity to cost entry and back to group. The barcode box jumps to the Arabic name,
    ''' and active to group.
    ''' </summary>
    Private Sub Cmb_ProductsGroup_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_ProductsGroup.KeyDown

        If e.KeyData = Keys.Enter Then
            ChangeLang("AR")
            Txt_ProductNameAr.Focus()
            Txt_ProductNameAr.Select()

        End If
    End Sub
    Private Sub CB_IsActive_KeyDown(sender As Object, e As KeyEventArgs) Handles CB_IsActive.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_ProductsGroup.Focus()
        End If
    End Sub
    Private Sub Txt_ProductBarcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ProductBarcode.KeyDown
        If e.KeyData = Keys.Enter Then
            ' The barcode is trimmed before lookup. Focus moves to the Arabic name whether a
            ' product was found or the form was cleared.
            Call SearchProductsByBarcode(Txt_ProductBarcode.Text.Trim)
            Txt_ProductNameAr.Focus()
            Txt_ProductNameAr.Select()

        End If
    End Sub
    Private Sub Btn_Barcode_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Enter Then
            Txt_ProductNameAr.Focus()
            Txt_ProductNameAr.Select()
            ChangeLang("AR")
        End If
    End Sub
    Private Sub Txt_ProductNameAr_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ProductNameAr.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ProductNameEn.Focus()
            ChangeLang("EN")
        End If
    End Sub
    Private Sub Txt_ProductNameEn_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ProductNameEn.KeyDown
        If e.KeyData = Keys.Enter Then

            Txt_SellPrice.Focus()
            Txt_SellPrice.Select()

        End If
    End Sub
    Private Sub txt_Qty_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Qty.KeyDown
        If e.KeyData = Keys.Enter Then
            txt_AddCost.Focus()
            txt_AddCost.Select()
        End If

    End Sub
    Private Sub Cmb_Supplier_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Enter Then
            Cmb_Tax.Focus()
            Cmb_Tax.Select()
        End If
    End Sub
    Private Sub Cmb_Tax_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Tax.KeyDown
        If e.KeyData = Keys.Enter Then
            txt_Qty.Focus()
            txt_Qty.Select()
        End If
    End Sub
    Private Sub Cmb_Units_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Units.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_Tax.Focus()
            Cmb_Tax.Select()
        End If
    End Sub
    Private Sub Txt_FirstCost_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_FirstCost.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_FinalCost.Focus()
        End If
    End Sub
    Private Sub Txt_FinalCost_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_FinalCost.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Cost.Focus()
        End If
    End Sub

    Private Sub Txt_Cost_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Cost.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Price2.Focus()
        End If
    End Sub
    Private Sub Txt_SellPrice_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_SellPrice.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_Units.Focus()


        End If
    End Sub
    Private Sub Txt_Price2_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Price2.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Price3.Focus()
        End If
    End Sub
    Private Sub Txt_Price3_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Price3.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_LimitsDemand.Focus()
        End If
    End Sub
    Private Sub Txt_LimitsDemand_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_LimitsDemand.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_WarnPeriods.Focus()
        End If
    End Sub
    Private Sub Txt_WarnPeriods_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_WarnPeriods.KeyDown
        If e.KeyData = Keys.Enter Then
            CB_IsActive.Focus()
        End If
    End Sub
    Private Sub Cmb_ProductsGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_ProductsGroup.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_ProductBarcode_TextChanged(sender As Object, e As EventArgs) Handles Txt_ProductBarcode.TextChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_ProductNameAr_TextChanged(sender As Object, e As EventArgs) Handles Txt_ProductNameAr.TextChanged
        lbl_Error.Text = ""
        ' Every change to the Arabic name overwrites the English name. Setting that text raises
        ' the English handler, which calls ChangeLang("EN") first, so the ChangeLang("AR") below
        ' is the last call made.
        Me.Txt_ProductNameEn.Text = Me.Txt_ProductNameAr.Text
        ChangeLang("AR")
    End Sub

    Private Sub Txt_ProductNameEn_TextChanged(sender As Object, e As EventArgs) Handles Txt_ProductNameEn.TextChanged
        ChangeLang("EN")
        lbl_Error.Text = ""
    End Sub

    Private Sub Cmb_Supplier_SelectedIndexChanged(sender As Object, e As EventArgs)
        lbl_Error.Text = ""
    End Sub

    Private Sub Cmb_Tax_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Tax.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Cmb_Units_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Units.SelectedIndexChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Dtp_EndDate_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Enter Then
            txt_Qty.Focus()
        End If
    End Sub

    ''' <summary>
    ''' typedText is shared with the grid's key filter, so leaving this box resets it.
    ''' </summary>
    Private Sub txt_Qty_Leave(sender As Object, e As EventArgs) Handles txt_Qty.Leave
        typedText = ""
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Try

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills one PrintBarcode row with only the sell price text and shows it through
    ''' CR_PrintBarcode in a maximized modal report form.
    ''' </summary>
    Sub PrintItemBarcode()
        Dim PrintDataset As New DS_Vouchers
        Dim Dr As DataRow
        Dr = PrintDataset.Tables("PrintBarcode").Rows.Add()
        Dr("Price") = Me.Txt_SellPrice.Text
        Dr = Nothing
        Dim barcodeReport As Object

        barcodeReport = New CR_PrintBarcode()
        barcodeReport.SetDataSource(PrintDataset)
        Dim REPORT_Form As New Frm_Reports
        REPORT_Form.CRV_Print.ReportSource = barcodeReport
        REPORT_Form.WindowState = FormWindowState.Maximized
        REPORT_Form.ShowDialog()
    End Sub

    Private Sub Cmb_ProductsGroup_Validated(sender As Object, e As EventArgs) Handles Cmb_ProductsGroup.Validated

    End Sub

    ''' <summary>
    ''' Shows the scale key controls only while the box is checked. For a new product it then
    ''' rebuilds the barcode through Button1_Click, and that reset clears any names and prices
    ''' already typed.
    ''' </summary>
    Private Sub CB_IsScale_CheckedChanged(sender As Object, e As EventArgs) Handles CB_IsScale.CheckedChanged
        If CB_IsScale.Checked = True Then
            lbl_ScaleKey.Visible = True
            Cmb_ScaleKey.Visible = True
        Else
            lbl_ScaleKey.Visible = False
            Cmb_ScaleKey.Visible = False
        End If
        SafeUI.SelectFirst(Cmb_ScaleKey)
        If ID = -1 Then Button1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' After the group form returns, the form is reset with the group kept, and the tree and the
    ''' group list are rebuilt so new groups appear.
    ''' </summary>
    Private Sub Btn_addGroup_Click(sender As Object, e As EventArgs) Handles Btn_addGroup.Click
        Dim Frm As New Frm_ItemsGroup
        ScreenChrome.ShowSubScreen(Frm, Me)
        Withoutgroup = True
        IsClear()
        Call FillTreeView()
        Call FillItemsGroup()
    End Sub

    ''' <summary>
    ''' Changing the scale key of a new product regenerates its barcode. Like the scale checkbox,
    ''' this also clears the other fields.
    ''' </summary>
    Private Sub Cmb_ScaleKey_SelectedIndexChanged(sender As Object, e As EventArgs)
        If ID = -1 Then Button1_Click(sender, e)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Only an OK result with a barcode loads a product. A cancelled dialog leaves the form
    ''' unchanged.
    ''' </summary>
    Private Sub Btn_Search_Click(sender As Object, e As EventArgs)
        Dim Frm_SearchProducts As New Frm_SearchProducts(False, "-1")
        Frm_SearchProducts.ShowDialog()

        If Frm_SearchProducts.DialogResult = System.Windows.Forms.DialogResult.OK Then
            If Not IsNothing(Frm_SearchProducts.ProductBarcode) Then
                SearchProductsByBarcode(Frm_SearchProducts.ProductBarcode.Trim)
            End If
        End If
    End Sub

    Private Sub Btn_View_Click(sender As Object, e As EventArgs)
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Txt_ProductNameAr_Click(sender As Object, e As EventArgs) Handles Txt_ProductNameAr.Click
        ChangeLang("AR")
    End Sub

    Private Sub Txt_ProductNameEn_Click(sender As Object, e As EventArgs) Handles Txt_ProductNameEn.Click
        ChangeLang("EN")
    End Sub

    Private Sub Txt_SellPrice_MouseClick(sender As Object, e As MouseEventArgs) Handles Txt_SellPrice.MouseClick
        Txt_SellPrice.Focus()
        Txt_SellPrice.Select()

    End Sub

    Private Sub Txt_ProductNameAr_Validating(sender As Object, e As CancelEventArgs) Handles Txt_ProductNameAr.Validating
        ChangeLang("AR")
    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        Close()

    End Sub

    Private Sub txt_AddCost_TextChanged(sender As Object, e As EventArgs) Handles txt_AddCost.TextChanged
        ' Txt_Cost mirrors this box on every change, so the saved Cost is whatever was last typed
        ' here. IsClear sets Txt_Cost to 0 but leaves this box, so the two can differ until it
        ' changes again.
        Txt_Cost.Text = txt_AddCost.Text
    End Sub

    ''' <summary>
    ''' Enter closes the focus chain by returning to the product group box.
    ''' </summary>
    Private Sub txt_AddCost_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_AddCost.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_ProductsGroup.Focus()
            Cmb_ProductsGroup.Select()
        End If
    End Sub
End Class
