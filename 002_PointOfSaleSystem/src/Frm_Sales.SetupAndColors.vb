' Prepares the sales form: the constructor picks the language from a saved setting, applies the
' layout change and builds the controls, then turns on double buffering for the item panel.
' CoinsDetails loads the chosen currency's conversion data into the currency properties and opens
' the first item group. ScreenPermissions shows or hides two controls from the logged-in user's
' permission row. FillColor paints controls and the grid header with the saved system and text
' colours.
Partial Public Class Frm_Sales
    Inherits Frm_Design

#Region "Properities"

    Public Sub New()
        ' Any value other than 1, including 0 or an unset setting, selects English.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        ' PublicVariables.LanguageID is assigned before this call, so ChangeLayoutForm runs after
        ' the language has been chosen.
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
        ' Pnl_Items exists only after InitializeComponent, so this call must come after it; called
        ' earlier, it would pass Nothing.
        EnableDoubleBuffering(Pnl_Items)
    End Sub

    ''' <summary>
    ''' DoubleBuffered is Protected on Control, so it cannot be set directly from this form on
    ''' another control. Reflection with Instance and NonPublic finds it, and setting it True makes
    ''' the control paint through an off-screen buffer, which reduces flicker on redraw.
    ''' </summary>
    Private Sub EnableDoubleBuffering(ctrl As Control)
        Dim controlType As Type = GetType(Control)
        Dim prop = controlType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' If the property lookup fails, nothing is changed and no error is raised.
        If prop IsNot Nothing Then prop.SetValue(ctrl, True, Nothing)
    End Sub

    ''' <summary>
    ''' These payment properties start at zero and PaymentType at 1; nothing in this file changes
    ''' them.
    ''' </summary>
    Public Property Valcash As Double = 0
    Public Property Valvisa As Double = 0
    Public Property Valcredit As Double = 0
    Public Property PaymentType As Integer = 1

    ''' <summary>
    ''' Shared, so one table is common to every Frm_Sales instance and outlives any one form; it is
    ''' Nothing until something assigns it.
    ''' </summary>
    Public Shared Property holddt As DataTable

    ''' <summary>
    ''' Defaults stay in force until CoinsDetails reads a currency row: factor 0, 0 decimal places,
    ''' symbol "JD".
    ''' </summary>
    Public Property VarCurrencyValue As Double = 0
    Public Property VarCurrencyDecimalDigit As Integer = 0
    Public Property VarCurrencySymbol As String = "JD"


    ''' <summary>
    ''' A failure anywhere, such as no row for the selected ID or a DBNull column, is shown to the user. The
    ''' currency fields then keep their previous values, and the first group is not opened.
    ''' </summary>
    Sub CoinsDetails()
        Dim DA As New DA_POS.DA_Coins
        Dim BR As New SELNOLOR.BR_Coins
        Try
            BR.ID = Cmb_CurrancyID.SelectedValue
            Dim dtbl As DataTable = DA.SelectByID(BR)
            ' The conversion from the row's Object to Double, Integer or String throws on DBNull.
            ' That lands in the Catch, which shows the error, and the later fields are not updated.
            VarCurrencyValue = dtbl.Rows(0)("ConversionFactor")
            ' Fields are assigned one at a time, so a DBNull here leaves VarCurrencyValue already
            ' updated. For example, with a factor of 0.71 and a DBNull digit count, the Catch runs
            ' with VarCurrencyValue at 0.71 while the digit count and symbol keep their old
            ' values.
            VarCurrencyDecimalDigit = dtbl.Rows(0)("NumberOfDecimalPlaces")
            VarCurrencySymbol = dtbl.Rows(0)("CurrencySymbol")

            ' Use safe check before casting
            ' Now, click the first available group button
            If Pnl_GroupItems.Controls.Count > 0 Then
                ' TryCast returns Nothing instead of throwing when the control at index 0 is not a
                ' Button, so such a panel is simply not clicked.
                Dim firstButton As Button = TryCast(Pnl_GroupItems.Controls(0), Button)
                If firstButton IsNot Nothing Then
                    ' PerformClick raises the button's Click event as a user click would, but only
                    ' when the button can be selected, meaning it is visible and enabled.
                    firstButton.PerformClick() ' <-- auto-click first button
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the permission row for the user whose ID is in Frm_Login.ID and sets the visibility of
    ''' the returns option and the open-drawer button. Any failure is swallowed, so the controls
    ''' keep whatever visibility they had.
    ''' </summary>
    Sub ScreenPermissions()
        Try
            Dim BR As New SELNOLOR.BR_Users
            Dim DA As New DA_POS.DA_Users
            BR.ID = Frm_Login.ID
            ' The result is kept in DtPermissions, so the table stays available after this method
            ' returns.
            DtPermissions = DA.GetUserbyUserPermitionandGroub(BR)

            ' Converting the column to Boolean throws on DBNull or on an empty table. That jumps
            ' to the Catch before the next line runs, leaving Btn_Opendrawer unchanged.
            RB_SalesBack.Visible = DtPermissions.Rows(0)("AllowRetrieve")
            Btn_Opendrawer.Visible = DtPermissions.Rows(0)("OpenDrawer")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each setting is a string holding a packed ARGB integer: CInt parses it and FromArgb splits
    ''' it into alpha, red, green and blue bytes. For example, "-16776961" is FF0000FF, an opaque
    ''' blue, and "255" has alpha 0, so it comes out fully transparent. There is no Try here, so a
    ''' non-numeric setting throws to the caller after the earlier controls are already recoloured.
    ''' </summary>
    Sub FillColor()
        lbl_1.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        lbl_UserName.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Button1.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        btn_Move.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Save.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Payments.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        btn_DeleteInvoice.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_SearchInvoice.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Opendrawer.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_HoldInvoice.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Button2.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Cb_Discount.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Bookanappointment.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_BackSpace.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Dot.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Zero.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_One.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Two.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Three.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Four.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Five.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Six.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Seven.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_eight.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_nine.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Delivery.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        lbl_adress.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        lbl_Phone.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        lbl_ContactUs.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        lbl_telphone.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Pic_Ph.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Pic_Em.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        btn_Keyboard.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_FolowAppointment.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_CloseCash.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Btn_Expense.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))

        ' The text colour goes to a smaller set of controls: lbl_ContactUs, lbl_telphone, Pic_Ph
        ' and Pic_Em get only the background colour.
        Btn_FolowAppointment.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        lbl_UserName.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        lbl_1.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Delivery.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Payments.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        btn_DeleteInvoice.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_SearchInvoice.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Opendrawer.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_HoldInvoice.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Button2.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Button1.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        btn_Move.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Cb_Discount.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Save.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Bookanappointment.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_BackSpace.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Dot.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Zero.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_One.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Two.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Three.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Four.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Five.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Six.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Seven.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_eight.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_nine.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        lbl_adress.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        lbl_Phone.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        btn_Keyboard.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_CloseCash.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Btn_Expense.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))

        ' The grid header uses the same colour pair as the buttons. Row headers and cells are set
        ' to black whatever the settings hold.
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

#End Region

End Class
