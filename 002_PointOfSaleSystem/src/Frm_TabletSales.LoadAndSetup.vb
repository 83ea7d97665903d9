' Sets up the tablet sales form and resets it for a new invoice. The constructor picks the
' language, then Load runs a fixed sequence: it starts a 5-second timer that rebuilds the tree of
' available times, applies theme colours, loads permissions, fixes the form to the screen's
' working area, fills the lookup combos and clears the invoice with IsClear. IsClear shows the
' next invoice number and empties the grid and totals. If a held invoice was loaded but not used,
' IsClear also releases it and resets holdID to "-1". The Fill and IsClear methods write shared
' state such as Dt_Customers, DtPermissions and the settings flags.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.IO.Ports
Imports System.Security.Cryptography
Imports System.Data
Imports System.Data.DataTableExtensions
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Frm_TabletSales
    Inherits PointOfSale_System.Frm_Design

    ''' <summary>
    ''' A LanguagID setting of 1 selects Arabic and any other value selects English. This happens
    ''' before InitializeComponent, so the language and layout are set before the designer controls
    ''' are built.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The payment amounts start at zero. IsClear puts PaymentType back to 1 for each new invoice.
    ''' </summary>
    Public Property Valcash As Double = 0
    Public Property Valvisa As Double = 0
    Public Property Valcredit As Double = 0
    Public Property PaymentType As Integer = 1
    ''' <summary>
    ''' Shared, so every instance of the form sees one and the same table.
    ''' </summary>
    Public Shared Property holddt As DataTable
    ''' <summary>
    ''' Filled by CoinsDetails from the selected currency's ConversionFactor and
    ''' NumberOfDecimalPlaces.
    ''' </summary>
    Public Property VarCurrencyValue As Double = 0
    Public Property VarCurrencyDecimalDigit As Integer = 0

    ''' <summary>
    ''' Looks up the currency chosen in Cmb_CurrancyID and caches its conversion factor and decimal
    ''' places from the first returned row.
    ''' </summary>
    Public Sub CoinsDetails()
        Dim Obj_DA_Coins As New DA_POS.DA_Coins
        Dim Obj_BR_Coins As New SELNOLOR.BR_Coins
        Dim Dt_Coins As DataTable
        Try
            Obj_BR_Coins.ID = Cmb_CurrancyID.SelectedValue
            Dt_Coins = Obj_DA_Coins.SelectByID(Obj_BR_Coins)
            ' Rows(0) throws on an empty result. The Catch then logs the error and keeps the
            ' previous VarCurrencyValue and VarCurrencyDecimalDigit.
            VarCurrencyValue = Dt_Coins.Rows(0)("ConversionFactor")
            VarCurrencyDecimalDigit = Dt_Coins.Rows(0)("NumberOfDecimalPlaces")
        Catch ex As Exception
            Log_Error(Me.Text, "CoinsDetails", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the permission table for the user ID stored on Frm_Login when the user logged in.
    ''' </summary>
    Public Sub ScreenPermissions()
        Try

            Dim Obj_BR_Users As New SELNOLOR.BR_Users
            Dim Obj_Da_Users As New DA_POS.DA_Users
            Obj_BR_Users.ID = Frm_Login.ID
            ' Any error is logged, and DtPermissions keeps whatever it held before.
            DtPermissions = Obj_Da_Users.GetUserbyUserPermitionandGroub(Obj_BR_Users)

        Catch ex As Exception
            Log_Error(Me.Text, "ScreenPermissions", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Theme colours are stored as ARGB integer text. VB converts the string to an Integer for
    ''' FromArgb, so "-16777216" gives opaque black. Text that is not a number throws here, and with
    ''' no Try the error goes up to Load.
    ''' </summary>
    Public Sub FillColor()
        lbl_1.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        lbl_UserName.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Button1.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        btn_Move.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Save.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Payments.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        btn_DeleteInvoice.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_SearchInvoice.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Opendrawer.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        ' The hold button's background is fixed to white, while its text colour still follows
        ' TextColor.
        Btn_HoldInvoice.BackColor = Color.White
        Button2.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Cb_Discount.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_BackSpace.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Dot.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Zero.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_One.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Two.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Three.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Four.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Five.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Six.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Seven.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_eight.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_nine.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Btn_Delivery.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        lbl_adress.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        lbl_Phone.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        lbl_ContactUs.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        lbl_telphone.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Pic_Ph.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        Pic_Em.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)

        lbl_1.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        lbl_UserName.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Delivery.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Payments.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        btn_DeleteInvoice.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_SearchInvoice.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Opendrawer.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_HoldInvoice.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Button2.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Button1.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        btn_Move.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Cb_Discount.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Save.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_BackSpace.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Dot.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Zero.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_One.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Two.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Three.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Four.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Five.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Six.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_Seven.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_eight.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        Btn_nine.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        lbl_adress.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        lbl_Phone.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)

        ' Grid headers follow the theme, but cell and row-header text is pinned to black, whatever
        ' TextColor holds.
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString)
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' Rebuilds the tree of today's available times for the logged-in user, whose Frm_Login.ID is
    ''' passed as barberID. The other keys are zero and IsSales is True.
    ''' </summary>
    Sub FillTreeView()
        Try

            ' Clearing first means each timer refresh replaces the nodes instead of appending
            ' duplicates.
            TV_Data.Nodes.Clear()

            Dim Da_Appointment As New DA_POS.DA_Appointment
            Dim Br_Appointment As New SELNOLOR.BR_Appointment
            Br_Appointment.CustomerID = 0
            Br_Appointment.AppointmentDate = Date.Now()
            Br_Appointment.barberID = Frm_Login.ID
            Br_Appointment.AvalableTimeID = 0
            Br_Appointment.ID = 0
            Br_Appointment.IsSales = True


            Dim Dt_Details As DataTable = Da_Appointment.FillTreeview(Br_Appointment)
            For I = 0 To Dt_Details.Rows.Count - 1
                Dim node As New TreeNode(Dt_Details.Rows(I)("AvailableTime").ToString, 0, 0)

                ' The row ID is kept as text in Tag, and both image indexes are 0.
                node.Tag = Dt_Details.Rows(I)("ID").ToString
                ' "Gry" maps to gray, "Red" to red and anything else to green.
                If Dt_Details.Rows(I)("Color").ToString = "Gry" Then
                    node.ForeColor = Color.Gray
                ElseIf Dt_Details.Rows(I)("Color").ToString = "Red" Then
                    node.ForeColor = Color.Red
                Else
                    node.ForeColor = Color.Green
                End If
                ' Only rows whose Color is exactly "Green" are added. The gray and red nodes built
                ' above are dropped, so every visible node is green.
                If Dt_Details.Rows(I)("Color") = "Green" Then
                    TV_Data.Nodes.Add(node)
                End If
            Next

        Catch ex As Exception
            ' An error stops the loop, leaving the nodes that were added before it, and is logged
            ' as FillTree.
            Log_Error(Me.Text, "FillTree", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Fires every 5000 ms, as set in Load, so the available times refresh about every 5 seconds.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

        FillTreeView()
    End Sub
    Private Sub Frm_TabletSales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' GenUserName is shown as the signed-in user.
        lbl_UserName.Text = GenUserName
        Timer1.Interval = 5000
        Timer1.Start()
        FillTreeView()
        ' The ook resource is scaled to a 70×70 bitmap and placed above the hold button's text.
        Dim imgsave As Image = My.Resources.ook
        Dim imgicon As Image = New Bitmap(imgsave, New Size(70, 70))
        Btn_HoldInvoice.Image = imgicon
        Btn_HoldInvoice.TextImageRelation = TextImageRelation.ImageAboveText
        FillColor()
        If DisplayActive = True Then
            Obj_Frm_CustomerDisplay.Show()
        End If
        ScreenPermissions()

        ' Placed at the top-left and sized to the primary screen's working area. Setting the
        ' maximum and minimum to that same size stops the form from being resized.
        Me.Location = New Point(0, 0)
        Me.Size = Screen.PrimaryScreen.WorkingArea.Size
        Me.MaximumSize = Me.Size ' To prevent the user from maximizing the form
        Me.MinimumSize = Me.Size ' To prevent the user from minimizing the form
        Me.KeyPreview = True 'prevent miss escape key

        ' The combos are filled before IsClear, because IsClear calls SafeUI.SelectFirst on each
        ' of them.
        FillPoints()
        FillCustomers()
        FillUsers()
        FillBranches()
        FillWarehouses()
        Fillcoins()
        IsClear()

        'change height of datagride
        For i = 0 To gv_data.Rows.Count - 1
            Dim row = gv_data.Rows(i)
            row.Height = 50
        Next
        ' FillSetting runs here, after the DisplayActive check above. IsResturant below therefore
        ' holds the freshly loaded setting.
        CreatDynamicGroup()
        FillSetting()
        If IsResturant = False Then
            ' When the shop is not a restaurant, the Move button's click handler runs with Load's
            ' own sender and e.
            btn_Move_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Reads settings table 1 and copies values, looked up by setting number through
    ''' PublicFunctions.Selectby, into the flags used for printing and the customer display. The
    ''' cash printer name goes through CashierPrinter.Effective first. There is no Try, so a failure
    ''' here reaches Load.
    ''' </summary>
    Sub FillSetting()


        Obj_DA_ProgramSettings = New DA_POS.DA_ProgramSettings
        Dim DTSetting As DataTable

        DTSetting = Obj_DA_ProgramSettings.SelectAll(1)
        IsCashPrinter = PublicFunctions.Selectby(DTSetting, 5)
        CashPrinterName = CashierPrinter.Effective(PublicFunctions.Selectby(DTSetting, 6))
        A4Invoice = PublicFunctions.Selectby(DTSetting, 15)
        IsKitchenbySetting = PublicFunctions.Selectby(DTSetting, 3)
        KitchenPrinterName = PublicFunctions.Selectby(DTSetting, 4)
        IsDistrbuteOrderbyGroup = PublicFunctions.Selectby(DTSetting, 1)
        RoundQty = PublicFunctions.Selectby(DTSetting, 7)
        DisplayActive = PublicFunctions.Selectby(DTSetting, 8)
        DisplayX = PublicFunctions.Selectby(DTSetting, 9)
        DisplayY = PublicFunctions.Selectby(DTSetting, 10)
        SalesEnterActive = PublicFunctions.Selectby(DTSetting, 13)
        IsResturant = PublicFunctions.Selectby(DTSetting, 11)

    End Sub

    ''' <summary>
    ''' Resets the screen for a new invoice: flags, combo selections, totals, grid rows, error
    ''' markers and the row index.
    ''' </summary>
    Sub IsClear()
        Btn_HoldInvoice.Visible = False
        CB_CheckAll.Checked = False
        ISDelevery = False
        IsNotClear = False
        ' Shows the next invoice number before focus moves to the barcode box for scanning.
        GetMaxID()
        Txt_Barcode.Select()
        Txt_Barcode.Focus()
        SafeUI.SelectFirst(Cmb_PointNo)
        SafeUI.SelectFirst(Cmb_Customers)
        SafeUI.SelectFirst(Cmb_Branch)
        SafeUI.SelectFirst(Cmb_Warehouse)
        SafeUI.SelectFirst(Cmb_CurrancyID)
        Txt_Barcode.Text = ""
        RB_SalesBills.Checked = True
        Lbl_ProductsNo.Text = 0
        Lbl_Discount.Text = 0
        Lbl_Tax.Text = 0
        Lbl_Total.Text = 0
        ' Count is read once when the loop starts, so the first row is removed that many times.
        ' With 3 rows, RemoveAt(0) runs three times and the grid ends empty.
        For i = 0 To gv_data.Rows.Count - 1
            gv_data.Rows.RemoveAt(0)
        Next
        btn_DeleteInvoice.Visible = False
        Cb_Discount.Checked = False
        RB_SalesBack.Enabled = False
        ' If the first control in the group panel is a Button, its Click handler runs as if it had
        ' been tapped.
        If (Pnl_GroupItems.Controls.Count > 0) Then
            Dim btn As Button
            btn = TryCast(Pnl_GroupItems.Controls(0), Button)
            If btn IsNot Nothing Then
                btn.PerformClick()
            End If
        End If
        PaymentType = 1
        lbl_Error.Text = ""
        TotalAndChangeVisible(False)
        ' A holdID of "-1" means no held invoice is loaded. When one is loaded and IsHoldUsed is
        ' False, its header is updated with HoldStatus False and -1 for Total, StoreID and
        ' CustomerID. Its detail rows are deleted, and holdID goes back to "-1" so the release
        ' runs only once.
        If holdID <> "-1" Then
            If IsHoldUsed = False Then
                Obj_BR_HoldInvoice = New SELNOLOR.BR_HoldInvoice
                Obj_DA_HoldInvoice = New DA_POS.DA_HoldInvoice
                Obj_BR_HoldInvoice.ID = holdID
                Obj_BR_HoldInvoice.HoldStatus = False
                Obj_BR_HoldInvoice.Total = -1
                Obj_BR_HoldInvoice.StoreID = -1
                Obj_BR_HoldInvoice.CustomerID = -1
                Obj_DA_HoldInvoice.Update(Obj_BR_HoldInvoice)
                Obj_BR_DetailsHold = New SELNOLOR.BR_DetailsHold
                Obj_DA_DetailsHold = New DA_POS.DA_DetailsHold
                Obj_BR_DetailsHold.SInvoiceID = holdID
                Obj_DA_DetailsHold.Delete(Obj_BR_DetailsHold)
                holdID = "-1"
            End If
        End If
        Btn_HoldInvoice.Enabled = True
        ErrorControls.Clear()
        gv_data.Refresh()
        Btn_AlrmMsg.Visible = False
        lbl_AlarmMsg.Visible = False

        RowIndex = 0
    End Sub

    ''' <summary>
    ''' The invoice label shows whatever DA_MasterInvoice.GetMaxID returns.
    ''' </summary>
    Sub GetMaxID()
        Dim Da_MastereInvoice As New DA_POS.DA_MasterInvoice
        Lbl_InvoiceNo.Text = Da_MastereInvoice.GetMaxID
    End Sub

    ''' <summary>
    ''' Binds the point-of-sale combo to the point row for the login's point number, after
    ''' StationBinding.EnsureBound confirms the station.
    ''' </summary>
    Public Sub FillPoints()
        Dim Obj_Da_Points As New DA_POS.DA_Points
        Dim Obj_Br_Points As New SELNOLOR.BR_Points
        Dim Dt_Points As DataTable
        Try
            Obj_Br_Points.ID = Frm_Login.PointNumber
            Dt_Points = Obj_Da_Points.SelectByID(Obj_Br_Points)

            ' When the binding check returns False, Application.Exit is called. Return then leaves
            ' only this method, and Load goes on with the other Fill calls.
            If StationBinding.EnsureBound(Frm_Login.PointNumber, Me) = False Then
                Application.Exit()
                Return
            End If

            If Dt_Points.Rows.Count > 0 Then

                Cmb_PointNo.ValueMember = "ID"
                Cmb_PointNo.DisplayMember = "ArName"
                Cmb_PointNo.DataSource = Dt_Points
            End If

            ' The login point is selected even when the query returned no rows and the combo was
            ' not rebound.
            Cmb_PointNo.SelectedValue = Frm_Login.PointNumber
        Catch ex As Exception

            Log_Error(Me.Text, "FillUsersGroup", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads active customers into the shared Dt_Customers. The combo is rebound only when rows
    ''' come back, so an empty result leaves the earlier binding in place.
    ''' </summary>
    Public Sub FillCustomers()
        Try
            Dim Obj_Da_Customers As New DA_POS.DA_Customers

            Dt_Customers = Obj_Da_Customers.GetCustomerIsActive
            If Dt_Customers.Rows.Count > 0 Then

                Cmb_Customers.ValueMember = "ID"
                Cmb_Customers.DisplayMember = "CustName"
                Cmb_Customers.DataSource = Dt_Customers

            End If

        Catch ex As Exception
            Log_Error(Me.Text, "FillCustomers", ex)
        End Try
    End Sub

End Class
