' Sets the form's language and theme colours at construction, proposes a barcode for a product,
' adds to a quantity over two clicks, and reads the barcode printer name from program settings.
' The language is chosen before InitializeComponent, and colours are applied only after it,
' because FillColor and ApplyModernDesign change controls the designer creates. The barcode
' handler fills Obj_BR_Products, passes it to a DA_Products query for the highest existing
' barcode, and writes the next value into Txt_ProductBarcode.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_Products
    Inherits Frm_Design

    ''' <summary>
    ''' Backing values default to 0 or an empty string, and callers read those until something
    ''' assigns them.
    ''' </summary>
    Private _VarCurrencyValue As Double = 0
    Public Property VarCurrencyValue() As Double
        Get
            Return _VarCurrencyValue
        End Get
        Set(ByVal Value As Double)
            _VarCurrencyValue = Value
        End Set
    End Property
    Private _VarCurrencyDecimalDigit As Integer = 0
    Public Property VarCurrencyDecimalDigit() As Integer
        Get
            Return _VarCurrencyDecimalDigit
        End Get
        Set(ByVal Value As Integer)
            _VarCurrencyDecimalDigit = Value
        End Set
    End Property
    Private _BarcodeV As String = ""
    Public Property BarcodeV() As String
        Get
            Return _BarcodeV
        End Get
        Set(ByVal Value As String)
            _BarcodeV = Value
        End Set
    End Property
    Public Sub New()

        ' Any stored value other than 1 falls back to English.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ' This call is required by the Windows Form Designer.
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FillColor()
        ApplyModernDesign()
    End Sub
    Private Sub Btn_Barcode_Click(sender As Object, e As EventArgs) Handles Btn_Barcode.Click
        Dim Obj_DataTable As DataTable
        Withoutgroup = True

        Obj_BR_Products = New BR_Products
        ' Scale products are numbered per scale key. When the query returns 0, the first code is
        ' the key, four zeros and 1, so key 21 gives 2100001; otherwise it is the returned maximum
        ' plus one.
        If CB_IsScale.Checked Then
            Obj_BR_Products.ScaleKey = Val(Cmb_ScaleKey.Text)
            Obj_DA_Products = New DA_Products
            Obj_DataTable = Obj_DA_Products.GetMaxBarcodeByGroupAndIsScale(Obj_BR_Products)
            If Obj_DataTable.Rows(0)(0) = 0 Then
                Dim groupid As String = Val(Cmb_ProductsGroup.SelectedValue)

                Dim barcodeprefix As String = Val(Cmb_ScaleKey.Text) & "0000"
                barcodeprefix = barcodeprefix & (Obj_DataTable.Rows(0)(0) + 1)
                Txt_ProductBarcode.Text = barcodeprefix

            Else
                Txt_ProductBarcode.Text = Obj_DataTable.Rows(0)(0) + 1
            End If

        Else
            ' Non-scale barcodes are only proposed when ID is -1; for any other ID the text box is
            ' left as it was.
            If ID = -1 Then
                Obj_BR_Products.ProductsGroup = Val(Cmb_ProductsGroup.SelectedValue)
                Obj_DA_Products = New DA_Products
                Obj_DataTable = Obj_DA_Products.GetMaxBarcodeByGroup(Obj_BR_Products)
                ' The first barcode in a group is the group id, eight zeros and 1, so group 3
                ' gives 3000000001. Later barcodes are the returned maximum plus one, added as a
                ' number before being shown.
                If Obj_DataTable.Rows(0)(0) = "0" Then
                    Dim groupid As String = Val(Cmb_ProductsGroup.SelectedValue)
                    Dim barcodeprefix As String = groupid & "00000000"
                    barcodeprefix = barcodeprefix & (Obj_DataTable.Rows(0)(0) + 1)

                    Txt_ProductBarcode.Text = barcodeprefix
                Else
                    Txt_ProductBarcode.Text = Obj_DataTable.Rows(0)(0) + 1
                End If
            End If
        End If
        ' Focus moves to the Arabic name field in every branch, including when no barcode was
        ' generated.
        Txt_ProductNameAr.Focus()
    End Sub


    Private Sub Btn_AddQty_Click(sender As Object, e As EventArgs) Handles Btn_AddQty.Click
        ' The first click shows the extra-quantity box reset to 0; the second adds it to txt_Qty
        ' and hides it, so 5 plus 3 gives 8. Val turns non-numeric text into 0.
        If txt_AddQty.Visible Then
            txt_Qty.Text = Val(txt_AddQty.Text) + Val(txt_Qty.Text)
            txt_AddQty.Visible = False
        Else
            txt_AddQty.Visible = True
            txt_AddQty.Focus()
            txt_AddQty.Text = 0
        End If
    End Sub

    Sub FillColor()
        ' Layout is suspended while the colours, stored in settings as ARGB integers, are applied,
        ' and resumed at the end.
        Me.SuspendLayout()
        Dim systemColor As System.Drawing.Color = _
           System.Drawing.Color.FromArgb(CType(My.Settings("SystemColor"), Integer))
        Dim textColor As System.Drawing.Color = _
           System.Drawing.Color.FromArgb(CType(My.Settings("TextColor"), Integer))
        SplitContainer1.BackColor = systemColor
        Label21.BackColor = systemColor
        Btn_ClearImage.BackColor = systemColor

        Btn_Search.BackColor = systemColor
        Btn_Barcode.BackColor = systemColor
        Btn_AddQty.BackColor = systemColor
        Btn_addGroup.BackColor = systemColor
        Btn_View.BackColor = systemColor
        Btn_PrintBarcodee.BackColor = systemColor
        Button1.BackColor = systemColor
        Btn_Exp.BackColor = systemColor
        Btn_AddFlavor.BackColor = systemColor
        Btn_Store.BackColor = systemColor
        Btn_Scales.BackColor = systemColor
        Btn_ExportToExcel.BackColor = systemColor
        Btn_RelatedUnit.BackColor = systemColor
        Btn_Alternative.BackColor = systemColor
        Btn_Excel.BackColor = systemColor
        Button2.BackColor = systemColor
        Button2.ForeColor = textColor
        Btn_RelatedUnit.ForeColor = textColor
        Btn_ExportToExcel.ForeColor = textColor
        Btn_Scales.ForeColor = textColor
        Btn_Store.ForeColor = textColor
        Label21.ForeColor = textColor
        Btn_ClearImage.ForeColor = textColor
        Btn_Search.ForeColor = textColor
        Btn_Barcode.ForeColor = textColor
        Btn_AddQty.ForeColor = textColor
        Btn_addGroup.ForeColor = textColor
        Btn_View.ForeColor = textColor
        Btn_PrintBarcodee.ForeColor = textColor
        Button1.ForeColor = textColor
        Btn_Exp.ForeColor = textColor
        Btn_Alternative.ForeColor = textColor
        Btn_Excel.ForeColor = textColor
        Btn_AddFlavor.ForeColor = textColor


        ' Grid headers take the theme colours, while row headers and cells stay black, so their
        ' text does not depend on the chosen text colour.
        gv_MultiStore.ColumnHeadersDefaultCellStyle.BackColor = systemColor
        gv_MultiStore.ColumnHeadersDefaultCellStyle.ForeColor = textColor
        gv_MultiStore.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_MultiStore.DefaultCellStyle.ForeColor = Color.Black

        Me.ResumeLayout()
    End Sub
    Public Sub FillSetting()
        Dim Obj_DA_ProgramSettings As DA_POS.DA_ProgramSettings = New DA_POS.DA_ProgramSettings
        ' Settings for this point number come through ParallelData.Take under the "settings" key,
        ' and the printer name is whatever Selectby returns for 12.
        Dim DT_ProgramSettings As DataTable = ParallelData.Take(_pre, "settings", Function() Obj_DA_ProgramSettings.SelectAll(Frm_Login.PointNumber))
        BarcodePrinterName = Selectby(DT_ProgramSettings, 12)

    End Sub

End Class
