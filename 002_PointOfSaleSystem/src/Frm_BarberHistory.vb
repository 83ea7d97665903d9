' Shows a barber's invoice history, filtered by invoice number, hold invoice, barber and date
' range, in a grid with a total; it can print the results or open one invoice's details. On load
' it sets colours, fills the barber and hold combo boxes with a leading "Select" row, then runs
' Search. Each filter change after that runs Search again. Search keeps its DataSet in
' historyData, and the print button reuses it, so the report shows the last successful search.
Imports SELNOLOR
Imports DA_POS
Public Class Frm_BarberHistory
    Public Property ProductBarcode As String
    Public Property SearchAll As String
    Dim historyData As DataSet
    ''' <summary>
    ''' A stored language setting of 1 selects Arabic and any other value English; LanguageID is set
    ''' before ChangeLayoutForm and InitializeComponent run.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Both settings are read as text and implicitly converted to the integer ARGB value FromArgb
    ''' takes, so a non-numeric setting throws here.
    ''' </summary>
    Public Sub FillColor()
        Label1.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        Label1.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())

        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub gv_data_KeyDown(sender As Object, e As KeyEventArgs) Handles gv_data.KeyDown
        Try
            ' The row-count guard keeps CurrentRow from being read on an empty grid.
            If gv_data.Rows.Count > 0 Then
                If e.KeyData = Keys.F2 Then
                    Dim Frm As New Frm_InvoiceDetails
                    Frm.IDDetails = gv_data.CurrentRow.Cells("Col_InvoiceID").Value
                    Frm.ShowDialog()
                End If
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_Data_CellClick", ex)
        End Try
    End Sub

    Private Sub gv_data_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gv_data.CellMouseClick
        ' Only the column just after Col_InvoiceID opens details, and RowIndex >= 0 skips header
        ' clicks (header row is -1); e.g. with Col_InvoiceID at index 2, clicking column 3 of row
        ' 0 opens that row's invoice.
        If e.ColumnIndex = (Col_InvoiceID.Index + 1) AndAlso e.RowIndex >= 0 Then
            Dim Frm As New Frm_InvoiceDetails
            Frm.IDDetails = gv_data.Rows(e.RowIndex).Cells("Col_InvoiceID").Value
            Frm.ShowDialog()
        End If
    End Sub

    Private Sub Frm_BarberHistory_Load(sender As Object, e As EventArgs) Handles Me.Load
        FillColor()
        ' Setting the text fires TextChanged, which already runs Search before the combo boxes are
        ' filled; the final Search runs with every filter bound.
        Txt_FromInvoice.Text = SearchAll
        Txt_FromInvoice.Select()
        FillUsers()
        FillHold()
        Txt_FromInvoice.Focus()
        Search()
    End Sub

    Sub FillUsers()

        Try
            Dim dt = DA_Users.GetUsersWithUserType(PublicVariables.UserType.barber, False)
            Dim dr As DataRow = dt.NewRow
            If LanguageID = Languages.Arabic Then
                dr.Item("UserName") = UiText.T("اختر")
            Else
                dr.Item("UserName") = "Select"
            End If
            ' The placeholder sits at index 0 with ID -1, and Search passes SelectedValue straight
            ' through, so UserID is -1 while "Select" is shown.
            dr.Item("ID") = "-1"
            dt.Rows.InsertAt(dr, 0)

            If dt.Rows.Count > 0 Then
                Cmb_User.ValueMember = "ID"
                Cmb_User.DisplayMember = "UserName"
                Cmb_User.DataSource = dt
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillUsers", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike FillUsers, the ID column is displayed and No is the value, so the placeholder puts
    ''' its text in ID and -1 in No.
    ''' </summary>
    Sub FillHold()
        Dim Bll_Holdinvoice As New DA_HoldInvoice

        Try
            Dim dt = Bll_Holdinvoice.SelectAll()
            Dim dr As DataRow = dt.NewRow
            If LanguageID = Languages.Arabic Then
                dr.Item("ID") = UiText.T("اختر")
            Else
                dr.Item("ID") = "Select"
            End If
            dr.Item("No") = "-1"
            dt.Rows.InsertAt(dr, 0)

            If dt.Rows.Count > 0 Then
                Cmb_Hold.ValueMember = "No"
                Cmb_Hold.DisplayMember = "ID"
                Cmb_Hold.DataSource = dt
            End If

        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "FillHold", ex)
        End Try
    End Sub
    Private Sub Cmb_Hold_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Hold.SelectedIndexChanged, Cmb_User.SelectedIndexChanged
        Search()
    End Sub
    Sub Search()
        Dim Bll_BarberHistory As New BR_BarberHistory
        Dim DA_DetailsInvoice As New DA_DetailsInvoice
        Try
            ' Val reads leading digits and gives 0 for empty or non-numeric text, e.g. "12a" gives
            ' 12 and "" gives 0.
            Bll_BarberHistory.InvoiceID = Val(Txt_FromInvoice.Text.Trim)
            ' For a real hold row, HoldID gets the displayed ID text, not the No value; the
            ' placeholder gives -1.
            If Cmb_Hold.SelectedValue > -1 Then
                Bll_BarberHistory.HoldID = Cmb_Hold.Text
            Else
                Bll_BarberHistory.HoldID = -1
            End If
            Bll_BarberHistory.FDate = Dtp_FromDate.Value
            Bll_BarberHistory.TDate = Dtp_ToDate.Value
            Bll_BarberHistory.UserID = Cmb_User.SelectedValue
            historyData = DA_DetailsInvoice.SearchBarberHistory(Bll_BarberHistory)
            ' The two tables are renamed before binding, and the same DataSet later goes to
            ' Rpt_BarberHistory.
            historyData.Tables(0).TableName = "BarberHistory"
            historyData.Tables(1).TableName = "CompanyInfo"
            gv_data.DataSource = historyData.Tables(0)
            ' Sums TotalInv over all rows, e.g. 10.5 and 4 give 14.5; a null TotalInv throws into
            ' the catch after the grid is rebound, leaving the old total shown.
            Dim sum As Double = historyData.Tables(0).AsEnumerable().Sum(Function(row) row.Field(Of Double)("TotalInv"))
            lbl_total.Text = sum
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "Search", ex)
        End Try
    End Sub
    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Close()
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        ' historyData is assigned only by Search, so printing needs a search that has already succeeded.
        Dim isEnabled As Boolean = historyData IsNot Nothing AndAlso historyData.Tables(0).Rows.Count > 0
        If isEnabled Then
            Dim DrpRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New Rpt_BarberHistory
            ' The report gets the whole DataSet, including the CompanyInfo table.
            DrpRpt.SetDataSource(historyData)
            Dim frm As New Frm_Reports
            frm.CRV_Print.ReportSource = DrpRpt
            frm.WindowState = FormWindowState.Maximized
            frm.ShowDialog()
        End If
    End Sub

    Private Sub Dtp_FromDate_ValueChanged(sender As Object, e As EventArgs) Handles Dtp_FromDate.ValueChanged, Dtp_ToDate.ValueChanged
        Search()
    End Sub

    Private Sub Txt_FromInvoice_TextChanged(sender As Object, e As EventArgs) Handles Txt_FromInvoice.TextChanged
        ' Search runs on every keystroke in the invoice box.
        Search()
    End Sub
End Class
