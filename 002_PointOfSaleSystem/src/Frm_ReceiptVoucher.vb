''' <summary>
''' Records customer receipt vouchers (cash or cheque), builds the amount in words, and keeps a
''' month-grouped tree of saved vouchers for browsing, editing, deleting and printing. `_ID` holds
''' the state for the whole form: -1 means a new, unsaved voucher, and any other value is the
''' voucher loaded from the tree or the finder. `LoadVoucher` sets it, `Clear` resets it, and the
''' Add, Edit, Delete and Print buttons each check it before they act. `IsMainShow` picks one of two
''' modes. As a standalone screen the form stays open after saving. Opened for a sales invoice, it
''' is prefilled from `CustomerNo`, `TotalInv` and `InvoiceNo`, blocks browsing, and closes after
''' one save.
''' </summary>
Public Class Frm_ReceiptVoucher
    Inherits Frm_Design

    ''' <summary>
    ''' The language and the layout direction are set before `InitializeComponent`, so the
    ''' designer-built controls are created under the chosen culture and layout.
    ''' </summary>
    Public Sub New()
        ' Set language before InitializeComponent()
        If CDbl(My.Settings.LanguagID) = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If

        ' Set Layout
        PublicFunctions.ChangeLayoutForm()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' -1 marks add state. A positive value is the voucher currently shown, which Edit, Delete and
    ''' Print use.
    ''' </summary>
    Private _ID As Integer = -1
    ''' <summary>
    ''' Cheque number and bank only apply to cheque vouchers, so their text boxes and labels are
    ''' disabled while Cash is checked. Unchecking Cash (by checking Cheque) re-enables them.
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
    ''' <summary>
    ''' The settings store each colour as its ARGB integer in text form, so `CInt` followed by
    ''' `FromArgb` rebuilds it. `Label24` also acts as the drag handle for moving the form.
    ''' </summary>
    Public Sub FillColor()
        Label24.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Label24.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
    End Sub
    ''' <summary>
    ''' True for the standalone screen. False when a caller opens the form to take payment for one
    ''' invoice, and the caller must set this before the form loads.
    ''' </summary>
    Public Property IsMainShow As Boolean = False
    ''' <summary>
    ''' The prefix that Load combines with `InvoiceNo` to fill the "for" statement in invoice mode,
    ''' for example prefix, a space, then the number.
    ''' </summary>
    Public Property StatmentSales As String = UiText.T("فاتوره مبيعات رقم :")
    Public Property InvoiceNo As String = ""
    Public Property CustomerNo As Integer = -1
    Public Property TotalInv As Double = 0
    Private Sub Frm_ReceiptVoucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' `GrowToContent` is queued with `BeginInvoke` from the Shown event, so it runs after the
        ' first paint, when the group box's children have their final sizes.
        AddHandler Shown, Sub()
                              Me.BeginInvoke(New MethodInvoker(Sub()
                                                                   ScreenFit.GrowToContent(GroupBox1, 10)
                                                               End Sub))
                          End Sub

        'Call set Customer
        FillCustomers()

        ' Invoice mode: edit, delete, print, the voucher tree and the date are disabled, so the
        ' only possible action is adding one voucher for the passed customer and amount.
        If IsMainShow Then
        Else
            Btn_EditR.Enabled = False
            Btn_DeleteR.Enabled = False
            Btn_Print.Enabled = False
            TV_Vouchers.Enabled = False
            Dtp_Date.Enabled = False
            ' This only selects a customer if `FillCustomers` above bound the combo and the passed
            ' ID is one of the active non-cash customers it returned.
            Cmb_Customers.SelectedValue = CustomerNo
            txtReceiptVouchVal.Text = TotalInv
            ' Setting `Txt_JD` fires its TextChanged handler, which rewrites `txtReceiptVouchVal`
            ' from the normalized text and fills in the amount in words.
            Txt_JD.Text = VoucherAmount.Display(TotalInv)
            Txt_ForValue.Text = StatmentSales & " " & InvoiceNo
            IsMainShow = False
        End If

        FillColor()
        FillVouchers()
        ' The finder button calls `LoadVoucher` with the chosen receipt number, the same way a
        ' tree selection does.
        Dim b = VoucherFinder.AddButton(ToolStrip2, DA_POS.DA_VoucherSearch.Kinds.Receipt,
                                        AddressOf LoadVoucher)
        ' The button follows the tree's enabled state, so it is disabled in invoice mode too.
        b.Enabled = TV_Vouchers.Enabled

        If lbl_Error IsNot Nothing Then ModernLayout.StatusBar(lbl_Error, 30)

        VoucherLayout.Apply(Me, True)
    End Sub

    ''' <summary>
    ''' Binds the customer combo to active customers, excluding the cash customer, with `ID` as the
    ''' value and `CustName` as the text. Saved vouchers store `SelectedValue` as their
    ''' `CustomerID`.
    ''' </summary>
    Public Sub FillCustomers()
        Dim cls As New DA_POS.DA_Customers
        Dim DT As DataTable
        Try
            DT = cls.GetCustomerIsActiveAndCustNotCash
            ' With no rows the combo stays unbound, so `IsValid` later rejects the save with
            ' SelectedIndex -1.
            If DT.Rows.Count > 0 Then
                Cmb_Customers.ValueMember = "ID"
                Cmb_Customers.DisplayMember = "CustName"
                Cmb_Customers.DataSource = DT
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillCustomers", ex)
        End Try
    End Sub

    ''' <summary>
    ''' `Txt_JD` is the text the user types. `txtReceiptVouchVal` holds the normalized numeric
    ''' amount that the save, validation and print code all read. Writing `txtReceiptVouchVal` also
    ''' fires its own TextChanged handler, which builds the words again.
    ''' </summary>
    Private Sub Txt_JD_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_JD.TextChanged
        txtReceiptVouchVal.Text = VoucherAmount.Normalize(Txt_JD.Text)
        Dim cls As New ToWord(Convert.ToDecimal(txtReceiptVouchVal.Text))
        If LanguageID = Languages.Arabic Then
            Txt_TextValue.Text = cls.ConvertToArabic()
        Else
            Txt_TextValue.Text = cls.ConvertToEnglish()
        End If
    End Sub
    Private Sub Txt_Fils_TextChanged(sender As Object, e As EventArgs) Handles Txt_Fils.TextChanged
    End Sub

    ''' <summary>
    ''' Only digits and control keys such as Backspace reach the fils box; every other key is marked
    ''' handled and dropped.
    ''' </summary>
    Private Sub Txt_Fils_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Txt_Fils.KeyPress
        If Not Char.IsNumber(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' `Txt_JD` uses the shared amount key filter rather than the digits-only rule used for fils.
    ''' </summary>
    Private Sub Txt_JD_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Txt_JD.KeyPress
        VoucherAmount.FilterKey(Txt_JD, e)
    End Sub

    ''' <summary>
    ''' Fires whenever the numeric amount changes, whether typed, normalized from `Txt_JD`, loaded
    ''' or cleared. Text that `Convert.ToDecimal` rejects lands in the Catch, which blanks the
    ''' field.
    ''' </summary>
    Private Sub txtReceiptVouchVal_TextChanged(sender As Object, e As EventArgs) Handles txtReceiptVouchVal.TextChanged
        Try
            Dim cls As New ToWord(Convert.ToDecimal(txtReceiptVouchVal.Text))
            If LanguageID = Languages.Arabic Then
                Txt_TextValue.Text = cls.ConvertToArabic()
            Else
                Txt_TextValue.Text = cls.ConvertToEnglish()
            End If
        Catch ex As Exception
            txtReceiptVouchVal.Text = String.Empty
            txtReceiptVouchVal.Text = String.Empty
        End Try
    End Sub

    Private Sub Btn_RefreshR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_RefreshR.Click
        lbl_Error.Text = ""
        Clear()
    End Sub

    ''' <summary>
    ''' Resets the form to add state: `_ID` goes back to -1, the fields are emptied, payment type
    ''' returns to cash, the date to now, and `Txt_No` shows the number `GetMaxID` returns. Load,
    ''' Add, Edit, Delete and tree selection all call this.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        Txt_JD.Select()
        Txt_JD.Focus()
        Txt_JD.Text = ""
        Txt_Fils.Text = ""
        txtReceiptVouchVal.Text = ""
        ' Picks the first customer instead of leaving the combo blank, so a new voucher starts
        ' with a customer already selected.
        SafeUI.SelectFirst(Cmb_Customers)
        Txt_TextValue.Text = ""
        Txt_ForValue.Text = ""

        RB_Cash.Checked = True
        RB_Cheque.Checked = False
        Txt_ChequeNo.Text = ""
        Txt_Bank.Text = ""

        ' Only reached in standalone mode, since invoice mode never clears before saving.
        Dtp_Date.Value = Date.Now

        ' The displayed number only shows what comes next. Add keeps the ID returned by `Insert`,
        ' not this text.
        Dim cls As New DA_POS.DA_ReceiptVouchers
        Txt_No.Text = cls.GetMaxID()
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_JD_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_JD.KeyDown
        ' Enter on the amount box follows the fils box's rule, so focus goes to the customer
        ' combo. Further Enter presses move through statement, payment type, cheque details,
        ' number and date, then back to the amount.
        If e.KeyData = Keys.Enter Then Txt_Fils_KeyDown(sender, e)
    End Sub

    Private Sub Txt_Fils_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Fils.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_Customers.Focus()
    End Sub

    Private Sub txtReceiptVouchVal_KeyDown(sender As Object, e As KeyEventArgs) Handles txtReceiptVouchVal.KeyDown
        If e.KeyData = Keys.Enter Then Cmb_Customers.Focus()
    End Sub

    Private Sub Cmb_Customers_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmb_Customers.KeyDown
        If e.KeyData = Keys.Enter Then Txt_TextValue.Focus()
    End Sub

    Private Sub Txt_TextValue_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_TextValue.KeyDown
        If e.KeyData = Keys.Enter Then Txt_ForValue.Focus()
    End Sub

    Private Sub Txt_ForValue_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ForValue.KeyDown
        If e.KeyData = Keys.Enter Then RB_Cash.Focus()
    End Sub

    Private Sub RB_Cash_KeyDown(sender As Object, e As KeyEventArgs) Handles RB_Cash.KeyDown
        If e.KeyData = Keys.Enter Then RB_Cheque.Focus()
    End Sub

    Private Sub RB_Cheque_KeyDown(sender As Object, e As KeyEventArgs) Handles RB_Cheque.KeyDown
        If e.KeyData = Keys.Enter Then Txt_ChequeNo.Focus()
    End Sub

    Private Sub Txt_ChequeNo_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ChequeNo.KeyDown
        If e.KeyData = Keys.Enter Then Txt_Bank.Focus()
    End Sub

    Private Sub Txt_Bank_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Bank.KeyDown
        If e.KeyData = Keys.Enter Then Txt_No.Focus()
    End Sub

    Private Sub Txt_No_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_No.KeyDown
        If e.KeyData = Keys.Enter Then Dtp_Date.Focus()
    End Sub

    Private Sub Dtp_Date_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_Date.KeyDown
        ' The last step of the Enter chain wraps focus back to the amount box.
        If e.KeyData = Keys.Enter Then Txt_JD.Focus()
    End Sub

    ''' <summary>
    ''' Checks three things in order: a non-zero amount, a selected customer, and a non-empty
    ''' statement. On the first failure it shows the message in `lbl_Error` and in a dialog, focuses
    ''' that field and returns False.
    ''' </summary>
    Public Function IsValid() As Boolean
        Dim F As Frm_Message
        Try
            'Check Value
            If Val(txtReceiptVouchVal.Text) = 0 Then
                ' `Val` reads empty or non-numeric text as 0, so a blank amount fails this check
                ' as well.
                lbl_Error.Text = ResManager.GetString("PleaseEnterReceiptValue")
                lbl_Error.ForeColor = Color.Red
                F = New Frm_Message(ResManager.GetString("PleaseEnterReceiptValue"), ResManager.GetString("Save"), False, "", False)
                F.ShowDialog()
                Txt_JD.Focus()
                Return False
            End If

            'Check Customer
            If Cmb_Customers.SelectedIndex = -1 Then 'if combo empty
                lbl_Error.Text = ResManager.GetString("PleaseSelectCustomerName")
                lbl_Error.ForeColor = Color.Red
                F = New Frm_Message(ResManager.GetString("PleaseSelectCustomerName"), ResManager.GetString("Save"), False, "", False)
                F.ShowDialog()
                Cmb_Customers.Focus()
                Return False
            End If

            'Check Statment 
            If Txt_ForValue.Text = "" Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterStatementFor")
                lbl_Error.ForeColor = Color.Red
                F = New Frm_Message(ResManager.GetString("PleaseEnterStatementFor"), ResManager.GetString("Save"), False, "", False)
                F.ShowDialog()
                Txt_ForValue.Focus()
                Return False
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "IsValid", ex)
        End Try
        ' Reached once all checks pass, and also after a logged exception inside the checks.
        Return True
    End Function

    Private Sub Btn_AddR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_AddR.Click
        Dim BR As New SELNOLOR.BR_ReceiptVouchers
        Dim DA As New DA_POS.DA_ReceiptVouchers
        Dim F As Frm_Message
        Try

            ' Add and Edit both validate before they touch the database.
            If Not IsValid() Then Exit Sub

            ' Inserts only in add state. With a voucher loaded, no save happens here; in
            ' standalone mode the form stays open, and otherwise it closes.
            If _ID = -1 Then 'if in add state
                With BR
                    .RDate = Dtp_Date.Value
                    ' The stored amount is split into a whole part and fils, and `Total` keeps the
                    ' full value. All three come from the same normalized text, so they stay
                    ' consistent.
                    .JD = VoucherAmount.Whole(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Fils = VoucherAmount.Fils(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Total = CDbl(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .CustomerID = Cmb_Customers.SelectedValue
                    .TextValue = Txt_TextValue.Text
                    ' Voucher type codes: 1 means cash, 2 means cheque. `LoadVoucher` and the
                    ' print dataset use the same codes.
                    If RB_Cash.Checked Then
                        .VoucherType = 1
                    Else
                        .VoucherType = 2
                    End If
                    .CheckNumber = Txt_ChequeNo.Text
                    .Bank = Txt_Bank.Text
                    .Statment = Txt_ForValue.Text
                    ' `InvoiceID` is stored as 0 even in invoice mode, where the invoice number is
                    ' kept only in the statement text.
                    .InvoiceID = 0
                    .UserID = Frm_Login.ID
                End With

                ' `Insert` returns the new voucher's ID. The stamp, the posting and the
                ' document-number lookup that follow all use it.
                _ID = DA.Insert(BR)
                ' The journal posting happens right after the insert, keyed by source "RECEIPT"
                ' and the new ID. Edit posts again under the same key, and Delete reverses it.
                DA_POS.DocScope.Stamp("RECEIPT", PublicFunctions.ToInt(_ID, 0))
                AccountingPosting.Post("RECEIPT", _ID, 0)
                lbl_Error.ForeColor = Color.Green
                Dim i_docno As String =
                    DA_POS.DA_MasterInvoice.DocDisplay("Receipt", PublicFunctions.ToInt(_ID, 0))
                ' The document number is added only when `DocDisplay` returns one; otherwise just
                ' the save-done text is shown.
                lbl_Error.Text = ResManager.GetString("SaveDone") &
                                 If(i_docno = "", "", " — " & UiText.T("رقم السند: ") & i_docno)
                F = New Frm_Message(lbl_Error.Text, ResManager.GetString("Save"), False, "", False)
                F.ShowDialog()
                ' `Clear` puts the form back in add state, and `FillVouchers` adds the new voucher
                ' to the tree.
                Clear()

                FillVouchers()
            End If

            ' Standalone mode stays open for the next voucher, while invoice mode closes after its
            ' one save.
            If IsMainShow = True Then Exit Sub
            Me.Close()

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    Private Sub Btn_EditR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_EditR.Click
        Dim BR As New SELNOLOR.BR_ReceiptVouchers
        Dim DA As New DA_POS.DA_ReceiptVouchers
        Dim F As Frm_Message

        Try

            If Not IsValid() Then Exit Sub

            ' Updates only when a voucher is loaded. In add state the Edit button does nothing
            ' beyond validation.
            If Not _ID = -1 Then ' if in edit state
                With BR
                    .ID = _ID
                    .RDate = Dtp_Date.Value
                    .JD = VoucherAmount.Whole(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Fils = VoucherAmount.Fils(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .Total = CDbl(VoucherAmount.Value(txtReceiptVouchVal.Text))
                    .CustomerID = Cmb_Customers.SelectedValue
                    .TextValue = Txt_TextValue.Text
                    If RB_Cash.Checked Then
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

                ' `Clear` below resets `_ID` anyway, so the value `Update` returns is never used
                ' afterwards.
                _ID = DA.Update(BR)
                ' Posts again for the same voucher ID, so the ledger entry follows the edited
                ' amount, customer and type.
                AccountingPosting.Post("RECEIPT", BR.ID, 0)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                F = New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                F.ShowDialog()
                Clear()

                FillVouchers()
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_EditR_Click", ex)
        End Try
    End Sub

    Public Sub FillVouchers()
        Try
            ' The date range runs from 1 Jan 2000 to a year after today, which lists effectively
            ' every receipt, including ones dated in the future.
            Dim criteria As New DA_POS.DA_VoucherSearch.Criteria With {
            .FromDate = New DateTime(2000, 1, 1),
            .ToDate = Date.Today.AddYears(1)
            }
            Dim dt = DA_POS.DA_VoucherSearch.Search(DA_POS.DA_VoucherSearch.Kinds.Receipt, criteria)

            Dim items As New List(Of MonthTree.Item)
            For Each r As DataRow In dt.Rows
                ' The voucher number is the node ID, and the tree text is the number followed by
                ' the day, for example "15  —  " and then `MonthTree.Day` of the date.
                Dim vd As Date = CDate(r("VoucherDate"))
                items.Add(New MonthTree.Item With {
                    .Id = Convert.ToInt32(r("VoucherNo")),
                    .At = vd,
                    .Text = Convert.ToString(r("VoucherNo")) & "  —  " & MonthTree.Day(vd)
                })
            Next
            ' Rebuilds the whole tree under the receipts root each time. Add, Edit, Delete and
            ' Load all call this.
            MonthTree.Fill(TV_Vouchers, UiText.T("سندات القبض"), items)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillVouchers", ex)
        End Try
    End Sub

    Private Sub TV_Vouchers_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TV_Vouchers.AfterSelect
        ' Root and month nodes carry no voucher ID, so selecting one clears the form instead of
        ' loading anything.
        Dim id = MonthTree.SelectedId(e.Node)
        If id.HasValue Then
            LoadVoucher(id.Value)
        Else
            Clear()
        End If
    End Sub

    Public Sub LoadVoucher(ByVal voucherId As Integer)
        ' Clearing first drops any cheque number or bank left from the previous voucher, because
        ' cash vouchers don't overwrite those fields.
        Clear()
        If voucherId > 0 Then
            Dim BR As New SELNOLOR.BR_ReceiptVouchers
            Dim DA As New DA_POS.DA_ReceiptVouchers
            Dim DT As DataTable

            BR.ID = voucherId
            ' `_ID` is set after `Clear`, which resets it, so edit state lasts only when the ID is
            ' positive. If the query then returns no rows, `Clear` sets it back to -1.
            _ID = voucherId
            DT = DA.SelectAllByID(BR)

            If DT.Rows.Count = 0 Then
                Clear()
            Else
                Txt_No.Text = voucherId.ToString()
                Dtp_Date.Value = DT.Rows(0).Item("RDate")
                ' The raw total is assigned first. Setting `Txt_JD` next rewrites
                ' `txtReceiptVouchVal` with the normalized form of the displayed amount.
                txtReceiptVouchVal.Text = DT.Rows(0).Item("Total")
                Txt_JD.Text = VoucherAmount.Display(DT.Rows(0).Item("Total"))
                Cmb_Customers.SelectedValue = DT.Rows(0).Item("CustomerID")
                Txt_TextValue.Text = DT.Rows(0).Item("TextValue")
                ' Type 1 checks Cash. Any other type checks Cheque and fills the cheque number and
                ' bank.
                If DT.Rows(0).Item("VoucherType") = 1 Then
                    RB_Cash.Checked = True
                Else
                    RB_Cheque.Checked = True
                    Txt_ChequeNo.Text = DT.Rows(0).Item("CheckNumber")
                    Txt_Bank.Text = DT.Rows(0).Item("Bank")
                End If
                Txt_ForValue.Text = DT.Rows(0).Item("Statment")
            End If
        Else
            Clear()
        End If
    End Sub

    Private Sub Btn_DeleteR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_DeleteR.Click
        Dim F As Frm_Message
        ' Deletes only when a voucher is loaded. In add state it reports that there is nothing to
        ' delete.
        If Not _ID = -1 Then
            Dim BR As New SELNOLOR.BR_ReceiptVouchers
            ' The ID is read from `Txt_No`. `LoadVoucher` wrote `voucherId` there, so it matches
            ' `_ID` for a loaded voucher.
            BR.ID = CInt(Txt_No.Text)
            Dim DA As New DA_POS.DA_ReceiptVouchers
            DA.Delete(BR)
            ' Reverses the posting made on add or edit, so the ledger no longer carries the
            ' deleted receipt.
            AccountingPosting.ReverseSource("RECEIPT", BR.ID, 0)
            lbl_Error.ForeColor = Color.Green
            lbl_Error.Text = ResManager.GetString("DeleteDone")
            F = New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
            F.ShowDialog()
            Clear()

        Else
            lbl_Error.ForeColor = Color.Red
            lbl_Error.Text = ResManager.GetString("NoDataForDelete")
            F = New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
            F.ShowDialog()
            Clear()
        End If

        FillVouchers()

    End Sub

    Private Sub Btn_Print_Click(sender As Object, e As EventArgs) Handles Btn_Print.Click
        ' Printing needs a loaded, saved voucher. In add state, and in invoice mode, the button
        ' does nothing.
        If _ID > 0 Then PrintVoucher()
    End Sub

    Public Sub PrintVoucher()
        ' A4 card banner.
        Try
            ' The A4 layout is built from what is on screen, so unsaved edits to a loaded voucher
            ' show up in the printout.
            A4PrintDialog.ShowFor(Me, VoucherPrint.Build(New VoucherPrint.Data With {
                .IsReceipt = True,
                .No = Txt_No.Text,
                .VoucherDate = Dtp_Date.Value,
                .PartyName = Cmb_Customers.Text,
                .Amount = PublicFunctions.ToDouble(txtReceiptVouchVal.Text, 0),
                .AmountInWords = Txt_TextValue.Text,
                .IsCheque = Not RB_Cash.Checked,
                .ChequeNo = Txt_ChequeNo.Text,
                .Bank = Txt_Bank.Text,
                .ForValue = Txt_ForValue.Text
            }))
            ' A successful A4 print returns here. The dataset report below runs only when the A4
            ' path throws.
            Return
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Name, "PrintVoucher.A4", ex)
        End Try

        ' Fills the typed report dataset: one company row copied from the first row of the main
        ' form's company table, then one voucher row built from the current fields.
        Dim ds As New DS_Vouchers
        'Company Info table
        Dim Row As DataRow = ds.Tables("CompanyInfo").Rows.Add()
        Row("ID") = Frm_Main.dtMainCompanyInfo.Rows(0)("ID")
        Row("ArName") = Frm_Main.dtMainCompanyInfo.Rows(0)("ArName")
        Row("EnName") = Frm_Main.dtMainCompanyInfo.Rows(0)("EnName")
        Row("CompAddress") = Frm_Main.dtMainCompanyInfo.Rows(0)("CompAddress")
        Row("Phone") = Frm_Main.dtMainCompanyInfo.Rows(0)("Phone")
        Row("Fax") = Frm_Main.dtMainCompanyInfo.Rows(0)("Fax")
        Row("Website") = Frm_Main.dtMainCompanyInfo.Rows(0)("Website")
        Row("Email") = Frm_Main.dtMainCompanyInfo.Rows(0)("Email")
        Row("Logo") = Frm_Main.dtMainCompanyInfo.Rows(0)("Logo")
        Row("UnderTax") = Frm_Main.dtMainCompanyInfo.Rows(0)("UnderTax")
        Row("TaxNumber") = Frm_Main.dtMainCompanyInfo.Rows(0)("TaxNumber")
        Row("TaxDate") = Frm_Main.dtMainCompanyInfo.Rows(0)("TaxDate")
        Row("StartWorkDate") = Frm_Main.dtMainCompanyInfo.Rows(0)("StartWorkDate")

        'Data table
        Row = ds.Tables("dt_Voucher").Rows.Add()
        Row("ID") = Txt_No.Text
        Row("JD") = VoucherAmount.Whole(VoucherAmount.Value(txtReceiptVouchVal.Text)).ToString()
        ' Fils are padded to three digits, so for example 5 prints as "005".
        Row("Fils") = VoucherAmount.Fils(VoucherAmount.Value(txtReceiptVouchVal.Text)).ToString("000")
        Row("Total") = txtReceiptVouchVal.Text
        Row("VDate") = Dtp_Date.Value
        Row("ClientName") = Cmb_Customers.Text
        Row("Statment") = Txt_TextValue.Text
        If RB_Cash.Checked Then
            Row("VoucherType") = 1
        Else
            Row("VoucherType") = 2
        End If
        Row("CheckNo") = Txt_ChequeNo.Text
        Row("Bank") = Txt_Bank.Text
        Row("ForValue") = Txt_ForValue.Text

        ' The report is held as `Object`, so `SetDataSource` is resolved at run time.
        Dim Report As Object = New CR_RecieptVoucher
        Report.SetDataSource(ds)

        Dim F As New Frm_Reports
        F.CRV_Print.ReportSource = Report
        F.WindowState = FormWindowState.Maximized
        F.ShowDialog()


    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Close()
    End Sub
    'Move Form
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point

    ''' <summary>
    ''' A left-button press on `Label24` starts a drag and records the grab point relative to the
    ''' label.
    ''' </summary>
    Public Sub MoveForm_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label24.MouseDown
        If e.Button = MouseButtons.Left Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            MoveForm_MousePosition = e.Location
        End If
    End Sub

    Public Sub MoveForm_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label24.MouseMove
        ' Adds how far the pointer has moved since the press to the form's location, so the grab
        ' point stays under the cursor. For example, pressing at (10,5) and moving to (30,8)
        ' shifts the form by (20,3).
        If MoveForm Then Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
    End Sub

    Public Sub MoveForm_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label24.MouseUp
        If e.Button = MouseButtons.Left Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
