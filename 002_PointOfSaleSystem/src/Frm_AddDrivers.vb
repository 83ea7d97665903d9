''' <summary>
''' Shows a grid of drivers that the caller may still add. It loads every driver from
''' ClsDelivery.GetDrivers, then drops any driver whose ID appears in DtDrivers or in DtOut. The
''' caller must fill those two tables before the form is shown, because Load reads them. Clicking a
''' row, or changing the all check box, records the chosen drivers through InsertDriversAvailable.
''' The form then closes with DialogResult OK.
''' </summary>
Public Class Frm_AddDrivers
    ''' <summary>
    ''' Builds one empty table with an Int32 ID column and a String DriverName column, and assigns
    ''' that same instance to both DtDrivers and DtOut.
    ''' </summary>
    Public Sub CreatDatatable()

        Dim dt As New DataTable
        dt.Columns.Add("ID", Type.GetType("System.Int32"))
        dt.Columns.Add("DriverName", Type.GetType("System.String"))
        DtDrivers = dt
        DtOut = dt

    End Sub
    ''' <summary>
    ''' Stays -1 until a driver is picked; afterwards it holds the ID of the last driver inserted.
    ''' </summary>
    Public Property ID As Integer = -1
    Public Property DriverName As String = ""
    Public Property DtDrivers As New DataTable
    Public Property DtOut As New DataTable
    Private Sub Frm_AddDrivers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim obj As New DA_POS.ClsDelivery
        Dim dt As DataTable = obj.GetDrivers
        If Not IsNothing(DtDrivers) Then

            For index = 0 To DtDrivers.Rows.Count - 1
                ' Walks backwards so RemoveAt never shifts a row that has not been checked yet.
                ' For example, with IDs 5, 7, 9 and 7 in DtDrivers, index2 2 keeps 9, 1 removes 7,
                ' and 0 keeps 5.
                For index2 = dt.Rows.Count - 1 To 0 Step -1
                    If DtDrivers.Rows(index)("ID") = dt.Rows(index2)("ID") Then
                        dt.Rows.RemoveAt(index2)

                    End If
                Next
            Next
        End If
        If Not IsNothing(DtOut) Then

            For index = 0 To DtOut.Rows.Count - 1
                For index2 = dt.Rows.Count - 1 To 0 Step -1
                    ' DtOut rows are matched through their DriverID column, not ID.
                    If DtOut.Rows(index)("DriverID") = dt.Rows(index2)("ID") Then
                        dt.Rows.RemoveAt(index2)
                    End If
                Next
            Next
        End If
        gv_Drivers.DataSource = dt
        ' The settings hold ARGB colours as text, which is converted to an integer here.
        gv_Drivers.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(My.Settings.Item("SystemColor").ToString)
        gv_Drivers.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(My.Settings.Item("TextColor").ToString)
        gv_Drivers.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_Drivers.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub gv_Drivers_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_Drivers.CellClick
        If GridGuard.IsDataRow(sender, e) Then
            If e.RowIndex > -1 Then
                ID = gv_Drivers.CurrentRow.Cells("Col_ID").Value
                DriverName = gv_Drivers.CurrentRow.Cells("Col_DriverNameD").Value
                Dim delivery As New DA_POS.ClsDelivery
                ' Marks the driver available with flag 1 before closing, so the caller can read ID
                ' and DriverName afterwards.
                delivery.InsertDriversAvailable(ID, DriverName, 1)
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click

        Me.Close()
    End Sub

    Private Sub CB_All_CheckedChanged(sender As Object, e As EventArgs) Handles CB_All.CheckedChanged

        ' Runs on every change of the check box, checked or unchecked. Each row gets its own
        ' insert, and ID and DriverName end up holding the last row's values.
        For iRow As Integer = 0 To gv_Drivers.Rows.Count - 1
            ID = gv_Drivers.Rows.Item(iRow).Cells("Col_ID").Value
            DriverName = gv_Drivers.Rows.Item(iRow).Cells("Col_DriverNameD").Value
            Dim delivery As New DA_POS.ClsDelivery
            delivery.InsertDriversAvailable(ID, DriverName, 1)

        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub
End Class
