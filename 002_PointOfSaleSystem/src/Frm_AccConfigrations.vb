' Keeps one row per branch that links the point-of-sale system to the database reached through
' TestConniction.TestConnictionAcc. The row holds the voucher types and account numbers for sales,
' returns, receipts, payments, purchases, tax and discount, and the server, database and login
' used to connect. Choosing a branch rebinds the voucher-type and account lists, then fills the
' form from that branch's saved row and records its ID in _ID. Saving inserts or updates depending
' on _ID, then builds a connection string from the server fields, stores it in settings and
' restarts the application. Clear returns every field and _ID to the unsaved state, and both
' deleting and the toolbar button end there.
Imports SELNOLOR
Imports DA_POS
Public Class Frm_AccConfigrations
    ''' <summary>
    ''' -1 marks that the selected branch has no saved row yet. Btn_Add_Click inserts while it is -1
    ''' and updates otherwise, FillData sets it from the loaded row, and Clear puts it back to -1.
    ''' </summary>
    Private _ID As Integer = -1
    ''' <summary>
    ''' Holds the connection string that Connection builds from the server fields and hands to
    ''' GeneralApp.Connection.AddToMySettingsAcc.
    ''' </summary>
    Public ConnStr As String = ""
    Public Sub New()
        ' A LanguagID setting of 1 selects Arabic, and every other value falls back to English.
        ' ChangeLayoutForm is called before InitializeComponent, so it runs before the designer
        ' has created the controls.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Copies every combo's SelectedValue and the server fields into one BR_AccConfigrations row
    ''' for the chosen branch and saves it. An exception anywhere in the block is logged, and the
    ''' form keeps its values.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim MyBR As New BR_AccConfigrations
        Dim MyDB As New DA_AccConfigrations

        Try
            If IsValid() = False Then Exit Sub

            MyBR.ID = _ID
            MyBR.BranchNo = ddl_Branch.SelectedValue
            MyBR.SalesTypeNo = ddl_SalesTypeNo.SelectedValue
            MyBR.SalesAccNo = ddl_SalesAcc.SelectedValue
            MyBR.CustomerAccNo = ddl_CustomerAcc.SelectedValue
            MyBR.BoxAccNo = ddl_BoxAcc.SelectedValue
            MyBR.SalesRetTypeNo = ddl_SalesRetTypeNo.SelectedValue
            MyBR.SalesRetAccNo = ddl_SalesRetAcc.SelectedValue
            MyBR.ReciptTypeNo = ddl_ReciptTypeNo.SelectedValue
            MyBR.PaymentTypeNo = ddl_PaymentTypeNo.SelectedValue
            MyBR.PurchTypeNo = ddl_PurchTypeNo.SelectedValue
            MyBR.PurchAccNo = ddl_PurchAcc.SelectedValue
            MyBR.SupplierAccNo = ddl_SupplierAcc.SelectedValue
            MyBR.PurchRetTypeNo = ddl_PurchRetTypeNo.SelectedValue
            MyBR.PurchRetAccNo = ddl_PurchRetAcc.SelectedValue
            MyBR.TaxAccNo = ddl_TaxAcc.SelectedValue
            MyBR.DiscountAccNo = ddl_DiscountAcc.SelectedValue
            ' SqlAuth is stored as 1 for SQL Server login and 2 for Windows login. FillData reads
            ' 1 back as SQL login and any other value as Windows login.
            If RB_SqlAuth.Checked = True Then
                MyBR.SqlAuth = 1
            Else
                MyBR.SqlAuth = 2
            End If

            MyBR.ServerName = ddl_ServerName.Text
            MyBR.DatabaseName = ddl_DatabaseName.Text
            MyBR.UserName = Txt_UserName.Text
            MyBR.PasswordSql = Txt_PasswordSql.Text

            ' _ID is -1 for a branch with no row, so the first save inserts and keeps the returned
            ' value as _ID, and later saves for the same branch update.
            If _ID = -1 Then
                _ID = MyDB.Insert(MyBR)
            Else
                _ID = MyDB.Update(MyBR)

            End If
            lbl_Error.ForeColor = Color.Green
            lbl_Error.Text = ResManager.GetString("SaveDone")
            ' Connection restarts the application when server and database are both filled. Clear
            ' below therefore runs only when one of them is empty or when Connection swallowed an
            ' exception.
            Connection()
            Clear()


        Catch ex As Exception
            Log_Error(Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds ConnStr only when both server and database text are non-empty, and otherwise does
    ''' nothing. Example with Windows login, server SRV and database POS: Data Source=SRV;Initial
    ''' Catalog=POS;Integrated Security=True. With SQL login, the user name and password text are
    ''' appended as User ID and Password instead.
    ''' </summary>
    Public Sub Connection()
        Try
            If Not ddl_ServerName.Text = "" And Not ddl_DatabaseName.Text = "" Then

                If RB_SqlAuth.Checked = True Then
                    ConnStr = "Data Source=" & ddl_ServerName.Text & ";Initial Catalog=" & ddl_DatabaseName.Text & ";" + "User ID = " & Txt_UserName.Text & ";Password=" & Txt_PasswordSql.Text
                Else
                    ConnStr = "Data Source=" & ddl_ServerName.Text & ";Initial Catalog=" & ddl_DatabaseName.Text & ";Integrated Security=True"
                End If


                ' The string is stored and the settings saved before the restart, so the new
                ' process starts with the updated connection.
                GeneralApp.Connection.AddToMySettingsAcc(ConnStr)
                My.Settings.Save()
                Application.Restart()
                End ' under Mono Restart leaves this process running without a window
            End If

        Catch ex As Exception

        End Try
    End Sub
    Function IsValid() As Boolean

        Try

        Catch ex As Exception
            Log_Error(Text, "IsValid", ex)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Only reveals the server group box; nothing is tested or saved here.
    ''' </summary>
    Private Sub Btn_Connect_Click(sender As Object, e As EventArgs) Handles Btn_Connect.Click
        GB_ServerInfo.Visible = True
    End Sub
    ''' <summary>
    ''' Deletes only when a row was loaded for the branch (_ID not -1). Either way a message box
    ''' reports the outcome, and Clear then resets the fields.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim MyBR As New BR_AccConfigrations
        Dim MyDB As New DA_AccConfigrations

        Try
            If Not _ID = -1 Then
                MyBR.ID = _ID
                ' The link is deleted by its branch (DA_AccConfigrations.Delete sends only BranchNo).
                MyBR.BranchNo = ddl_Branch.SelectedValue
                MyDB.Delete(MyBR)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim frm As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim frm As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()

            End If
            ' Clear does not touch ddl_Branch, so the branch stays selected after a delete.
            Clear()

        Catch ex As Exception
            Log_Error(Text, "Btn_Delete_Click", ex)

        End Try

    End Sub
    ''' <summary>
    ''' Puts the form back into the unsaved state: _ID -1, every voucher-type and account combo on
    ''' value 0, SQL login selected and the server fields empty. Value 0 matches the placeholder row
    ''' that FillTypeNo adds to the voucher-type lists.
    ''' </summary>
    Sub Clear()
        GB_ServerInfo.Visible = False
        _ID = -1

        ddl_SalesTypeNo.SelectedValue = 0
        ddl_SalesAcc.SelectedValue = 0
        ddl_CustomerAcc.SelectedValue = 0
        ddl_BoxAcc.SelectedValue = 0
        ddl_SalesRetTypeNo.SelectedValue = 0
        ddl_SalesRetAcc.SelectedValue = 0
        ddl_ReciptTypeNo.SelectedValue = 0
        ddl_PaymentTypeNo.SelectedValue = 0
        ddl_PurchTypeNo.SelectedValue = 0
        ddl_PurchAcc.SelectedValue = 0
        ddl_SupplierAcc.SelectedValue = 0
        ddl_PurchRetTypeNo.SelectedValue = 0
        ddl_PurchRetAcc.SelectedValue = 0
        ddl_TaxAcc.SelectedValue = 0
        ddl_DiscountAcc.SelectedValue = 0

        RB_SqlAuth.Checked = True
        ddl_ServerName.Text = String.Empty
        ddl_DatabaseName.Text = String.Empty
        Txt_UserName.Text = String.Empty
        Txt_PasswordSql.Text = String.Empty
        lbl_Error.Text = ""
    End Sub
    Sub FillColor()
        ' SystemColor and TextColor hold ARGB integers as text. A value that is not numeric makes
        ' CInt throw, which the Load handler catches and logs.
        Label4.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Label4.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
    End Sub
    ''' <summary>
    ''' FillBranches binds the branch list first, and setting its DataSource raises
    ''' SelectedValueChanged. FillColor then paints the header, and Clear leaves all fields in the
    ''' unsaved state at the end.
    ''' </summary>
    Private Sub Frm_AccConfigrations_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FillBranches()
            FillColor()
            Clear()

        Catch ex As Exception
            Log_Error(Text, "Frm_AccConfigrations_Load", ex)
        End Try
    End Sub
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs)
    End Sub
    Private Sub Txt_ArName_MouseUp(sender As Object, e As MouseEventArgs)
        Drag = False
    End Sub
    Private Sub Txt_EnName_TextChanged(sender As Object, e As EventArgs)

    End Sub
    Private Sub Txt_EnName_MouseDown(sender As Object, e As MouseEventArgs)
        Drag = True
    End Sub
    Private Sub Txt_EnName_MouseMove(sender As Object, e As MouseEventArgs)
        Drag = True
    End Sub
    Private Sub Txt_EnName_MouseUp(sender As Object, e As MouseEventArgs)
        Drag = False
    End Sub
    Private Sub Txt_EnName_Click(sender As Object, e As EventArgs)
        ChangeLang("EN")
    End Sub
    Sub FillGV()
        Dim MyDB As New DA_AccConfigrations
        Dim MyBR As New BR_AccConfigrations
        Dim dt As DataTable = MyDB.SelectAll()

    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        Try

        Catch ex As Exception
            Log_Error(Text, "gv_data_CellClick", ex)
        End Try

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Runs only when TestConniction.TestConnictionAcc returns True. The lists are rebound first so
    ''' that FillData's SelectedValue assignments can find their values among the fresh items.
    ''' </summary>
    Private Sub ddl_Branch_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddl_Branch.SelectedValueChanged
        If TestConniction.TestConnictionAcc() = True Then
            FillTypeNo()
            NameAcc()
            FillData()
        End If
    End Sub
    Sub FillBranches()
        Dim MyDB As New DA_Branches
        Try
            Dim dt As DataTable = MyDB.SelectAll()

            ' A placeholder row with ID 0 is inserted at index 0, so the list opens on it. Its
            ' label is Select in English, or the text passed through UiText.T in Arabic.
            Dim newRow = dt.NewRow()
            If LanguageID = Languages.Arabic Then
                newRow("ArName") = UiText.T("اختر")
            Else
                newRow("ArName") = "Select"
            End If

            newRow("ID") = "0"
            dt.Rows.InsertAt(newRow, 0)


            If dt.Rows.Count > 0 Then
                ' ValueMember and DisplayMember are set before DataSource, so the first
                ' SelectedValueChanged already reports the ID column.
                ddl_Branch.ValueMember = "ID"
                ddl_Branch.DisplayMember = "ArName"
                ddl_Branch.DataSource = dt
            End If

        Catch ex As Exception
            Log_Error(Text, "FillUsersGroup", ex)

        End Try

    End Sub
    ''' <summary>
    ''' Queries the same voucher-type list six times so that each of the six combos gets its own
    ''' DataTable. Combos bound to one shared table on the same form would move their selections
    ''' together.
    ''' </summary>
    Sub FillTypeNo()
        Dim MyDB As New DA_AccConfigrations
        Try
            Dim dt As DataTable = MyDB.GetVoucherTypeInvSys("1")
            Dim dt1 As DataTable = MyDB.GetVoucherTypeInvSys("1")
            Dim dt2 As DataTable = MyDB.GetVoucherTypeInvSys("1")
            Dim dt3 As DataTable = MyDB.GetVoucherTypeInvSys("1")
            Dim dt4 As DataTable = MyDB.GetVoucherTypeInvSys("1")
            Dim dt5 As DataTable = MyDB.GetVoucherTypeInvSys("1")


            Dim newRow = dt.NewRow()
            Dim newRow1 = dt1.NewRow()
            Dim newRow2 = dt2.NewRow()
            Dim newRow3 = dt3.NewRow()
            Dim newRow4 = dt4.NewRow()
            Dim newRow5 = dt5.NewRow()
            If LanguageID = Languages.Arabic Then
                newRow("VoucherType") = UiText.T("اختر")
                newRow1("VoucherType") = UiText.T("اختر")
                newRow2("VoucherType") = UiText.T("اختر")
                newRow3("VoucherType") = UiText.T("اختر")
                newRow4("VoucherType") = UiText.T("اختر")
                newRow5("VoucherType") = UiText.T("اختر")
            Else
                newRow("VoucherType") = "Select"
                newRow1("VoucherType") = "Select"
                newRow2("VoucherType") = "Select"
                newRow3("VoucherType") = "Select"
                newRow4("VoucherType") = "Select"
                newRow5("VoucherType") = "Select"

            End If

            ' Each list gets a placeholder with ID 0 at the top, which is the value Clear and
            ' FillData use when nothing is chosen.
            newRow("ID") = "0"
            newRow1("ID") = "0"
            newRow2("ID") = "0"
            newRow3("ID") = "0"
            newRow4("ID") = "0"
            newRow5("ID") = "0"
            dt.Rows.InsertAt(newRow, 0)
            dt1.Rows.InsertAt(newRow1, 0)
            dt2.Rows.InsertAt(newRow2, 0)
            dt3.Rows.InsertAt(newRow3, 0)
            dt4.Rows.InsertAt(newRow4, 0)
            dt5.Rows.InsertAt(newRow5, 0)

            fillAllType(ddl_SalesTypeNo, dt, "ID", "VoucherType")
            fillAllType(ddl_PurchTypeNo, dt1, "ID", "VoucherType")
            fillAllType(ddl_SalesRetTypeNo, dt2, "ID", "VoucherType")
            fillAllType(ddl_PurchRetTypeNo, dt3, "ID", "VoucherType")
            fillAllType(ddl_ReciptTypeNo, dt4, "ID", "VoucherType")
            fillAllType(ddl_PaymentTypeNo, dt5, "ID", "VoucherType")

        Catch ex As Exception
            Log_Error(Text, "FillUsersGroup", ex)

        End Try

    End Sub
    ''' <summary>
    ''' Existing data bindings are cleared and the members set before DataSource is assigned, so the
    ''' combo takes its value and text from the named columns of Dt.
    ''' </summary>
    Sub fillAllType(ComboBox As ComboBox, Dt As DataTable, IDAlis As String, NameAlis As String)
        ComboBox.ValueMember = IDAlis
        ComboBox.DisplayMember = NameAlis
        ComboBox.DataBindings.Clear()
        ComboBox.DataSource = Dt
    End Sub
    ''' <summary>
    ''' Loads the saved row for the selected branch via SelectByID and uses only the first row
    ''' returned. Null columns read as empty text through ToString and fall back to 0 for combos and
    ''' to an empty string for text boxes. Example: a NULL SalesTypeNo selects the placeholder row
    ''' with ID 0. With no row, Clear resets the form and _ID.
    ''' </summary>
    Sub FillData()
        Dim MyBR As New BR_AccConfigrations
        MyBR.BranchNo = ddl_Branch.SelectedValue

        Dim MyDB As New DA_AccConfigrations
        Dim dt As DataTable = MyDB.SelectByID(MyBR)


        If dt.Rows.Count > 0 Then
            ' An empty ID keeps _ID at -1, so the next save inserts.
            _ID = IIf(String.IsNullOrEmpty(dt.Rows(0)("ID").ToString()), -1, dt.Rows(0)("ID"))
            ddl_SalesTypeNo.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("SalesTypeNo").ToString()), 0, dt.Rows(0)("SalesTypeNo"))
            ddl_SalesAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("SalesAccNo").ToString()), 0, dt.Rows(0)("SalesAccNo"))
            ddl_CustomerAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("CustomerAccNo").ToString()), 0, dt.Rows(0)("CustomerAccNo"))
            ddl_BoxAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("BoxAccNo").ToString()), 0, dt.Rows(0)("BoxAccNo"))
            ddl_SalesRetTypeNo.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("SalesRetTypeNo").ToString()), 0, dt.Rows(0)("SalesRetTypeNo"))
            ddl_SalesRetAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("SalesRetAccNo").ToString()), 0, dt.Rows(0)("SalesRetAccNo"))
            ddl_ReciptTypeNo.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("ReciptTypeNo").ToString()), 0, dt.Rows(0)("ReciptTypeNo"))
            ddl_PaymentTypeNo.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("PaymentTypeNo").ToString()), 0, dt.Rows(0)("PaymentTypeNo"))
            ddl_PurchTypeNo.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("PurchTypeNo").ToString()), 0, dt.Rows(0)("PurchTypeNo"))
            ddl_PurchAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("PurchAccNo").ToString()), 0, dt.Rows(0)("PurchAccNo"))
            ddl_SupplierAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("SupplierAccNo").ToString()), 0, dt.Rows(0)("SupplierAccNo"))
            ddl_PurchRetTypeNo.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("PurchRetTypeNo").ToString()), 0, dt.Rows(0)("PurchRetTypeNo"))
            ddl_PurchRetAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("PurchRetAccNo").ToString()), 0, dt.Rows(0)("PurchRetAccNo"))
            ddl_TaxAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("TaxAccNo").ToString()), 0, dt.Rows(0)("TaxAccNo"))
            ddl_DiscountAcc.SelectedValue = IIf(String.IsNullOrEmpty(dt.Rows(0)("DiscountAccNo").ToString()), 0, dt.Rows(0)("DiscountAccNo"))


            ' Example: a stored 1 checks SQL login, while 2, or a NULL read as 0, checks Windows
            ' login.
            If IIf(String.IsNullOrEmpty(dt.Rows(0)("SqlAuth").ToString()), 0, dt.Rows(0)("SqlAuth")) = 1 Then
                RB_SqlAuth.Checked = True
                RB_WinAuth.Checked = False
            Else
                RB_SqlAuth.Checked = False
                RB_WinAuth.Checked = True

            End If


            ddl_ServerName.Text = IIf(String.IsNullOrEmpty(dt.Rows(0)("ServerName").ToString()), String.Empty, dt.Rows(0)("ServerName"))
            ddl_DatabaseName.Text = IIf(String.IsNullOrEmpty(dt.Rows(0)("DatabaseName").ToString()), String.Empty, dt.Rows(0)("DatabaseName"))
            Txt_UserName.Text = IIf(String.IsNullOrEmpty(dt.Rows(0)("UserName").ToString()), String.Empty, dt.Rows(0)("UserName"))
            Txt_PasswordSql.Text = IIf(String.IsNullOrEmpty(dt.Rows(0)("PasswordSql").ToString()), String.Empty, dt.Rows(0)("PasswordSql"))

            ' The server group is shown whenever a row was loaded, so the saved connection details
            ' are visible.
            GB_ServerInfo.Visible = True
        Else
            Clear()

        End If


    End Sub
    Private Sub txt_SalesAccNo_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyData = Keys.Enter Then

        End If
    End Sub
    ''' <summary>
    ''' Runs the same account search nine times so that each account combo binds to its own
    ''' DataTable and keeps an independent selection. Values come from AccNo and labels from
    ''' AccName. Unlike FillTypeNo, no placeholder row is added.
    ''' </summary>
    Sub NameAcc()
        Dim MyDB As New DA_AccConfigrations
        Dim dt As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt1 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt2 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt3 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt4 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt5 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt6 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt7 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)
        Dim dt8 As DataTable = MyDB.SearchAccount(2, "SearchName", "*", False)


        fillAllType(ddl_SalesAcc, dt, "AccNo", "AccName")
        fillAllType(ddl_CustomerAcc, dt1, "AccNo", "AccName")
        fillAllType(ddl_BoxAcc, dt2, "AccNo", "AccName")
        fillAllType(ddl_SalesRetAcc, dt3, "AccNo", "AccName")
        fillAllType(ddl_PurchAcc, dt4, "AccNo", "AccName")
        fillAllType(ddl_SupplierAcc, dt5, "AccNo", "AccName")
        fillAllType(ddl_PurchRetAcc, dt6, "AccNo", "AccName")
        fillAllType(ddl_TaxAcc, dt7, "AccNo", "AccName")
        fillAllType(ddl_DiscountAcc, dt8, "AccNo", "AccName")


    End Sub


End Class
