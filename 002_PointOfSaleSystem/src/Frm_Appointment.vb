' Books, edits and cancels appointments for a customer with a barber on a date and in a time slot,
' and keeps a grid of products attached to the appointment as invoice detail lines. The minutes of
' the products in the grid come from each product's WarnPeriods value and are summed into
' TotalAppointmentMinute. That total, together with the chosen date, drives the list of free time
' slots, so adding or removing products ends by refilling that list and putting back the
' remembered slot text in MasterAppointment. A tree lists the appointments that match the current
' customer, date, barber and slot. Selecting one loads it into the controls and switches the form
' to edit/cancel mode, using the isselect flag so the change handlers don't reload the tree
' meanwhile. With IsSale set, the customer is fixed, the product grid is hidden, and a save closes
' the form with DialogResult.OK.
Imports SELNOLOR
Imports DA_POS
Imports System.Globalization

Public Class Frm_Appointment
    ''' <summary>
    ''' -1 marks add mode: Btn_Add only inserts while it is -1, and Btn_Edit and Btn_Cancel only act
    ''' when it is not. Clear puts it back to -1.
    ''' </summary>
    Dim _ID As Integer = -1
    ''' <summary>
    ''' Public, so a value set before Load shapes the first slot list; afterwards each product
    ''' change recomputes it from the grid.
    ''' </summary>
    Public Property TotalAppointmentMinute As Double = 0D
    ''' <summary>
    ''' Read only in sale mode, where on Load a value above -1 preselects that customer.
    ''' </summary>
    Public Property CustomerID As Int32 = -1
    Public Property IsSale As Boolean = False
    ''' <summary>
    ''' Id that the detail lines are saved against. Unlike _ID it survives Clear, so it still holds
    ''' the new id after Btn_Add clears the form; the non-sale save paths reset it to 0 afterwards.
    ''' </summary>
    Public Property MasterID As Integer = 0
    Public Property ScreenName As String = ""

    Public Sub New()
        ' The language is taken from settings and ChangeLayoutForm runs before InitializeComponent
        ' creates the controls.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub
    Dim Dt_Customers As DataTable
    ''' <summary>
    ''' Binds the customer combo with a placeholder row, ID -1, inserted at index 0, so a combo left
    ''' on index 0 passes -1 to the queries. The Count check is always true once that row is in.
    ''' </summary>
    Public Sub FillCustomers()
        Try
            Dim obj As New DA_Customers
            Dt_Customers = obj.GetCustomerIsActiveAndCustNotCash()
            Dim dr As DataRow
            dr = Dt_Customers.NewRow()
            If PublicVariables.LanguageID = Languages.Arabic Then
                dr("CustName") = UiText.T("اختر")
            Else
                dr("CustName") = "Select"
            End If
            dr("ID") = "-1"
            Dt_Customers.Rows.InsertAt(dr, 0)
            If Dt_Customers.Rows.Count > 0 Then
                Cmb_CustomerID.ValueMember = "ID"
                Cmb_CustomerID.DisplayMember = "CustName"
                Cmb_CustomerID.DataSource = Dt_Customers
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillCustomers", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as FillCustomers for users of the barber type: placeholder row with ID -1
    ''' first, then the real users.
    ''' </summary>
    Sub Fillbarber()

        Try
            Dim Dtcmbo As DataTable = DA_Users.GetUsersWithUserType(PublicVariables.UserType.barber, False)
            Dim dr As DataRow
            dr = Dtcmbo.NewRow()
            If PublicVariables.LanguageID = Languages.Arabic Then
                dr("UserName") = UiText.T("اختر")
            Else
                dr("UserName") = "Select"
            End If
            dr("ID") = "-1"
            Dtcmbo.Rows.InsertAt(dr, 0)
            If Dtcmbo.Rows.Count > 0 Then
                Cmb_barberID.ValueMember = "ID"
                Cmb_barberID.DisplayMember = "UserName"
                Cmb_barberID.DataSource = Dtcmbo
            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillCmb_barber", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Asks the data layer for the free slots on the picked date that fit TotalAppointmentMinute
    ''' and binds them under a placeholder row with ID -1. Rebinding the DataSource resets the
    ''' selection, so callers that want to keep the slot set Cmb_AvalableTimeID.Text to
    ''' MasterAppointment afterwards.
    ''' </summary>
    Public Sub Fill_AvalableTime()
        Dim br_Appo As New BR_Appointment
        br_Appo.AppointmentDate = Dtp_AppointmentDate.Value
        br_Appo.TotalAppointmentMinute = Me.TotalAppointmentMinute

        Dim da_Appo As New DA_Appointment
        Try
            Dim Dtcmbo As DataTable = da_Appo.SelectAvalableTime(br_Appo)
            Dim dr As DataRow
            dr = Dtcmbo.NewRow()
            If PublicVariables.LanguageID = Languages.Arabic Then
                dr("AvailableTime") = UiText.T("اختر")
            Else
                dr("AvailableTime") = "Select"
            End If
            dr("ID") = "-1"
            Dtcmbo.Rows.InsertAt(dr, 0)
            If Dtcmbo.Rows.Count > 0 Then
                Cmb_AvalableTimeID.ValueMember = "ID"
                Cmb_AvalableTimeID.DisplayMember = "AvailableTime"
                Cmb_AvalableTimeID.DataSource = Dtcmbo
            End If
            Cmb_AvalableTimeID.Select()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillCmb_barber", ex)
        End Try


    End Sub
    ''' <summary>
    ''' Rebuilds the tree from the current customer, date, barber and slot selections. Each result
    ''' row becomes one root node whose Tag holds the appointment ID that TV_Data_AfterSelect reads
    ''' back.
    ''' </summary>
    Public Sub FillTreeView()

        Try
            Me.TV_Data.Nodes.Clear()
            Dim da_Appo As New DA_Appointment
            Dim br_Appo As New BR_Appointment
            br_Appo.CustomerID = CInt(Cmb_CustomerID.SelectedValue)
            br_Appo.AppointmentDate = Dtp_AppointmentDate.Value
            br_Appo.barberID = CInt(Cmb_barberID.SelectedValue)
            br_Appo.AvalableTimeID = CInt(Cmb_AvalableTimeID.SelectedValue)
            br_Appo.ID = 0
            If IsSale Then
                br_Appo.IsSales = True
            Else
                br_Appo.IsSales = False
            End If

            Dim dt As DataTable = da_Appo.FillTreeview(br_Appo)
            For iRow As Integer = 0 To dt.Rows.Count - 1
                ' Every node is added at root level, so the Level = 0 test in TV_Data_AfterSelect
                ' passes for each of them.
                Dim masternode As New TreeNode(dt.Rows(iRow)("AvailableTime").ToString, 0, 0)
                masternode.Tag = dt.Rows(iRow)("ID").ToString
                ' Color code from the query: "Gry" gives gray, "Red" gives red, and any other
                ' value, empty included, gives green.
                If dt.Rows(iRow)("Color").ToString = "Gry" Then
                    masternode.ForeColor = System.Drawing.Color.Gray
                ElseIf dt.Rows(iRow)("Color").ToString = "Red" Then
                    masternode.ForeColor = System.Drawing.Color.Red
                Else
                    masternode.ForeColor = System.Drawing.Color.Green
                End If

                TV_Data.Nodes.Add(masternode)
            Next
            Cmb_AvalableTimeID.Select()
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillTree", ex)
        End Try

    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Frm_Appointment_Load(sender As Object, e As EventArgs) Handles Me.Load

        Label21.Text = ScreenName

        ' The SystemColor and TextColor settings are read as ARGB integers and shared by the grid
        ' headers, the keypad buttons and the title label.
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)

        gv_data.RowHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.Black
        gv_data.DefaultCellStyle.ForeColor = System.Drawing.Color.Black

        Me.Btn_BackSpace.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Dot.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Zero.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_One.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Two.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Three.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Four.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Five.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Six.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_Seven.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_eight.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Btn_nine.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)

        Me.Btn_BackSpace.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Dot.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Zero.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_One.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Two.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Three.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Four.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Five.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Six.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_Seven.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_eight.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)
        Me.Btn_nine.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)

        Me.Label21.BackColor = System.Drawing.Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(My.Settings.Item("TextColor").ToString)

        ' New bookings can't be dated before now; TV_Data_AfterSelect lowers this bound when it
        ' loads an older appointment.
        Dtp_AppointmentDate.MinDate = DateTime.Now


        ' The three combos are filled before the tree because FillTreeView reads all of their
        ' selected values; Clear then sets the form to add mode.
        FillCustomers()
        Fillbarber()
        Fill_AvalableTime()
        FillTreeView()
        Clear()

        ' Sale mode: the passed customer is picked once the list exists, then the combo is locked
        ' and the product grid and its add button are hidden, so only the appointment itself is
        ' saved.
        If IsSale = True Then
            If IsNothing(Cmb_CustomerID) = False Then
                If CustomerID > -1 Then
                    Cmb_CustomerID.SelectedValue = CustomerID
                End If
            End If
            Cmb_CustomerID.Enabled = False
            Gb_Details.Visible = False
            Btn_addProducts.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the form to add mode: _ID -1, Add shown, Edit and Cancel hidden. In sale mode the
    ''' customer selection is kept. MasterID and the grid are left alone, which Btn_Add and Btn_Edit
    ''' rely on when they save details after calling Clear.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        Me.lbl_Error.Text = ""
        SafeUI.SelectFirst(Cmb_barberID)
        If IsSale = False Then SafeUI.SelectFirst(Cmb_CustomerID)
        ' Setting the date can raise ValueChanged, which with isselect False refreshes the tree
        ' and the slot list.
        Dtp_AppointmentDate.Value = DateTime.Now
        Btn_Add.Visible = True
        Btn_Cancel.Visible = False
        Btn_Edit.Visible = False
        ToolStripLabel1.Visible = False
        ToolStripLabel2.Visible = False
        Cmb_AvalableTimeID.Select()
        isselect = False
    End Sub

    ''' <summary>
    ''' Inserts a new appointment with status 2 while in add mode. Outside sale mode it then saves
    ''' the grid lines under MasterID. In edit mode no insert is made, but the details are still
    ''' written against MasterID.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click

        Dim br_Appo As New BR_Appointment
        Dim DA_Appo As New DA_Appointment
        Try

            If _ID = -1 Then
                br_Appo.CustomerID = CInt(Cmb_CustomerID.SelectedValue)
                br_Appo.TotalAppointmentMinute = TotalAppointmentMinute
                br_Appo.AvalableTimeID = CInt(Cmb_AvalableTimeID.SelectedValue)
                br_Appo.barberID = CInt(Cmb_barberID.SelectedValue)
                br_Appo.TheStatus = 2

                ' The slot text has the form start - end, e.g. "09:30 ص - 10:15 ص". The Arabic
                ' suffixes become AM/PM, then each side is parsed with "hh:mm tt", or "h:mm tt"
                ' for one-digit hours, in the invariant culture. TimeOfDay.ToString gives 24-hour
                ' text, so "02:30 PM" becomes "14:30:00". If neither format matches, the out value
                ' is DateTime.MinValue and the time sent is "00:00:00".
                Dim times() As String = Cmb_AvalableTimeID.Text.Split("-"c)
                If times.Length > 0 Then
                    ' Handle Arabic AM/PM manually
                    Dim StartTimeAppo As String = times(0)
                    StartTimeAppo = StartTimeAppo.Trim().Replace("ص", "AM").Replace("م", "PM")
                    Dim DateAppoFrom As Date
                    If DateTime.TryParseExact(StartTimeAppo, "hh:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoFrom) Then
                        Dim time24hAppoFrom = DateAppoFrom.TimeOfDay.ToString()
                        br_Appo.FromTime = time24hAppoFrom
                    Else
                        DateTime.TryParseExact(StartTimeAppo, "h:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoFrom)
                        Dim time24hAppoFrom = DateAppoFrom.TimeOfDay.ToString()
                        br_Appo.FromTime = time24hAppoFrom
                    End If

                    ' A slot text without a hyphen, such as the English placeholder, leaves times
                    ' with one element, so this index throws and the Catch below logs it.
                    Dim StartTimeAppoTo As String = times(1)
                    StartTimeAppoTo = StartTimeAppoTo.Trim().Replace("ص", "AM").Replace("م", "PM")
                    Dim DateAppoto As Date
                    If DateTime.TryParseExact(StartTimeAppoTo, "hh:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoto) Then
                        Dim time24hAppoto = DateAppoto.TimeOfDay.ToString()
                        br_Appo.ToTime = time24hAppoto
                    Else
                        DateTime.TryParseExact(StartTimeAppoTo, "h:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoto)
                        Dim time24hAppoto = DateAppoto.TimeOfDay.ToString()
                        br_Appo.ToTime = time24hAppoto
                    End If
                End If

                br_Appo.AppointmentDate = Dtp_AppointmentDate.Value
                ' Insert's return value becomes both _ID and MasterID; Clear below resets only
                ' _ID, so MasterID carries the new id into SaveAppointmentDetails.
                _ID = DA_Appo.Insert(br_Appo)
                MasterID = _ID
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("SaveDone")
                Dim newfrm As New Frm_Message(MessageHandler.ResManager.GetString("SaveDone"), MessageHandler.ResManager.GetString("Save"), False, "", False)
                newfrm.ShowDialog()
                Clear()
            End If
            FillTreeView()
            ' In sale mode the grid lines are not saved, and MasterID, a public property, still
            ' holds the new id when the form closes with OK.
            If IsSale Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                SaveAppointmentDetails(MasterID)
                MasterID = 0
                ' Count is read once, so removing row 0 that many times empties the grid.
                For iRow As Integer = 0 To gv_data.Rows.Count - 1
                    gv_data.Rows.RemoveAt(0)
                Next
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the detail lines of an appointment. DeleteAppointment runs first for masterID,
    ''' outside the Try, and then each grid row is written. Rows whose Col_SInvoiceID is "-1", as
    ''' FillData creates them, go to InsertAppointment; the others go to UpdateAppointment. Errors
    ''' are shown in a message box and rethrown to the calling button's Catch, which logs them.
    ''' </summary>
    Sub SaveAppointmentDetails(ByVal masterID As Integer)
        Dim detailLine As New BR_DetailsInvoice
        Dim detailsDA As New DA_DetailsInvoice
        Dim I As Integer
        detailLine.SInvoiceID = masterID
        detailsDA.DeleteAppointment(detailLine)
        Try
            For I = 0 To gv_data.Rows.Count - 1

                ' The same detailLine is reused for every row, so every field is reassigned on each
                ' pass. ProductCost, ServicePer, OfferQty, OfferPrice and ReurnQty are always
                ' written as zero whatever the grid holds.
                detailLine.SInvoiceID = masterID
                detailLine.SPrintNo = 0
                ' The branch comes from the login, not from the SBranchID value of 1 that FillData
                ' puts in the grid.
                detailLine.SBranchID = Frm_Login.BranchNumber
                detailLine.ProductBarcode = gv_data.Rows(I).Cells("Col_Barcode").Value
                detailLine.Price = gv_data.Rows(I).Cells("Col_SellPrice").Value
                detailLine.Qty = gv_data.Rows(I).Cells("Col_Qty").Value
                detailLine.ProductCost = 0
                detailLine.DiscountPer = gv_data.Rows(I).Cells("Col_DiscountPer").Value
                detailLine.TaxPer = gv_data.Rows(I).Cells("Col_Tax").Value
                detailLine.TaxValue = gv_data.Rows(I).Cells("Col_TaxValue").Value
                detailLine.serial = gv_data.Rows(I).Cells("Col_ID").Value
                detailLine.PtoductsDesc = gv_data.Rows(I).Cells("Col_ItemName").Value
                detailLine.ServicePer = 0
                detailLine.GroupID = gv_data.Rows(I).Cells("Col_GroupID").Value
                detailLine.SellPrice = gv_data.Rows(I).Cells("Col_SellPrice").Value
                detailLine.Cost = gv_data.Rows(I).Cells("Col_Cost").Value
                detailLine.IndexRow = gv_data.Rows(I).Cells("Col_IndexRow").Value
                detailLine.OfferQty = 0
                detailLine.OfferPrice = 0
                detailLine.Total = gv_data.Rows(I).Cells("Col_Total").Value
                detailLine.ReurnQty = 0
                detailLine.IsReturnCheck = False
                detailLine.DisVal = gv_data.Rows(I).Cells("Col_DisVal").Value

                Dim result As Integer
                If gv_data.Rows(I).Cells("Col_SInvoiceID").Value <> "-1" Then
                    result = detailsDA.UpdateAppointment(detailLine)
                Else
                    result = detailsDA.InsertAppointment(detailLine)
                End If
            Next
            ' Clear runs again here, after the caller's own Clear, so the form ends in add mode.
            Clear()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Updates the loaded appointment, only when _ID is not -1, with the same fields and slot
    ''' parsing as Btn_Add. It then saves the grid lines under MasterID, which TV_Data_AfterSelect
    ''' set from the loaded row.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim br_Appo As New BR_Appointment
        Dim DA_Appo As New DA_Appointment

        Try

            If _ID <> -1 Then
                br_Appo.ID = _ID
                br_Appo.CustomerID = CInt(Cmb_CustomerID.SelectedValue)
                br_Appo.TotalAppointmentMinute = TotalAppointmentMinute
                br_Appo.AvalableTimeID = CInt(Cmb_AvalableTimeID.SelectedValue)
                br_Appo.barberID = CInt(Cmb_barberID.SelectedValue)
                br_Appo.TheStatus = 2

                ' Same parsing as in Btn_Add_Click: Arabic suffixes become AM/PM, then "hh:mm tt"
                ' or "h:mm tt", stored as 24-hour TimeOfDay text.
                Dim times() As String = Cmb_AvalableTimeID.Text.Split("-"c)
                If times.Length > 0 Then
                    ' Handle Arabic AM/PM manually
                    Dim StartTimeAppo As String = times(0)
                    StartTimeAppo = StartTimeAppo.Trim().Replace("ص", "AM").Replace("م", "PM")
                    Dim DateAppoFrom As Date
                    If DateTime.TryParseExact(StartTimeAppo, "hh:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoFrom) Then
                        Dim time24hAppoFrom = DateAppoFrom.TimeOfDay.ToString()
                        br_Appo.FromTime = time24hAppoFrom
                    Else
                        DateTime.TryParseExact(StartTimeAppo, "h:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoFrom)
                        Dim time24hAppoFrom = DateAppoFrom.TimeOfDay.ToString()
                        br_Appo.FromTime = time24hAppoFrom
                    End If

                    Dim StartTimeAppoTo As String = times(1)
                    StartTimeAppoTo = StartTimeAppoTo.Trim().Replace("ص", "AM").Replace("م", "PM")
                    Dim DateAppoto As Date
                    If DateTime.TryParseExact(StartTimeAppoTo, "hh:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoto) Then
                        Dim time24hAppoto = DateAppoto.TimeOfDay.ToString()
                        br_Appo.ToTime = time24hAppoto
                    Else
                        DateTime.TryParseExact(StartTimeAppoTo, "h:mm tt", CultureInfo.InvariantCulture, DateTimeStyles.None, DateAppoto)
                        Dim time24hAppoto = DateAppoto.TimeOfDay.ToString()
                        br_Appo.ToTime = time24hAppoto
                    End If
                End If

                br_Appo.AppointmentDate = Dtp_AppointmentDate.Value
                ' _ID takes Update's return value, but Clear right after sets it back to -1.
                _ID = DA_Appo.Update(br_Appo)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("EditDone")
                Dim newfrm As New Frm_Message(MessageHandler.ResManager.GetString("EditDone"), MessageHandler.ResManager.GetString("Edit"), False, "", False)
                newfrm.ShowDialog()
                Clear()
            End If
            FillTreeView()

            If IsSale Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                SaveAppointmentDetails(MasterID)
                MasterID = 0
                For iRow As Integer = 0 To gv_data.Rows.Count - 1
                    gv_data.Rows.RemoveAt(0)
                Next
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling is a change to status 3 through DA_Appointment.Cancel; with nothing loaded it
    ''' reports NoDataForDelete instead. Either way the form is cleared and the tree refreshed.
    ''' </summary>
    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click
        Dim br_Appo As New BR_Appointment
        Dim DA_Appo As New DA_Appointment
        Try
            If _ID <> -1 Then
                br_Appo.ID = _ID
                br_Appo.TheStatus = 3
                DA_Appo.Cancel(br_Appo)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = MessageHandler.ResManager.GetString("DeleteDone")
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("NoDataForDelete")
                Dim newfrm As New Frm_Message(MessageHandler.ResManager.GetString("NoDataForDelete"), MessageHandler.ResManager.GetString("Delete"), False, "", False)
                newfrm.ShowDialog()
                Clear()
            End If
            FillTreeView()


        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full reset for a new booking: minutes to 0, add mode, no master id and an empty grid. The
    ''' slot list is not refilled here, so it keeps the slots computed for the old minutes until the
    ''' next refill.
    ''' </summary>
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        TotalAppointmentMinute = 0
        Clear()
        MasterID = 0
        For iRow As Integer = 0 To gv_data.Rows.Count - 1
            gv_data.Rows.RemoveAt(0)
        Next
    End Sub

    ''' <summary>
    ''' isselect is True while TV_Data_AfterSelect writes into the controls; these handlers skip
    ''' FillTreeView then, since it clears the tree's nodes.
    ''' </summary>
    Private Sub Cmb_CustomerID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_CustomerID.SelectedIndexChanged
        If IsNothing(Cmb_CustomerID) = False And isselect = False Then
            FillTreeView()
        End If
    End Sub

    ''' <summary>
    ''' A new date changes the free slots as well as the tree, so the slot list is refilled and the
    ''' remembered slot text put back.
    ''' </summary>
    Private Sub Dtp_AppointmentDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_AppointmentDate.ValueChanged
        If isselect = False Then
            FillTreeView()
            Fill_AvalableTime()
            Cmb_AvalableTimeID.Text = MasterAppointment
        End If
    End Sub
    ''' <summary>
    ''' Slot text of the loaded appointment, put back into the slot combo after each refill. Clear
    ''' does not reset it.
    ''' </summary>
    Dim MasterAppointment As String = ""
    Private Sub Cmb_barberID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_barberID.SelectedIndexChanged
        If IsNothing(Cmb_barberID) = False And isselect = False Then
            FillTreeView()
        End If
    End Sub
    ''' <summary>
    ''' Set during TV_Data_AfterSelect to keep the combo and date handlers from reloading while
    ''' values are written into the controls.
    ''' </summary>
    Dim isselect As Boolean = False
    ''' <summary>
    ''' Loads the clicked appointment. It queries FillTreeview with the node's ID and zero customer
    ''' and barber, copies customer, date and barber into the controls, and switches to edit mode.
    ''' It then loads the detail lines from table index 1 of FillAppointmentMasterDetails and
    ''' recomputes the minutes and the slot list. Any exception inside is swallowed, and isselect is
    ''' reset at the end.
    ''' </summary>
    Private Sub TV_Data_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV_Data.AfterSelect

        isselect = True

        If Not IsNothing(TV_Data.SelectedNode) Then

            Dim Br_Appo As New BR_Appointment
            Dim DA_Appo As New DA_Appointment
            Try
                If TV_Data.SelectedNode.Level = 0 Then
                    Br_Appo.ID = TV_Data.SelectedNode.Tag
                    Br_Appo.CustomerID = 0
                    Br_Appo.AppointmentDate = Dtp_AppointmentDate.Value
                    Br_Appo.barberID = 0

                    Dim dt As DataTable = DA_Appo.FillTreeview(Br_Appo)
                    If dt.Rows.Count > 0 Then
                        ' DBNull values fall back to 0, or to the current time for the date.
                        Cmb_CustomerID.SelectedValue = IIf(IsDBNull(dt.Rows(0)("CustomerID")), 0, dt.Rows(0)("CustomerID"))
                        Dim aptmentdate As Date = IIf(IsDBNull(dt.Rows(0)("AppointmentDate")), Date.Now, dt.Rows(0)("AppointmentDate"))

                        ' MinDate is lowered to a past appointment's own date before Value is set. A
                        ' Value earlier than MinDate throws ArgumentOutOfRangeException, so a past
                        ' appointment could not be shown otherwise.
                        If aptmentdate < Dtp_AppointmentDate.MinDate Then Dtp_AppointmentDate.MinDate = aptmentdate
                        Dtp_AppointmentDate.Value = aptmentdate
                        Cmb_barberID.SelectedValue = IIf(IsDBNull(dt.Rows(0)("barberID")), 0, dt.Rows(0)("barberID"))
                        _ID = IIf(IsDBNull(dt.Rows(0)("ID")), 0, dt.Rows(0)("ID"))
                        MasterID = _ID
                        Btn_Cancel.Visible = True
                        Btn_Edit.Visible = True
                        ToolStripLabel2.Visible = True
                        Btn_Add.Visible = False
                        ToolStripLabel1.Visible = False
                        For iRow As Integer = 0 To gv_data.Rows.Count - 1
                            gv_data.Rows.RemoveAt(0)
                        Next
                        Dim Ds As DataSet = DA_Appo.FillAppointmentMasterDetails(Br_Appo)
                        If IsNothing(Ds) = False Then
                            gv_data.DataSource = Ds.Tables(1)
                            TotalAppointmentMinute = 0
                            ' The minutes are the sum of WarnPeriods looked up by barcode for each
                            ' loaded line; with lines of 30 and 45 the slot query gets 75.
                            For I As Integer = 0 To gv_data.Rows.Count - 1
                                Dim product As New BR_Products
                                product.ProductBarcode = gv_data.Rows(I).Cells("Col_Barcode").Value
                                Dim productsDA As New DA_Products
                                Dim dtminutes As DataTable = productsDA.SelectByBarcodeNo(product)
                                TotalAppointmentMinute = TotalAppointmentMinute + dtminutes.Rows(0)("WarnPeriods")
                            Next
                            Fill_AvalableTime()
                        End If
                        ' The slot is shown by its text, not by ID, and the text is remembered in
                        ' MasterAppointment so later refills can put it back.
                        Cmb_AvalableTimeID.Text = IIf(IsDBNull(dt.Rows(0)("AvailableTimewithoutItems")), "", dt.Rows(0)("AvailableTimewithoutItems"))
                        MasterAppointment = Cmb_AvalableTimeID.Text
                        Cmb_AvalableTimeID.Select()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        isselect = False
    End Sub

    ''' <summary>
    ''' Removes every line, not only the selected one, and recomputes the slots for zero minutes.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If gv_data.Rows.Count > 0 Then
            For iRow As Integer = 0 To gv_data.Rows.Count - 1
                gv_data.Rows.RemoveAt(0)
            Next
        End If
        TotalAppointmentMinute = 0
        Fill_AvalableTime()
        Cmb_AvalableTimeID.Text = MasterAppointment


    End Sub

    ''' <summary>
    ''' Column 0 removes the clicked line and recomputes the minutes from the remaining lines.
    ''' Columns 5 and 6 open the keypad for price and quantity. Column 7 opens it for return
    ''' quantity only when the line's Col_Check is ticked. ColIndex records the column for Btn_Done.
    ''' </summary>
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick

        If Not GridGuard.IsDataRow(sender, e) Then Return
        If e.RowIndex = -1 Then
            Exit Sub
        End If
        Select Case e.ColumnIndex
            Case 0
                gv_data.Rows.RemoveAt(e.RowIndex)
                TotalAppointmentMinute = 0
                For I As Integer = 0 To gv_data.Rows.Count - 1
                    Dim product As New BR_Products
                    product.ProductBarcode = gv_data.Rows(I).Cells("Col_Barcode").Value
                    Dim productsDA As New DA_Products
                    Dim dtminutes As DataTable = productsDA.SelectByBarcodeNo(product)
                    TotalAppointmentMinute = TotalAppointmentMinute + dtminutes.Rows(0)("WarnPeriods")
                Next

                ' After a removal the code continues below with ColIndex 0, which hides the
                ' keypad.
                Fill_AvalableTime()
                Cmb_AvalableTimeID.Text = MasterAppointment
                Exit Select
            Case Else
        End Select

        Me.ColIndex = e.ColumnIndex
        Me.txt_Calc.Text = ""

        If e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
            Me.Gb_Calc.Visible = True
            Me.gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Me.gv_data.Rows(e.RowIndex).Selected = True
        ElseIf e.ColumnIndex = 7 Then
            If Me.gv_data.Rows(e.RowIndex).Cells("Col_Check").Value = True Then
                Me.gv_data.SelectionMode = DataGridViewSelectionMode.CellSelect
                Me.gv_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
                Me.Gb_Calc.Visible = True
                Me.txt_Calc.Text = ""
                Me.txt_Calc.Focus()
            Else
                Dim newfrm As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("PleaseSelectTheItemYouWantToReturn"), MessageHandler.ResManager.GetString("ErrorInItem"), False, "", False)
                newfrm.ShowDialog()
            End If
        Else
            Me.Gb_Calc.Visible = False
            Me.gv_data.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End If

    End Sub

    ''' <summary>
    ''' Opens the product search. On OK it adds every row of DtSearchItems through FillData, or the
    ''' single ProductBarcode when that table is empty. The minutes and slots are recomputed
    ''' whatever the dialog returned.
    ''' </summary>
    Private Sub Btn_addProducts_Click(sender As System.Object, e As System.EventArgs, Optional NameOrBarcode As String = "") Handles Btn_addProducts.Click
        Try
            Dim val As Boolean = True
            Dim Form As New Frm_SearchProducts(val, NameOrBarcode)
            Form.ShowDialog()

            If Form.DialogResult = Windows.Forms.DialogResult.OK Then

                Dim Dtsearchitems = Form.DtSearchItems
                If Not IsNothing(Dtsearchitems) AndAlso Dtsearchitems.Rows.Count > 0 Then
                    For i As Integer = 0 To Dtsearchitems.Rows.Count - 1
                        FillData(Dtsearchitems.Rows(i)("ProductBarcode").ToString.Trim)
                        IsSearchItem = True
                    Next
                Else
                    If IsNothing(Form.ProductBarcode) = False Then
                        FillData(Form.ProductBarcode.Trim)
                        IsSearchItem = True
                    End If
                End If
            ElseIf Form.DialogResult = Windows.Forms.DialogResult.Cancel Then
                IsSearchItem = False
            Else
                IsSearchItem = False
            End If
            TotalAppointmentMinute = 0
            For I As Integer = 0 To gv_data.Rows.Count - 1
                Dim product As New BR_Products
                product.ProductBarcode = gv_data.Rows(I).Cells("Col_Barcode").Value
                Dim productsDA As New DA_Products
                Dim dtminutes As DataTable = productsDA.SelectByBarcodeNo(product)
                TotalAppointmentMinute = TotalAppointmentMinute + dtminutes.Rows(0)("WarnPeriods")
            Next
            Fill_AvalableTime()
            Cmb_AvalableTimeID.Text = MasterAppointment
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Btn_addProducts_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty schema for the grid's table, used by FillData when the grid has no rows yet. FillData
    ''' writes these column names, and the DataColumnCollection indexer falls back to a
    ''' case-insensitive match, so its "Disval" reaches DisVal.
    ''' </summary>
    Public Function GetTable() As DataTable
        Dim table As New DataTable

        table.Columns.Add("ID", GetType(Int32))
        table.Columns.Add("ProductBarcode", GetType(String))
        table.Columns.Add("ItemName", GetType(String))
        table.Columns.Add("SellPrice", GetType(Double))
        table.Columns.Add("Qty", GetType(Double))
        table.Columns.Add("ReurnQty", GetType(Double))
        table.Columns.Add("Total", GetType(Double))
        table.Columns.Add("Tax", GetType(Double))
        table.Columns.Add("TaxValue", GetType(Double))
        table.Columns.Add("Cost", GetType(Double))
        table.Columns.Add("DiscountPer", GetType(Double))
        table.Columns.Add("GroupID", GetType(Int32))
        table.Columns.Add("SInvoiceID", GetType(Int32))
        table.Columns.Add("SPrintNo", GetType(Int32))
        table.Columns.Add("SBranchID", GetType(Int32))
        table.Columns.Add("Price", GetType(Double))
        table.Columns.Add("ProductCost", GetType(Double))
        table.Columns.Add("TaxPer", GetType(Double))
        table.Columns.Add("serial", GetType(Boolean))
        table.Columns.Add("PtoductsDesc", GetType(String))
        table.Columns.Add("ServicePer", GetType(Double))
        table.Columns.Add("IndexRow", GetType(Int32))
        table.Columns.Add("OfferQty", GetType(Double))
        table.Columns.Add("OfferPrice", GetType(Double))
        table.Columns.Add("Recycle", GetType(Boolean))
        table.Columns.Add("DisVal", GetType(Double))
        Return table

    End Function
    ''' <summary>
    ''' Looks up the product by barcode and adds one line for it at the top of the grid with
    ''' quantity 1. When the grid already has rows, its bound DataTable is reused so the earlier
    ''' lines stay; otherwise a new table from GetTable is used. An unknown barcode adds nothing.
    ''' </summary>
    Sub FillData(ByVal BarcodeNo As Object, Optional ByVal Iscurrency As Object = False)
        Dim product As New BR_Products
        Dim productsDA As New DA_Products
        Try
            product.ProductBarcode = BarcodeNo
            Dim D_table As DataTable = productsDA.GetProductsByBarcode(product)
            If D_table.Rows.Count > 0 Then
                Dim dt As New DataTable
                dt = GetTable()
                If gv_data.Rows.Count > 0 Then
                    dt = gv_data.DataSource
                End If

                Dim dr As DataRow = dt.NewRow()

                dr("ID") = D_table.Rows(0)("ID")
                dr("ProductBarcode") = D_table.Rows(0)("ProductBarcode")
                dr("ItemName") = D_table.Rows(0)("ItemName")
                dr("SellPrice") = D_table.Rows(0)("SellPrice")
                dr("Qty") = 1
                dr("ReurnQty") = 1
                ' With price 100 and Tax 0.15, Total is 100 and TaxValue 15; Btn_Done keeps the
                ' same rule, TaxValue = Total × Tax.
                dr("Total") = D_table.Rows(0)("SellPrice") * dr("Qty")
                dr("Tax") = D_table.Rows(0)("Tax")
                dr("TaxValue") = D_table.Rows(0)("Tax") * D_table.Rows(0)("SellPrice")
                dr("Cost") = D_table.Rows(0)("Cost")
                dr("DiscountPer") = 0
                dr("GroupID") = D_table.Rows(0)("ProductsGroup")
                dr("SInvoiceID") = -1
                dr("SPrintNo") = 0
                dr("SBranchID") = 1
                dr("Price") = D_table.Rows(0)("SellPrice")
                dr("ProductCost") = D_table.Rows(0)("Cost")
                dr("TaxPer") = D_table.Rows(0)("Tax")
                dr("serial") = 0
                dr("PtoductsDesc") = D_table.Rows(0)("ItemName")
                dr("ServicePer") = 0
                ' IndexRow counts from the grid size, so the third line gets 3 even though the row
                ' itself is placed at index 0.
                dr("IndexRow") = gv_data.Rows.Count + 1

                dr("OfferQty") = 0
                dr("OfferPrice") = 0
                dr("Recycle") = "False"

                dr("Disval") = 0
                dt.Rows.InsertAt(dr, 0)

                gv_data.DataSource = dt
                gv_data.Rows(0).Selected = True
                gv_data.FirstDisplayedScrollingRowIndex = 0

            End If
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillData", ex)
        End Try
    End Sub

    Private Sub Btn_HideCalc_Click(sender As Object, e As EventArgs) Handles Btn_HideCalc.Click
        Me.txt_Calc.Text = ""
        Me.Gb_Calc.Visible = False
        Me.Gb_Calc.Hide()
    End Sub

    ''' <summary>
    ''' Each digit key appends only while the entry is shorter than oklength, so with 8 a ninth
    ''' character is ignored.
    ''' </summary>
    Private Sub Btn_One_Click(sender As Object, e As EventArgs) Handles Btn_One.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "1"
        End If
    End Sub

    Private Sub Btn_Two_Click(sender As Object, e As EventArgs) Handles Btn_Two.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "2"
        End If
    End Sub

    Private Sub Btn_Three_Click(sender As Object, e As EventArgs) Handles Btn_Three.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "3"
        End If
    End Sub

    Private Sub Btn_Four_Click(sender As Object, e As EventArgs) Handles Btn_Four.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "4"
        End If
    End Sub

    Private Sub Btn_Five_Click(sender As Object, e As EventArgs) Handles Btn_Five.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "5"
        End If
    End Sub

    Private Sub Btn_Six_Click(sender As Object, e As EventArgs) Handles Btn_Six.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "6"
        End If
    End Sub

    Private Sub Btn_Seven_Click(sender As Object, e As EventArgs) Handles Btn_Seven.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "7"
        End If
    End Sub

    Private Sub Btn_eight_Click(sender As Object, e As EventArgs) Handles Btn_eight.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "8"
        End If
    End Sub

    Private Sub Btn_nine_Click(sender As Object, e As EventArgs) Handles Btn_nine.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "9"
        End If
    End Sub

    Private Sub Btn_Zero_Click(sender As Object, e As EventArgs) Handles Btn_Zero.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            Me.txt_Calc.Text &= "0"
        End If
    End Sub

    Private Sub Btn_BackSpace_Click(sender As Object, e As EventArgs) Handles Btn_BackSpace.Click

        ' Removes the last character and does nothing on an empty entry.
        If Me.txt_Calc.Text.Length <> 0 Then
            Me.txt_Calc.Text = Me.txt_Calc.Text.Substring(0, Me.txt_Calc.Text.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' An empty entry becomes "0.", and the Contains check then stops a second point, so "12.5"
    ''' stays as it is.
    ''' </summary>
    Private Sub Btn_Dot_Click(sender As Object, e As EventArgs) Handles Btn_Dot.Click

        If Me.txt_Calc.Text.Length < Me.oklength Then
            If Me.txt_Calc.Text = "" Then
                Me.txt_Calc.Text = "0" & "."
            End If
            If Not Me.txt_Calc.Text.Contains(".") Then
                Me.txt_Calc.Text &= "."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the keypad value into the current row's column chosen by ColIndex: 6 sets quantity
    ''' and 5 sets price, both rounded to 3 decimals; 7 sets return quantity, which may not exceed
    ''' the quantity. Total and TaxValue are then recomputed, so quantity 2 at price 50 with tax
    ''' 0.15 gives 100 and 15. An entry whose Val is 0, empty included, is refused.
    ''' </summary>
    Private Sub Btn_Done_Click(sender As Object, e As EventArgs) Handles Btn_Done.Click

        If Me.gv_data.Rows.Count > 0 Then

            If Val(Me.txt_Calc.Text) = 0 Then
                Dim newfrm As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("PleaseEnterValueGraterThanZero"), MessageHandler.ResManager.GetString("ErrorInValue"), False, "", False)
                newfrm.ShowDialog()
                Me.txt_Calc.Focus()

            ElseIf Val(Me.txt_Calc.Text) <> 0 Then

                If Me.ColIndex = 6 Then
                    Me.gv_data.CurrentRow.Cells("Col_Qty").Value = Math.Round(CDec(Me.txt_Calc.Text), 3)
                ElseIf Me.ColIndex = 5 Then
                    Me.gv_data.CurrentRow.Cells("Col_SellPrice").Value = Math.Round(CDec(Me.txt_Calc.Text), 3)

                ElseIf Me.ColIndex = 7 Then
                    If Val(Me.txt_Calc.Text) > Me.gv_data.CurrentRow.Cells("Col_Qty").Value Then
                        Dim newfrm As Frm_Message = New Frm_Message(MessageHandler.ResManager.GetString("ReturnQtyMustbeLessThanOrEqualQty"), MessageHandler.ResManager.GetString("ErrorInValue"), False, "", False)
                        newfrm.ShowDialog()
                        Me.txt_Calc.Focus()
                        Exit Sub
                    End If
                    Me.gv_data.CurrentRow.Cells("Col_ReurnQty").Value = Val(Me.txt_Calc.Text)
                End If

                Me.gv_data.CurrentRow.Cells("Col_Total").Value = Val(Me.gv_data.CurrentRow.Cells("Col_Qty").Value) * Val(Me.gv_data.CurrentRow.Cells("Col_SellPrice").Value)
                Me.gv_data.CurrentRow.Cells("Col_TaxValue").Value = Val(Me.gv_data.CurrentRow.Cells("Col_Total").Value) * Val(Me.gv_data.CurrentRow.Cells("Col_Tax").Value)
                Me.Gb_Calc.Visible = False
            End If
        End If

    End Sub

    Dim IsSearchItem As Boolean = False
    ''' <summary>
    ''' Column last clicked in the grid; it decides which cell Btn_Done writes.
    ''' </summary>
    Private ColIndex As Integer
    ''' <summary>
    ''' Maximum keypad entry length, with the decimal point counted.
    ''' </summary>
    Public oklength As Integer = 8
End Class
