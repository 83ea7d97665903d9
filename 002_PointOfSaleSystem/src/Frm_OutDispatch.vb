' Shows the orders a driver has taken out and lets the cashier return them or take them off the
' driver. The caller must set DriverID, DriverName and DriverTime before the form loads, because
' Load fills the grid and labels from them. Row selection drives both buttons: each handler walks
' every grid row, writes an update through ClsDelivery for each selected order, then closes the
' form. The mouse-down and click handlers share a table of recorded row indexes.
Imports QRCoder
Imports System.Data.SqlClient
Imports ThoughtWorks.QRCode.Codec
Imports System.Drawing.Printing
Imports DA_POS
Public Class Frm_OutDispatch
    ''' <summary>
    ''' Stays -1 until the caller sets it; the grid query and every update pass it unchanged.
    ''' </summary>
    Public Property DriverID As Integer = -1
    Public Property DriverName As String = ""
    Public Property DriverTime As String = ""
    ''' <summary>
    ''' Set True at the end of Load, so the next CellMouseDown is skipped instead of recorded; that
    ''' handler then clears it.
    ''' </summary>
    Dim IsLoad As Boolean = False
    ''' <summary>
    ''' Holds row indexes recorded on mouse-down, as text in a single Name column; each grid click
    ''' flips the selection of every index listed.
    ''' </summary>
    Dim pickedRowIndexes As DataTable
    Dim IsLeav As Boolean = False

    Private Sub btn_Exit_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Frm_OutDispatch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call FillColor()
        Call FillData()
        createTempTable()
        ' Clearing the first row's selection leaves nothing picked, so neither button acts until
        ' the user chooses rows.
        If gvOrders.Rows.Count > 0 Then
            gvOrders.Rows(0).Selected = False
        End If
        IsLoad = True
        lblCasheir.Text = GenUserName
    End Sub

    Sub FillColor()
        ' Both settings hold ARGB integers as text, which are converted implicitly for FromArgb.
        btn_ReturnDelivary.BackColor = System.Drawing.Color.FromArgb(My.MySettings.Default("SystemColor").ToString())
        CheckBox1.BackColor = System.Drawing.Color.FromArgb(My.MySettings.Default("SystemColor").ToString())
        btn_UnssignAll.BackColor = System.Drawing.Color.FromArgb(My.MySettings.Default("SystemColor").ToString())
        btn_ReturnDelivary.ForeColor = System.Drawing.Color.FromArgb(My.MySettings.Default("TextColor").ToString())
        CheckBox1.ForeColor = System.Drawing.Color.FromArgb(My.MySettings.Default("TextColor").ToString())
        btn_UnssignAll.ForeColor = System.Drawing.Color.FromArgb(My.MySettings.Default("TextColor").ToString())

        gvOrders.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(My.MySettings.Default("SystemColor").ToString())
        gvOrders.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(My.MySettings.Default("TextColor").ToString())
        gvOrders.RowHeadersDefaultCellStyle.ForeColor = System.Drawing.Color.Black
        gvOrders.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
    End Sub


    Sub FillData()
        Dim Objclsdelivery As New ClsDelivery
        gvOrders.DataSource = Objclsdelivery.Get_DispatchOutDriversByDriverID(DriverID)
        lblDriverName.Text = DriverName
        lblTime.Text = DriverTime
    End Sub

    Private Sub Btn_ReturnDelivary_Click(sender As System.Object, e As System.EventArgs) Handles btn_ReturnDelivary.Click
        ' Each selected order gets its driver ID rewritten and a dispatch record with status 2.
        ' The driver is flagged available once per selected row. With no rows selected, the form
        ' just closes.
        For i = 0 To gvOrders.Rows.Count - 1
            If gvOrders.Rows(i).Selected = True Then
                Dim ObjclsDelivery As New ClsDelivery
                ObjclsDelivery.UpdateDriverID(gvOrders.Rows(i).Cells("Col_OrderNo").Value, DriverID)
                ObjclsDelivery.UpdateDriverDispatch(gvOrders.Rows(i).Cells("Col_OrderNo").Value, Date.Now, 2, DriverID, DriverName)
                ObjclsDelivery.UpdateDriversAvailable(DriverID, 1, False)

            End If
        Next
        Me.Close()
    End Sub

    Private Sub Btn_UnssignAll_Click(sender As System.Object, e As System.EventArgs) Handles btn_UnssignAll.Click
        Dim CheckRows As Boolean = False
        For i = 0 To gvOrders.Rows.Count - 1
            If gvOrders.Rows(i).Selected = True Then
                CheckRows = True
                Exit For
            End If
        Next
        ' Without a selected order, the password prompt is skipped and the form stays open.
        If CheckRows = False Then Exit Sub

        Dim objFrmKeyPad As New Frm_KeyPad
        objFrmKeyPad.ShowDialog()
        Dim password As String = objFrmKeyPad.ReturnVlue
        Dim objUser As New DA_Users
        ' The typed code is encrypted with EncryptXl and checked against the logged-in user's ID;
        ' any returned row counts as a match.
        Dim TableUser As DataTable = objUser.ChechUserNamePassAndCardNo(Frm_Login.SavedUserId, PublicFunctions.EncryptXl(password))
        If TableUser.Rows.Count < 1 Then
            Console.Beep()
            Console.Beep()
            Console.Beep()
            If LanguageID = Languages.Arabic Then

                MessageBox.Show(UiText.T("كلمة سر خاطئة  ") + Environment.NewLine + UiText.T("حاول مرة اخرى"))
            Else
                MessageBox.Show("Password is incorrect" + Environment.NewLine + "Please try again")

            End If
            Exit Sub
        End If

        For i = 0 To gvOrders.Rows.Count - 1
            If gvOrders.Rows(i).Selected = True Then
                Dim ObjclsDelivery As New ClsDelivery
                ' Status 0 is written for each selected order under the current driver.
                ObjclsDelivery.UpdateDriverDispatch(gvOrders.Rows(i).Cells("Col_OrderNo").Value, Date.Now, 0, DriverID, DriverName)
            End If
        Next

        'Update Data
        If GetAllOrdersUpdated(DriverID) = 0 Then
            ' The driver is marked available only when the status-1 lookup returns 0; otherwise
            ' availability is left as it was.
            Dim objclsdelivery As New ClsDelivery
            objclsdelivery.UpdateDriversAvailable(DriverID, 1, False)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the integer the status-1 query gives for this driver; the unassign handler reads
    ''' zero as nothing left in that status.
    ''' </summary>
    Function GetAllOrdersUpdated(DriverID As Integer) As Integer
        Dim Objclsdelivery As New ClsDelivery
        Return Objclsdelivery.Get_DispatchOutDriversByDriverIDandStatus(DriverID, 1)
    End Function


    Private Sub gvOrders_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gvOrders.CellMouseDown
        If IsLoad = True Then
            IsLoad = False
        Else
            ' Adds the current row's index as a new row, so clicking the same row again records it
            ' again.
            pickedRowIndexes.Rows.Add(gvOrders.CurrentRow.Index)
        End If

    End Sub
    Sub createTempTable()
        pickedRowIndexes = New DataTable("Temp")
        Dim name As DataColumn = New DataColumn("Name")
        name.DataType = System.Type.GetType("System.String")
        ' Add the Column to the DataColumnCollection.
        pickedRowIndexes.Columns.Add(name)
    End Sub

    Private Sub gvOrders_MouseClick(sender As Object, e As MouseEventArgs) Handles gvOrders.MouseClick
        ' When IsLeav is set, the recorded indexes are discarded before toggling, so that click
        ' flips nothing.
        If IsLeav = True Then
            pickedRowIndexes.Clear()
        End If
        ' Every recorded index is toggled, not just the latest. With recorded rows 2, 5, 2, row 2
        ' flips twice and ends as it began, while row 5 flips once.
        For i = 0 To pickedRowIndexes.Rows.Count - 1
            If gvOrders.Rows(pickedRowIndexes.Rows(i).Item("Name")).Selected = True Then
                gvOrders.Rows(pickedRowIndexes.Rows(i).Item("Name")).Selected = False
            Else
                gvOrders.Rows(pickedRowIndexes.Rows(i).Item("Name")).Selected = True
            End If

        Next
        IsLeav = False
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Checking or unchecking selects or clears every row, which is what both buttons then act
        ' on.
        For i = 0 To gvOrders.Rows.Count - 1
            gvOrders.Rows(i).Selected = CheckBox1.Checked
        Next
    End Sub

    Private Sub btn_Exit_Click_1(sender As Object, e As EventArgs) Handles btn_Exit.Click
        Me.Close()
    End Sub
End Class
