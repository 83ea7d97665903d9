' Supplier payment vouchers are entered, browsed, edited, deleted and printed here. Load fills the
' supplier combo and a year/month tree of saved payment vouchers. Picking a tree node or using the
' toolbar finder calls LoadVoucher, which fills the fields and sets _ID. _ID decides the mode: -1
' lets Btn_Add insert, and any other value lets Btn_Edit update, Btn_Delete remove and Btn_Print
' print. Each successful save, update or delete posts or reverses the accounting entry, then Clear
' and FillVouchers reset the form and rebuild the tree.
Imports System.Resources
Imports System.Windows.Forms
Imports SELNOLOR
Imports DA_POS
Imports GeneralApp

Public Class Frm_PaymentVoucher
    ''' <summary>
    ''' -1 means no stored voucher is on screen. Clear resets it, LoadVoucher sets it to the shown
    ''' voucher, and Btn_Add sets it to the ID that Insert returns.
    ''' </summary>
    Private _ID As Integer = -1
    Public Property IsMainShow As Boolean = False
    Public Property InvoiceNo As String = ""
    Public Property SupplierNo As Integer = -1
    Public Property TotalInv As Double = 0
    ''' <summary>
    ''' The language is chosen from the saved setting: 1 gives Arabic and any other value gives
    ''' English. Both calls run before InitializeComponent, so whatever they set is already in place
    ''' when the controls are created.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Only RB_Cash's change event drives this. It fires when RB_Cash becomes checked and when it
    ''' becomes unchecked, so choosing cheque enables the cheque number and bank fields with their
    ''' labels, and choosing cash disables them.
    ''' </summary>
    Private Sub RB_Cash_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Cash.CheckedChanged
        If RB_Cash.Checked = True Then
           
            lbl_ChequeNo.Enabled = False
            Txt_ChequeNo.Enabled = False
            lbl_ChequeNoEn.Enabled = False

            lbl_Bank.Enabled = False
            Txt_Bank.Enabled = False
            lbl_BankEn.Enabled = False

            lbl_ChequeDot.Enabled = False
            lbl_BankDot.Enabled = False
        Else
            
            lbl_ChequeNo.Enabled = True
            Txt_ChequeNo.Enabled = True
            lbl_ChequeNoEn.Enabled = True

            lbl_Bank.Enabled = True
            Txt_Bank.Enabled = True
            lbl_BankEn.Enabled = True

            lbl_ChequeDot.Enabled = True
            lbl_BankDot.Enabled = True
        End If
    End Sub
    Private Sub Frm_PaymentVoucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The card number, register date and their two labels are hidden for this voucher kind.
        ' The Nothing check skips any entry that is not assigned.
        For Each ctrl As Control In New Control() {Label11, Label12, Txt_CardNo, Dtp_RegisterDate}
            If ctrl IsNot Nothing Then ctrl.Visible = False
        Next

        ' The supplier combo is filled before the voucher tree. The finder button added to
        ' ToolStrip1 searches payment vouchers and hands the chosen ID to LoadVoucher, the same
        ' path the tree uses.
        FillCustomers()
        If IsMainShow = True Then IsMainShow = False
        FillVouchers()
        VoucherFinder.AddButton(ToolStrip1, DA_POS.DA_VoucherSearch.Kinds.Payment, AddressOf LoadVoucher)

        If lbl_Error IsNot Nothing Then ModernLayout.StatusBar(lbl_Error, 30)
        VoucherLayout.Apply(Me, False)
    End Sub
    ''' <summary>
    ''' يعبّئ القائمة المنسدلة للمورّدين
    ''' </summary>
    Public Sub FillCustomers()
        Try
            ' The searchable combo is attached only when the supplier table has rows. On an empty
            ' or missing table the combo is left as it was, and any error is logged rather than
            ' raised.
            Dim dt = SupplierCombo.Table
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then _
                SearchableCombo.Attach(Cmb_Supplier, dt, "ID", "SuppName", UiText.T("اكتب اسم المورّد للبحث…"))
        Catch ex As Exception
            Log_Error(Me.Text, "FillCustomers", ex)
        End Try
    End Sub

    Private Sub Btn_Exit_Click(sender As Object, e As EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub

    Private Sub Txt_JD_TextChanged(sender As Object, e As EventArgs) Handles Txt_JD.TextChanged
        ' The typed amount is normalized into txtReceiptVouchVal, which is the value that saving
        ' and printing read. The amount in words is then rebuilt in the current language. Setting
        ' txtReceiptVouchVal also raises its own TextChanged handler, which rebuilds the words
        ' again.
        txtReceiptVouchVal.Text = VoucherAmount.Normalize(Txt_JD.Text)
        Dim words As New ToWord(Convert.ToDecimal(txtReceiptVouchVal.Text))
        If PublicVariables.LanguageID = Languages.Arabic Then
            Txt_TextValue.Text = words.ConvertToArabic
        Else
            Txt_TextValue.Text = words.ConvertToEnglish
        End If
    End Sub

    Private Sub Txt_Fils_TextChanged(sender As Object, e As EventArgs) Handles Txt_Fils.TextChanged
    End Sub

    Private Sub Txt_Fils_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_Fils.KeyPress
        ' Only digits and control keys such as Backspace reach the box; every other key is
        ' swallowed.
        If Char.IsNumber(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub
    Private Sub Txt_JD_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt_JD.KeyPress
        ' Filtering of allowed characters for the amount is left entirely to
        ' VoucherAmount.FilterKey.
        VoucherAmount.FilterKey(Txt_JD, e)
    End Sub

    Private Sub txtReceiptVouchVal_TextChanged(sender As Object, e As EventArgs) Handles txtReceiptVouchVal.TextChanged
        ' When the text cannot be converted to a decimal, the exception branch empties the field
        ' instead of showing words for a bad amount.
        Try
            Dim words As New ToWord(Convert.ToDecimal(txtReceiptVouchVal.Text))
            If PublicVariables.LanguageID = Languages.Arabic Then
                Txt_TextValue.Text = words.ConvertToArabic
            Else
                Txt_TextValue.Text = words.ConvertToEnglish
            End If

        Catch ex As Exception
            txtReceiptVouchVal.Text = String.Empty
            txtReceiptVouchVal.Text = String.Empty
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        lbl_Error.Text = ""
        Clear()
    End Sub
    Public Sub Clear()
        ' Resetting _ID to -1 puts the form back into new-voucher mode, so the next Add inserts
        ' rather than updates. RB_Cash is checked, which disables the cheque fields through
        ' RB_Cash_CheckedChanged.
        _ID = -1
        Txt_JD.Select()
        Txt_JD.Focus()
        Txt_JD.Text = ""
        Txt_Fils.Text = ""
        txtReceiptVouchVal.Text = ""
        SafeUI.SelectFirst(Cmb_Supplier)
        Txt_TextValue.Text = ""
        Txt_ForValue.Text = ""
        RB_Cash.Checked = True
        RB_Cheque.Checked = False
        Txt_ChequeNo.Text = ""
        Txt_Bank.Text = ""

        Dtp_Date.Value = DateTime.Now

        Dim vouchersDa As New DA_PaymentVouchers()
        ' The number shown comes from GetMaxID and is only for display. The ID actually stored is
        ' the one returned by Insert in Btn_Add.
        Txt_No.Text = vouchersDa.GetMaxID()
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_JD_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_JD.KeyDown
        ' Enter moves focus in a fixed loop: amount, supplier, amount in words, statement, cash,
        ' cheque, cheque number, bank, voucher number, date, and back to the amount. The handlers
        ' below each continue this loop.
        If e.KeyData = Keys.Enter Then
            Cmb_Supplier.Focus()
        End If
    End Sub

    Private Sub Txt_Fils_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Fils.KeyDown
        If e.KeyData = Keys.Enter Then
            txtReceiptVouchVal.Focus()
        End If
    End Sub

    Private Sub txtReceiptVouchVal_KeyDown(sender As Object, e As KeyEventArgs) Handles txtReceiptVouchVal.KeyDown
        If e.KeyData = Keys.Enter Then
            Cmb_Supplier.Focus()
        End If
    End Sub

    Private Sub Cmb_Supplier_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Supplier.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_TextValue.Focus()
        End If
    End Sub

    Private Sub Txt_TextValue_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_TextValue.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ForValue.Focus()
        End If
    End Sub

    Private Sub Txt_ForValue_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ForValue.KeyDown
        If e.KeyData = Keys.Enter Then
            RB_Cash.Focus()
        End If
    End Sub
    Private Sub RB_Cash_KeyDown(sender As Object, e As KeyEventArgs) Handles RB_Cash.KeyDown
        If e.KeyData = Keys.Enter Then
            RB_Cheque.Focus()
        End If
    End Sub

    Private Sub RB_Cheque_KeyDown(sender As Object, e As KeyEventArgs) Handles RB_Cheque.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_ChequeNo.Focus()
        End If
    End Sub

    Private Sub Txt_ChequeNo_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ChequeNo.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Bank.Focus()
        End If
    End Sub

    Private Sub Txt_Bank_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Bank.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_No.Focus()
        End If
    End Sub

    Private Sub Txt_No_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_No.KeyDown
        If e.KeyData = Keys.Enter Then
            Dtp_Date.Focus()
        End If
    End Sub

    Private Sub Dtp_Date_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_Date.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_JD.Focus()
        End If
    End Sub
    'Check if Valid
    Public Function IsValid() As Boolean
        ' The checks run in order: amount, then supplier, then statement. The first failure sets a
        ' red message, shows a dialog, focuses the field and returns False. Val yields 0 for empty
        ' or non-numeric text, so "" and "abc" both fail the amount check. If a check throws, the
        ' error is logged and the method returns True.
        Try
            If Val(txtReceiptVouchVal.Text) = 0 Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterReceiptValue")
                lbl_Error.ForeColor = Color.Red
                Dim frmMessage As New Frm_Message(ResManager.GetString("PleaseEnterReceiptValue"), ResManager.GetString("Save"), False, "", False)
                frmMessage.ShowDialog()
                Txt_JD.Focus()
                Return False
            End If

            If Cmb_Supplier.SelectedIndex = -1 Then
                lbl_Error.Text = ResManager.GetString("PleaseSelectSupplier")
                lbl_Error.ForeColor = Color.Red
                Dim frmMessage As New Frm_Message(ResManager.GetString("PleaseSelectSupplier"), ResManager.GetString("Save"), False, "", False)
                frmMessage.ShowDialog()
                Cmb_Supplier.Focus()
                Return False
            End If


            If Txt_ForValue.Text = "" Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterStatementFor")
                lbl_Error.ForeColor = Color.Red
                Dim frmMessage As New Frm_Message(ResManager.GetString("PleaseEnterStatementFor"), ResManager.GetString("Save"), False, "", False)
                frmMessage.ShowDialog()
                Txt_ForValue.Focus()
                Return False
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "IsValid", ex)
        End Try
        Return True
    End Function
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim voucher As New BR_PaymentVouchers()
        Dim vouchersDa As New DA_PaymentVouchers()
        Try

            If IsValid() = False Then
                Exit Sub
            End If

            ' Insert happens only in new-voucher mode. With a loaded voucher, _ID is not -1 and
            ' the button does nothing after validation.
            If _ID = -1 Then
                With voucher
                    .RDate = Dtp_Date.Value
                    ' The whole part, the fils part and the total all come from the same parsed
                    ' value of txtReceiptVouchVal, so they stay consistent.
                    .JD = VoucherAmount.Whole(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Fils = VoucherAmount.Fils(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Total = VoucherAmount.Value(txtReceiptVouchVal.Text)
                    .SupplierID = Cmb_Supplier.SelectedValue
                    .TextValue = Txt_TextValue.Text
                    If RB_Cash.Checked = True Then
                        ' The codes 1 for cash and 2 for cheque are the same ones LoadVoucher
                        ' tests and the fallback print writes.
                        .VoucherType = 1
                    Else
                        .VoucherType = 2
                    End If
                    ' The cheque number and bank are stored whatever the payment type. For cash
                    ' they hold whatever the disabled boxes contain, which is empty after Clear.
                    .CheckNumber = Txt_ChequeNo.Text
                    .Bank = Txt_Bank.Text
                    .Statment = Txt_ForValue.Text
                    .InvoiceID = 0
                    .UserID = Frm_Login.ID
                End With
                ' Insert's return becomes _ID. It is converted with default 0 for the document
                ' stamp and the display number, but it is passed to Post as is.
                _ID = vouchersDa.Insert(voucher)
                DocScope.Stamp("PAYMENT", PublicFunctions.ToInt(_ID, 0))

                AccountingPosting.Post("PAYMENT", _ID, 0)
                lbl_Error.ForeColor = Color.Green
                Dim doc = DA_MasterInvoice.DocDisplay("Payment", PublicFunctions.ToInt(_ID, 0))
                ' The document number is appended to the success text only when DocDisplay returns
                ' a non-empty string.
                lbl_Error.Text = ResManager.GetString("SaveDone") & If(doc = "", "", " — " & UiText.T("رقم السند: ") & doc)
                Dim frmMessage As New Frm_Message(lbl_Error.Text, ResManager.GetString("Save"), False, "", False)
                frmMessage.ShowDialog()
                ' Clear sets _ID back to -1 after the message, so the saved voucher must be
                ' selected again before it can be edited, deleted or printed. FillVouchers then
                ' adds it to the tree.
                Clear()

                FillVouchers()
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' زر التعديل : يحفظ كل ما يُعدَّل وتُعدَّل قيوده
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim voucher As New BR_PaymentVouchers()
        Dim vouchersDa As New DA_PaymentVouchers()
        Try

            If IsValid() = False Then
                Exit Sub
            End If

            ' Update runs only for a loaded voucher. In new-voucher mode the button does nothing
            ' after validation.
            If _ID <> -1 Then
                With voucher
                    .ID = _ID
                    .RDate = Dtp_Date.Value
                    .JD = VoucherAmount.Whole(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Fils = VoucherAmount.Fils(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Total = VoucherAmount.Value(txtReceiptVouchVal.Text)
                    .SupplierID = Cmb_Supplier.SelectedValue
                    .TextValue = Txt_TextValue.Text
                    If RB_Cash.Checked = True Then
                        .VoucherType = 1
                    Else
                        .VoucherType = 2
                    End If
                    .CheckNumber = Txt_ChequeNo.Text
                    .Bank = Txt_Bank.Text
                    .Statment = Txt_ForValue.Text
                    .InvoiceID = 0
                    .UserID = Frm_Login.ID
                End With
                ' _ID now holds whatever Update returns, so posting uses voucher.ID, which is the
                ' voucher actually edited.
                _ID = vouchersDa.Update(voucher)
                AccountingPosting.Post("PAYMENT", voucher.ID, 0)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim frmMessage As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                frmMessage.ShowDialog()
                ' Clear resets _ID to -1 after the edit, whatever Update returned.
                Clear()

                FillVouchers()
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' شجرة سندات الصرف : السنة / الشهر / السند مرتباً (قابل للطي).
    ''' </summary>
    Public Sub FillVouchers()
        Try
            ' The search covers a fixed early start date up to one year after today, so
            ' effectively every payment voucher is loaded into the tree.
            Dim cri As New DA_POS.DA_VoucherSearch.Criteria With {.FromDate = New Date(2000, 1, 1), .ToDate = Date.Today.AddYears(1)}
            Dim dt = DA_POS.DA_VoucherSearch.Search(DA_POS.DA_VoucherSearch.Kinds.Payment, cri)
            Dim items As New List(Of MonthTree.Item)
            ' Each result row becomes one leaf. VoucherNo serves as both the node ID and the start
            ' of the label, followed by the day of VoucherDate. MonthTree groups the leaves by
            ' year and month.
            For Each row As DataRow In dt.Rows
                Dim at = CDate(row("VoucherDate"))
                items.Add(New MonthTree.Item With {.Id = Convert.ToInt32(row("VoucherNo")), .At = at, .Text = Convert.ToString(row("VoucherNo")) & "  —  " & MonthTree.Day(at)})
            Next
            MonthTree.Fill(TV_Vouchers, UiText.T("سندات الصرف"), items)
        Catch ex As Exception
            Log_Error(Me.Text, "FillVouchers", ex)
        End Try
    End Sub

    Private Sub TV_Vouchers_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV_Vouchers.AfterSelect
        ' Year and month nodes carry no ID, so selecting one clears the form rather than loading a
        ' voucher.
        Dim id = MonthTree.SelectedId(e.Node)
        If id.HasValue Then LoadVoucher(id.Value) Else Clear()
    End Sub

    ''' <summary>
    ''' يعرض السند المختار.
    ''' </summary>
    Public Sub LoadVoucher(voucherId As Integer)
        ' Clear runs first so that nothing from the previous voucher remains. For example, cheque
        ' fields would otherwise stay filled when a cash voucher is loaded. Clear also writes a
        ' next number into Txt_No, which is overwritten below.
        Clear()
        If voucherId > 0 Then
            Dim voucher As New BR_PaymentVouchers()
            Dim vouchersDa As New DA_PaymentVouchers()
            voucher.ID = voucherId
            ' _ID is set before the lookup. If no row is found, Clear sets it back to -1, so a
            ' missing voucher leaves the form in new mode.
            _ID = voucherId

            Dim dt = vouchersDa.SelectAllByID(voucher)
            If dt.Rows.Count = 0 Then
                Clear()
            Else
                Txt_No.Text = voucherId.ToString()
                Dtp_Date.Value = dt.Rows(0).Item("RDate")
                txtReceiptVouchVal.Text = dt.Rows(0).Item("Total")
                ' The stored total goes into txtReceiptVouchVal first. Setting Txt_JD to its
                ' display form then raises Txt_JD_TextChanged, which normalizes it back into
                ' txtReceiptVouchVal and rebuilds the words.
                Txt_JD.Text = VoucherAmount.Display(dt.Rows(0).Item("Total"))


                Cmb_Supplier.SelectedValue = dt.Rows(0).Item("SupplierID")
                Txt_TextValue.Text = dt.Rows(0).Item("TextValue")
                ' Type 1 selects cash. Any other value selects cheque and fills the cheque number
                ' and bank. For cash those boxes stay empty from Clear.
                If dt.Rows(0).Item("VoucherType") = 1 Then
                    RB_Cash.Checked = True
                Else
                    RB_Cheque.Checked = True
                    Txt_ChequeNo.Text = dt.Rows(0).Item("CheckNumber")
                    Txt_Bank.Text = dt.Rows(0).Item("Bank")
                End If

                Txt_ForValue.Text = dt.Rows(0).Item("Statment")


            End If
        Else
            Clear()
        End If
    End Sub
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If _ID <> -1 Then
            Dim voucher As New BR_PaymentVouchers()
            ' The ID to delete is read from Txt_No rather than _ID. LoadVoucher sets both to the
            ' same voucher.
            voucher.ID = Txt_No.Text
            Dim vouchersDa As New DA_PaymentVouchers()
            vouchersDa.Delete(voucher)
            ' احذف القيد اليومية لهذا السند إن وُجد
            AccountingPosting.ReverseSource("PAYMENT", voucher.ID, 0)


            lbl_Error.ForeColor = Color.Green
            lbl_Error.Text = ResManager.GetString("DeleteDone")
            Dim frmMessage As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
            frmMessage.ShowDialog()
            ' Both branches end with Clear, and the tree is rebuilt afterwards in either case.
            Clear()
        Else
            lbl_Error.ForeColor = Color.Red
            lbl_Error.Text = ResManager.GetString("NoDataForDelete")
            Dim frmMessage As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
            frmMessage.ShowDialog()
            Clear()
        End If

        FillVouchers()

    End Sub

    Private Sub Btn_Print_Click(sender As Object, e As EventArgs) Handles Btn_Print.Click
        ' Printing needs a loaded voucher. Right after Add or Edit, Clear has reset _ID, so the
        ' voucher must be reselected first.
        If _ID <> -1 Then
            PrintVoucher()
        End If
    End Sub

    Public Sub PrintVoucher()
        ' The A4 layout is built from the on-screen fields and the method returns. Only an
        ' exception on that path falls through to the dataset report below. The A4 path prints the
        ' amount from txtReceiptVouchVal, with 0 used when it cannot be converted.
        Try
            '  سند الصرف — نموذج A4 من كلاس واحد مشترك.
            A4PrintDialog.ShowFor(Me, VoucherPrint.Build(New VoucherPrint.Data With {
                .IsReceipt = False, .No = Txt_No.Text, .VoucherDate = Dtp_Date.Value,
                .PartyName = Cmb_Supplier.Text,
                .Amount = PublicFunctions.ToDouble(txtReceiptVouchVal.Text, 0),
                .AmountInWords = Txt_TextValue.Text,
                .IsCheque = Not RB_Cash.Checked, .ChequeNo = Txt_ChequeNo.Text,
                .Bank = Txt_Bank.Text, .ForValue = Txt_ForValue.Text}))
            Return
        Catch ex As Exception
            ' After logging the error, execution continues into the dataset-based report.
            Log_Error(Name, "PrintVoucher.A4", ex)
        End Try
        Dim MyRep As New DS_Vouchers()
        ' The company header is copied field by field from the first row of
        ' Frm_Main.dtMainCompanyInfo, which must therefore hold at least one row.
        Dim MyRow As DataRow = MyRep.Tables("CompanyInfo").Rows.Add
        MyRow.Item("ID") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("ID")
        MyRow.Item("ArName") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("ArName")
        MyRow.Item("EnName") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("EnName")
        MyRow.Item("CompAddress") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("CompAddress")
        MyRow.Item("Phone") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("Phone")
        MyRow.Item("Fax") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("Fax")
        MyRow.Item("Website") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("Website")
        MyRow.Item("Email") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("Email")
        MyRow.Item("Logo") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("Logo")
        MyRow.Item("UnderTax") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("UnderTax")
        MyRow.Item("TaxNumber") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("TaxNumber")
        MyRow.Item("TaxDate") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("TaxDate")
        MyRow.Item("StartWorkDate") = Frm_Main.dtMainCompanyInfo.Rows(0).Item("StartWorkDate")

        Dim voucherRow As DataRow = MyRep.Tables("dt_Voucher").Rows.Add
        voucherRow.Item("ID") = Txt_No.Text
        voucherRow.Item("JD") = VoucherAmount.Whole(VoucherAmount.Value(txtReceiptVouchVal.Text)).ToString()
        ' Fils is padded to three digits, so 5 prints as "005" and 50 as "050".
        voucherRow.Item("Fils") = VoucherAmount.Fils(VoucherAmount.Value(txtReceiptVouchVal.Text)).ToString("000")
        voucherRow.Item("Total") = txtReceiptVouchVal.Text
        voucherRow.Item("VDate") = Dtp_Date.Value
        voucherRow.Item("ClientName") = Cmb_Supplier.Text
        ' In the report data, the Statment column receives the amount in words and ForValue
        ' receives the statement text. When saving, Statment holds Txt_ForValue instead.
        voucherRow.Item("Statment") = Txt_TextValue.Text

        If RB_Cash.Checked = True Then
            voucherRow.Item("VoucherType") = 1
        Else
            voucherRow.Item("VoucherType") = 2
        End If
        voucherRow.Item("CheckNo") = Txt_ChequeNo.Text
        voucherRow.Item("Bank") = Txt_Bank.Text
        voucherRow.Item("ForValue") = Txt_ForValue.Text

        ' The report is held as Object, so SetDataSource is resolved late, at run time.
        Dim myReport As Object = New CR_PaymenttVoucher()
        myReport.SetDataSource(MyRep)

        Dim frm As New Frm_Reports()
        frm.CRV_Print.ReportSource = myReport

        ' The viewer opens maximized and modal, so this method returns only after the report
        ' window is closed.
        frm.WindowState = FormWindowState.Maximized
        frm.ShowDialog()
    End Sub


    Private Sub Txt_TextValue_TextChanged(sender As Object, e As EventArgs) Handles Txt_TextValue.TextChanged
    End Sub

    Private Sub Txt_ForValue_TextChanged(sender As Object, e As EventArgs) Handles Txt_ForValue.TextChanged

    End Sub

    Private Sub Txt_ChequeNo_TextChanged(sender As Object, e As EventArgs) Handles Txt_ChequeNo.TextChanged

    End Sub

    Private Sub RB_Cheque_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Cheque.CheckedChanged

    End Sub

    Private Sub lbl_ChequeNoEn_Click(sender As Object, e As EventArgs) Handles lbl_ChequeNoEn.Click

    End Sub

    Private Sub lbl_Bank_Click(sender As Object, e As EventArgs) Handles lbl_Bank.Click

    End Sub

    Private Sub Txt_Bank_TextChanged(sender As Object, e As EventArgs) Handles Txt_Bank.TextChanged

    End Sub

    Private Sub lbl_BankEn_Click(sender As Object, e As EventArgs) Handles lbl_BankEn.Click

    End Sub

    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click

    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click

    End Sub

    Private Sub Label22_Click(sender As Object, e As EventArgs) Handles Label22.Click

    End Sub

    Private Sub lbl_ChequeNo_Click(sender As Object, e As EventArgs) Handles lbl_ChequeNo.Click

    End Sub

    Private Sub Label26_Click(sender As Object, e As EventArgs) Handles Label26.Click

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub Label13_Click(sender As Object, e As EventArgs) Handles Label13.Click

    End Sub
End Class
